''' <summary>
''' Edits a channel's EN50530 curve settings: Load fills the controls from tslr, and the update
''' button writes them to the ChannelsPool entry at Tag minus one, then has FormMain refresh that
''' channel. The static and dynamic radios decide which controls are editable and reset some of
''' them.
''' </summary>
Public Class FormUpdateEN50530Curve
    Public tslr As BelmeRixLink

    Private Sub FormCreateEN50530Curve_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The mode radios are set first because their CheckedChanged handlers overwrite rbRated,
        ' cbNormPower, udE and udT; the later lines then restore the stored values.
        rbStatic.Checked = tslr.EN_Static
        rbDynamic.Checked = Not tslr.EN_Static
        rbCsi.Checked = Not tslr.EN_TF
        rbTF.Checked = tslr.EN_TF
        udPower.Value = tslr.EN_Prated
        cbNormPower.Text = tslr.EN_Plevel.ToString("0.00")
        udMax.Value = CDbl(tslr.EN_Vmax)
        udRated.Value = CDbl(tslr.EN_Vrated)
        udMin.Value = CDbl(tslr.EN_Vmin)
        ' EN_Vsel encodes the chosen voltage: 2 is maximum, 1 is rated and 0 is minimum.
        If tslr.EN_Vsel = 2 Then rbMax.Checked = True
        If tslr.EN_Vsel = 1 Then rbRated.Checked = True
        If tslr.EN_Vsel = 0 Then rbMin.Checked = True
        udE.Value = CDbl(tslr.E)
        udT.Value = CDbl(tslr.T)
    End Sub

    Private Sub btUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUpdate.Click
        ' Tag holds a one-based channel number, so Tag 3 edits ChannelsPool item 2.
        With CType(FormMain.ChannelsPool.Item(CInt(Me.Tag - 1)), BelmeRixLink)

            .EN_Static = rbStatic.Checked
            .EN_TF = rbTF.Checked
            .EN_Prated = CDbl(udPower.Value)
            ' Val reads the leading number in the text, so "0.50" gives 0.5 and non-numeric text
            ' gives 0.
            .EN_Plevel = CDbl(Val(cbNormPower.Text))
            .EN_Vmax = CDbl(udMax.Value)
            .EN_Vrated = CDbl(udRated.Value)
            .EN_Vmin = CDbl(udMin.Value)
            If rbMax.Checked Then .EN_Vsel = 2
            If rbRated.Checked Then .EN_Vsel = 1
            If rbMin.Checked Then .EN_Vsel = 0
            .E = CDbl(udE.Value)
            .T = CDbl(udT.Value)

        End With

        FormMain.SetGroupENcurve(CInt(Me.Tag - 1), True)
        ' A refresh is flagged only when the edited channel is the one FormMain currently shows.
        If FormMain.CurrentChannel = Me.Tag Then FormMain.CurrentChannelChanged = True
    End Sub

    Private Sub rbStatic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbStatic.CheckedChanged
        If rbStatic.Checked = True Then

            rbMax.Enabled = True
            rbRated.Enabled = True
            rbMin.Enabled = True
            rbRated.Checked = True
            cbNormPower.Enabled = True
            ' In static mode, E and T are locked at these fixed values.
            udE.Enabled = False : udE.Value = 1000
            udT.Enabled = False : udT.Value = 25


        End If
    End Sub

    Private Sub rbDynamic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDynamic.CheckedChanged
        If rbDynamic.Checked = True Then
            rbMax.Enabled = False
            rbRated.Enabled = False
            rbMin.Enabled = False
            rbRated.Checked = True
            cbNormPower.Enabled = False
            cbNormPower.SelectedIndex = 7
            udE.Enabled = True
            udT.Enabled = True
        End If
    End Sub
End Class 
