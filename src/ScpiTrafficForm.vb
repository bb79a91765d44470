''' <summary>
''' Empties the SCPI traffic text both when the form starts closing and when the clean button is
''' clicked.
''' </summary>
Public Class ScpiTrafficForm

	''' <summary>
	''' The text is cleared even if the close is later cancelled.
	''' </summary>
	Private Sub ScpiTrafficForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		rtbScpiTraffic.Clear()
	End Sub

	Private Sub btClean_Click(sender As Object, e As EventArgs) Handles btClean.Click
		rtbScpiTraffic.Clear()
	End Sub
End Class
