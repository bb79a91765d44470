''' <summary>
''' Lets the user choose a set voltage and current for one channel; the form's Tag holds the 1-based
''' channel number, which indexes FormMain.ChannelsPool at Tag - 1. Each value is shown in a text
''' box and in a trackbar that counts thousandths, so 12.5 V sits at position 12500, and moving a
''' bar rewrites its box. Load reads the group limits and present settings from the channel. SET
''' clamps the typed values to 0..limit, resyncs the bars and passes them to
''' FormMain.SetGroupVoltCurr, while RST sends zeros. Both buttons set
''' FormMain.CurrentChannelChanged when this channel is FormMain's current one.
''' </summary>
Public Class FormSetVoltCurr

    Dim tslr As BelmeRixLink
    Dim maxv As Double
    Dim maxi As Double

    Private Sub tbarV_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbarVolts.ValueChanged
        tbVolts.Text = (tbarVolts.Value / 1000).ToString("0.000")
    End Sub

    Private Sub tbarA_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbarAmps.ValueChanged
        tbAmps.Text = (tbarAmps.Value / 1000).ToString("0.000")
    End Sub

    Private Sub FormSetVoltCurr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        maxv = maxi = 0
        tslr = FormMain.ChannelsPool(Me.Tag - 1)

        maxv = tslr.GroupMaxVoc
        maxi = tslr.GroupMaxIsc
        ' Maximum is set before Value below, since a stored setting beyond the previous range
        ' would throw; ticks fall every tenth of the range.
        tbarVolts.Maximum = maxv * 1000
        tbarVolts.TickFrequency = maxv * 100
        tbarAmps.Maximum = maxi * 1000
        tbarAmps.TickFrequency = maxi * 100

        tbVolts.Text = tslr.GroupSetVoltage.ToString("0.000")
        tbarVolts.Value = 1000 * tslr.GroupSetVoltage
        tbAmps.Text = tslr.GroupSetCurrent.ToString("0.000")
        tbarAmps.Value = 1000 * tslr.GroupSetCurrent

        Me.Text = " Set Voltage & Current :: CH " & Me.Tag

    End Sub

    Private Sub Button_SET_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSET.Click

        ' Val reads only leading digits, so "abc" becomes 0.000; clamping comes before the
        ' trackbar update, which would throw above Maximum.
        If Val(tbVolts.Text) > maxv Then tbVolts.Text = maxv.ToString("0.000")
        If Val(tbVolts.Text) < 0 Then tbVolts.Text = "0.000"
        tbVolts.Text = Val(tbVolts.Text).ToString("0.000")
        tbarVolts.Value = 1000 * Val(tbVolts.Text)

        If Val(tbAmps.Text) > maxi Then tbAmps.Text = maxi.ToString("0.000")
        If Val(tbAmps.Text) < 0 Then tbAmps.Text = "0.000"
        tbAmps.Text = Val(tbAmps.Text).ToString("0.000")
        tbarAmps.Value = 1000 * Val(tbAmps.Text)

        FormMain.SetGroupVoltCurr(Me.Tag - 1, Val(tbVolts.Text), Val(tbAmps.Text))

        If FormMain.CurrentChannel = Me.Tag Then
            FormMain.CurrentChannelChanged = True
        End If

    End Sub

    Private Sub btRST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRST.Click

        tslr = FormMain.ChannelsPool(Me.Tag - 1)

        tbVolts.Text = "0.000"
        tbarVolts.Value = 0
        tbAmps.Text = "0.000"
        tbarAmps.Value = 0

        FormMain.SetGroupVoltCurr(Me.Tag - 1, Val(tbVolts.Text), Val(tbAmps.Text))

        If FormMain.CurrentChannel = Me.Tag Then
            FormMain.CurrentChannelChanged = True
        End If

    End Sub
End Class
