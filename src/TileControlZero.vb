''' <summary>
''' The first tile of ChannelsPanel (Controls.Item(0)): the global EMG, FLT and OVP indicators,
''' the buttons that clear the curve and the profile of every channel, and the scope button
''' (a click on the tile opens the oscilloscope).
''' </summary>
Public Class TileControlZero
    Public Emg As Boolean = False
    Public Ovp As Boolean = False
    Public Flt As Boolean = False

    ''' <summary>
    ''' Copies the global flags, set by FormMain before the call, onto the indicators.
    ''' </summary>
    Public Sub UpdateTile()
        If (Emg) Then lbEMG.BackColor = Color.Tomato Else lbEMG.BackColor = Color.Transparent
        If (Ovp) Then lbOVP.BackColor = Color.Tomato Else lbOVP.BackColor = Color.Transparent
        If (Flt) Then lbFLT.BackColor = Color.Tomato Else lbFLT.BackColor = Color.Transparent
    End Sub

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Every channel drops its array and goes back to curve 0, as a double-click on one
    ''' tile's curve label does for that channel.
    ''' </summary>
    Private Sub btClrCurves_Click(sender As Object, e As EventArgs) Handles btClrCurves.Click
        FormMain.ClearAllCurves()
    End Sub

    ''' <summary>
    ''' Every channel loses its profile, as a double-click on one tile's profile label does for
    ''' that channel.
    ''' </summary>
    Private Sub btClrProfiles_Click(sender As Object, e As EventArgs) Handles btClrProfiles.Click
        FormMain.ClearAllProfiles()
    End Sub

    Private Sub TileControlZero_Click(sender As Object, e As EventArgs) Handles MyBase.Click, lbALL.Click, lbScope.Click
        FormScope.Show()
    End Sub
End Class
