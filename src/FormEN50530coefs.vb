''' <summary>
''' Edits the EN50530 coefficient array held on FormMain through the NumericUpDown controls in
''' gbCoefs, where each control maps to array index TabIndex minus 1 (TabIndex 1 goes to element 0).
''' StoreCoefs copies control values into the array and writes one line per element to the config
''' file. LoadCoefs reads the file back line by line in the same order, then refreshes the controls.
''' Restore resets controls and array from the defaults and saves them.
''' </summary>
Public Class FormEN50530coefs
    Private Sub btUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUpdate.Click
        StoreCoefs()
    End Sub

    Private Sub btRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRestore.Click
        Dim ctrl
        For Each ctrl In gbCoefs.Controls
            If ctrl.GetType = GetType(NumericUpDown) Then
                ctrl.value = FormMain.En50530_DefaultCoefs(ctrl.TabIndex - 1)
                FormMain.En50530_Coefs(ctrl.TabIndex - 1) = ctrl.value
            End If
        Next
        ' Saving here makes the restored defaults persist on disk, not just on screen.
        StoreCoefs()
    End Sub

    Public Sub StoreCoefs()
        Dim ctrl
        For Each ctrl In gbCoefs.Controls
            If ctrl.GetType = GetType(NumericUpDown) Then
                FormMain.En50530_Coefs(ctrl.tabindex - 1) = ctrl.value
            End If
        Next
        Dim cfile As IO.StreamWriter = Nothing
        Try
            cfile = IO.File.CreateText(FormMain.DefaultConfigDir & FormMain.EN50530CoefsFile)
            For i As Integer = 0 To FormMain.En50530_Coefs.Length - 1
                ' Scientific notation gives one value per line, read back by LoadCoefs in index
                ' order.
                cfile.WriteLine(FormMain.En50530_Coefs(i).ToString("E"))
            Next
            cfile.Close()
        Catch ex As Exception
            If cfile IsNot Nothing Then cfile.Close()
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Store EN50530 coefficients on disk")
            ' Returning here skips the success message after a failed write.
            Exit Sub
        End Try
        MsgBox("Data successfully stored.", MsgBoxStyle.Information, "Store EN50530 coefficients on disk")
    End Sub
    Public Sub LoadCoefs()
        Dim cfile As IO.StreamReader = Nothing
        Try
            cfile = IO.File.OpenText(FormMain.DefaultConfigDir & FormMain.EN50530CoefsFile)
            For i As Integer = 0 To FormMain.En50530_Coefs.Length - 1
                FormMain.En50530_Coefs(i) = cfile.ReadLine
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Load EN50530 coefficients from disk")
            ' On a failed read the controls are not refreshed, and elements read before the error
            ' stay in the array.
            Exit Sub
        Finally
            If cfile IsNot Nothing Then cfile.Close()
        End Try
        Dim ctrl
        For Each ctrl In gbCoefs.Controls
            If ctrl.GetType = GetType(NumericUpDown) Then
                ctrl.value = FormMain.En50530_Coefs(ctrl.tabindex - 1)
            End If
        Next
    End Sub
End Class
