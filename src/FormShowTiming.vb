''' <summary>
''' Zeroes the main form's peak cycle and communication times on reset or close, and limits the
''' channel selector to the pool size whenever visibility changes.
''' </summary>
Public Class FormShowTiming

    Private Sub btRESET_Click(sender As System.Object, e As System.EventArgs) Handles btRESET.Click
        FormMain.MaxCycleTime = 0
        FormMain.MaxCommTime = 0
    End Sub

    Private Sub FormShowTiming_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FormMain.MaxCycleTime = 0
        FormMain.MaxCommTime = 0
    End Sub

    Private Sub FormShowTiming_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        ' Selects channel 1, so channels are numbered from one up to the pool count.
        udCh.Value = 1 : udCh.Maximum = (FormMain.ChannelsPool.Count)
    End Sub

End Class
