''' <summary>
''' A dialog for setting irradiance (E) and temperature (T) on one channel, or on every channel when
''' Tag is 0; otherwise Tag is the 1-based index into FormMain.ChannelsPool. Each track bar mirrors
''' its text box, and the text box holds the fractional value that is actually sent. SET clamps and
''' applies the entered values, and DEF applies 1000 and 25. Both pass each eligible channel to
''' FormMain.SetGroupIrrTemp and then raise FormMain.CurrentChannelChanged. The External check box
''' moves a channel, or its whole group, between manual values and external simulation.
''' </summary>
Public Class FormSetIrrTemp
    Private Sub tbarE_ValueChanged(sender As Object, e As EventArgs) Handles tbarE.ValueChanged
        ' The track bar holds whole numbers only, so 850 shows as "850.0".
        tbE.Text = tbarE.Value.ToString("0.0")
    End Sub

    Private Sub tbarT_ValueChanged(sender As Object, e As EventArgs) Handles tbarT.ValueChanged
        tbT.Text = tbarT.Value.ToString("0.00")
    End Sub

    Private Sub FormSetET_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' In all-channels mode there is no single channel to read from, so fixed defaults are
        ' shown and the External option is hidden.
        If Me.Tag = 0 Then

            tbE.Text = "1000.0"
            tbarE.Value = 1000

            tbT.Text = "25.00"
            tbarT.Value = 25

            Text = " Set Irradiance & Temperature :: CH ALL"

            cbExternal.Visible = False
        Else
            Dim ch As BelmeRixLink = FormMain.ChannelsPool(Me.Tag - 1)

            tbE.Text = ch.E.ToString("0.0")
            ' Setting Value raises tbarE_ValueChanged, which can overwrite the text with the
            ' rounded figure.
            tbarE.Value = ch.E

            tbT.Text = ch.T.ToString("0.00")
            tbarT.Value = ch.T

            Text = " Set Irradiance & Temperature :: CH " & Me.Tag

            ' External simulation is offered only when Model > 1, ProfileId is 0 and CurveName is
            ' not "C.0".
            If ch.Model > 1 And ch.ProfileId = 0 And ch.CurveName <> "C.0" Then
                cbExternal.Enabled = True
                cbExternal.Checked = ch.ExternalSim
            Else
                cbExternal.Enabled = False
            End If

        End If
    End Sub

    Private Sub Button_SET_Click(sender As Object, e As EventArgs) Handles btSET.Click

        ' Val reads only the leading number, so non-numeric text becomes 0. With MaxIrradiance
        ' 1200, "2500" becomes "1200.0" and "-5" becomes "0.0".
        If Val(tbE.Text) > FormMain.MaxIrradiance Then tbE.Text = FormMain.MaxIrradiance.ToString("0.0")
        If Val(tbE.Text) < 0 Then tbE.Text = "0.0"
        tbE.Text = Val(tbE.Text).ToString("0.0")
        Dim textE As String = tbE.Text
        ' MaxIrradiance must not exceed 1999, or the track bar rejects the value. Its ValueChanged
        ' writes the rounded value into the text, so the text is put back and the fraction is sent.
        tbarE.Value = CInt(Val(tbE.Text))
        tbE.Text = textE

        ' Temperature is clamped to MinTemp..MaxTemp, and the track bar write is undone the same
        ' way as for E.
        If Val(tbT.Text) > FormMain.MaxTemp Then tbT.Text = FormMain.MaxTemp.ToString("0.00")
        If Val(tbT.Text) < FormMain.MinTemp Then tbT.Text = FormMain.MinTemp.ToString("0.00")
        tbT.Text = Val(tbT.Text).ToString("0.00")
        Dim textT As String = tbT.Text
        tbarT.Value = CInt(Val(tbT.Text))
        tbT.Text = textT

        Dim mini As Integer
        Dim maxi As Integer

        ' All-channels mode covers indices 0 to Count-1. Otherwise the loop runs once, for index
        ' Tag-1.
        If Me.Tag = 0 Then
            mini = 0
            maxi = FormMain.ChannelsPool.Count - 1
        Else
            mini = Me.Tag - 1
            maxi = Me.Tag - 1
        End If

        Dim ch As BelmeRixLink
        For i = mini To maxi
            ch = FormMain.ChannelsPool(i)
            ' Channels skipped here are those with MaxVoc 0, those in a group that are not its
            ' master, and those that have an ArrayModel.
            If ch.MaxVoc > 0 And (ch.GroupMaster Or (ch.GroupStatus = 0)) Then
                If ch.ArrayModel Is Nothing Then
                    FormMain.SetGroupIrrTemp(i, Val(tbE.Text), Val(tbT.Text), True)
                End If
            End If
        Next

        ' The flag is raised only when the edited channel is the current one or every channel was
        ' edited.
        If (FormMain.CurrentChannel = Me.Tag) Or (Me.Tag = 0) Then FormMain.CurrentChannelChanged = True

    End Sub

    ''' <summary>
    ''' The defaults need no clamping, so they are sent straight away.
    ''' </summary>
    Private Sub btDEF_Click(sender As Object, e As EventArgs) Handles btDEF.Click

        tbE.Text = "1000.0"
        tbarE.Value = CInt(Val(tbE.Text))

        tbT.Text = "25.00"
        tbarT.Value = CInt(Val(tbT.Text))

        Dim mini As Integer
        Dim maxi As Integer

        If Me.Tag = 0 Then
            mini = 0
            maxi = FormMain.ChannelsPool.Count - 1
        Else
            mini = Me.Tag - 1
            maxi = Me.Tag - 1
        End If

        Dim ch As BelmeRixLink
        For i = mini To maxi
            ch = FormMain.ChannelsPool(i)
            If ch.MaxVoc > 0 And (ch.GroupMaster Or (ch.GroupStatus = 0)) Then
                If ch.ArrayModel Is Nothing Then
                    FormMain.SetGroupIrrTemp(i, Val(tbE.Text), Val(tbT.Text), True)
                End If
            End If
        Next

        If (FormMain.CurrentChannel = Me.Tag) Or (Me.Tag = 0) Then FormMain.CurrentChannelChanged = True

    End Sub

    Private Sub cbExternal_CheckedChanged(sender As Object, e As EventArgs) Handles cbExternal.CheckedChanged

        Dim ch As BelmeRixLink = FormMain.ChannelsPool(Me.Tag - 1)

        Dim target As Object = FormMain.ChannelsPanel.Controls.Item(Me.Tag)

        ' Both time counters restart on every toggle, whichever way it goes.
        ch.TimeZero = 0
        ch.Time = 0
        ' While External is checked, manual entry and both buttons stay disabled so that no values
        ' are sent.
        If cbExternal.Checked Then

            tbE.Enabled = False
            tbT.Enabled = False
            tbarE.Enabled = False
            tbarT.Enabled = False
            btDEF.Enabled = False
            btSET.Enabled = False

            Label1.Enabled = False
            Label2.Enabled = False

            If ch.GroupMaster Then
                ' GroupChannelList holds indices into ChannelsPool, and every member receives the
                ' master's setting.
                For Each channel In ch.GroupChannelList
                    Dim chGroup As BelmeRixLink = FormMain.ChannelsPool(channel)
                    chGroup.ExternalSim = True
                    chGroup.TimeZero = 0
                Next
            Else
                ch.ExternalSim = True
                ch.TimeZero = 0
            End If
        Else

            tbE.Enabled = True
            tbT.Enabled = True
            tbarE.Enabled = True
            tbarT.Enabled = True
            btDEF.Enabled = True
            btSET.Enabled = True

            Label1.Enabled = True
            Label2.Enabled = True

            If ch.GroupMaster Then
                For Each channel In ch.GroupChannelList
                    Dim chGroup As BelmeRixLink = FormMain.ChannelsPool(channel)
                    chGroup.ExternalSim = False
                Next
            Else
                ch.ExternalSim = False
            End If
        End If

    End Sub


End Class
