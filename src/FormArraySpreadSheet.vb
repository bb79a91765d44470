''' <summary>
''' Shows each element of ary.CalcArray as one editable grid row, lets the user edit or paste
''' irradiance, temperature, diode and resistance values, and writes them back. Load fills dgArray
''' from ary, so ary, PreviewFlag and Tag must be set before the form is shown. Each cell edit or
''' paste runs ValidateData, which marks out-of-range cells through ErrorText, and btSet refuses to
''' write while any cell carries an error. After writing, the preview path updates the matching
''' CellControl and chart, and the other path passes Tag to FormMain.OutputArrayUpdate.
''' </summary>
Public Class FormArraySpreadSheet
    Public ary As FormMain.oArray 'Data source from which array is filled from. 
    Public ArrayID As Integer
    Public PreviewFlag As Boolean 'Used to indicate original call from array design window to fill IV preview.


    Private Sub btSet_Click(sender As System.Object, e As System.EventArgs) Handles btSet.Click
        Dim intString, intModule As Integer
        'confirm validated data
        For Each row As DataGridViewRow In dgArray.Rows
            For Each cell As DataGridViewCell In row.Cells
                ' Any flagged cell aborts the save before a single value is written, so the array
                ' is not left partly updated.
                If cell.ErrorText <> Nothing Then
                    MsgBox("Please correct all data entry errors before programming.", MsgBoxStyle.Exclamation, "Array Spreadsheet Programming")
                    Exit Sub
                End If
            Next
        Next
        'Save changes to the module
        For Each row As DataGridViewRow In dgArray.Rows
            intModule = CInt(row.Cells(1).Value)
            ' Column 1 holds the first CalcArray index and column 0 holds the 1-based second
            ' index, matching the layout written in Load.
            intString = CInt(row.Cells(0).Value - 1)
            ary.CalcArray(intModule, intString).E = row.Cells(2).Value
            ary.CalcArray(intModule, intString).T = row.Cells(3).Value
            ary.CalcArray(intModule, intString).Diode = row.Cells(4).Value
            ary.CalcArray(intModule, intString).ForwardRes = row.Cells(5).Value

            ' Called only after all four fields are set, so it works from the row's new values.
            ary.CalcArray(intModule, intString).TranslateCurve()
            'Update active module display if in array design view
            If PreviewFlag Then
                ' Controls are addressed by a flat index: with GetLength(0)=5, module 3 of string
                ' index 2 gives 3-1+2*4=10.
                With CType(CType(FormMain.ArrayPanel.Controls(ArrayID), ArrayControl).pnArray.Controls(intModule - 1 + intString * (ary.CalcArray.GetLength(0) - 1)), CellControl)
                    .Diode = row.Cells(4).Value
                    .UpdateCell()
                End With
            End If
        Next

        If PreviewFlag Then
            FormMain.WritePreviewCurve(FormMain.ChartResults, FormMain.ArrayCalc(ary), ary.ArrayName)
        Else
            ' Tag carries the channel value that Load also shows in the title.
            FormMain.OutputArrayUpdate(Me.Tag, True)
        End If
    End Sub


    Private Sub FormArraySpreadSheet_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ary = Nothing
        ArrayID = Nothing
    End Sub

    Private Sub FormArraySpreadSheet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intRow, intCol As Integer
        Dim strings As Integer = ary.CalcArray.GetLength(0) - 1
        ' Total elements divided by the first dimension's length gives the second dimension, e.g.
        ' a 5x3 array gives 15/5=3; first index 0 is never shown in the grid.
        Dim modules As Integer = ary.CalcArray.Length / (strings + 1)
        dgArray.Rows.Clear()
        For intRow = 0 To modules - 1
            For intCol = 1 To strings
                dgArray.Rows.Add(intRow + 1, intCol, ary.CalcArray(intCol, intRow).E, ary.CalcArray(intCol, intRow).T, ary.CalcArray(intCol, intRow).Diode, ary.CalcArray(intCol, intRow).ForwardRes)
            Next
        Next
        If PreviewFlag Then
            Text = ary.ArrayName + " Programming"
        Else
            Text = " Array Programming :: CH " & Tag
        End If
    End Sub

    Private Sub dgArray_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgArray.CellValueChanged
        ' Changes raised before the form is visible, such as while Load fills the grid, skip
        ' validation.
        If Visible Then
            With dgArray
                ValidateData(.CurrentCell)
            End With
        End If
    End Sub

    'Validates entry and flags the cell if out of bounds
    Private Sub ValidateData(ByRef cell As DataGridViewCell)
        If Not cell Is Nothing Then
            With cell
                Dim intRow As Integer = .RowIndex
                ' Columns 0, 1 and 4 are not range-checked.
                Select Case .ColumnIndex
                    Case 2 'irradiance
                        ValidateEntry(cell, 0, FormMain.MaxIrradiance)
                    Case 3 'temperature
                        ValidateEntry(cell, FormMain.MinTemp, FormMain.MaxTemp)
                    Case 5 'Rs
                        ValidateEntry(cell, 0, FormMain.MaxForwardResistance)
                End Select
            End With
        End If
    End Sub

    Private Function ValidateEntry(ByRef cell As DataGridViewCell, ByVal min As Double, ByVal max As Double) As Boolean
        ' Val reads leading digits and yields 0 for text without them, so such text is judged as
        ' 0.
        Dim entry As Double = Val(cell.Value)
        ' Bounds are inclusive: an entry equal to min or max is accepted.
        If entry < min Or entry > max Then
            cell.ErrorText = "Out of range"
            Return False
        Else
            cell.ErrorText = Nothing
            ' Writing the value back raises CellValueChanged again (Mono raises it even for an
            ' equal value), so it is written only when it differs.
            If Not entry.Equals(cell.Value) Then cell.Value = entry
            Return True
        End If
    End Function

    Private Sub dgArray_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgArray.KeyUp
        Dim intCol As Integer
        If e.KeyData = (Keys.V Or Keys.Control) Then
            Dim sMultiSelectable As String = My.Computer.Clipboard.GetText
            If sMultiSelectable <> Nothing Then
                ' Trailing line breaks are stripped and lines split on CR; the LF left at the
                ' start of later lines is skipped by Val.
                Dim str() As String = sMultiSelectable.TrimEnd(Chr(13), Chr(10)).Split(Chr(13))
                Dim cells As DataGridViewSelectedCellCollection = dgArray.SelectedCells
                Dim idx As Integer
                ' A single clipboard line is applied to every selected cell; several lines must
                ' match the selection count one-to-one.
                If str.Length > 1 And Not str.Length = cells.Count Then
                    MsgBox("Source and destination selections have different size.", MsgBoxStyle.Exclamation, "Paste settings")
                    Exit Sub
                End If

                intCol = cells(0).ColumnIndex
                For Each cell As DataGridViewCell In cells
                    If intCol <> cell.ColumnIndex Then
                        MsgBox("Selection cannot span multiple columns.", MsgBoxStyle.Exclamation, "Paste settings")
                        Exit Sub
                    End If
                Next
                ' With several lines, idx starts at the last line and moves back one per writable
                ' cell, pairing lines with the selection in reverse enumeration order.
                If str.Length > 1 Then idx = cells.Count - 1 Else idx = 0
                For Each cell As DataGridViewCell In cells
                    If cell.ReadOnly = False Then
                        ' Commas are removed before Val, so 1,000 is read as 1000.
                        cell.Value = Val(str(idx).Replace(",", ""))
                        ' The pasted cell is validated directly because CellValueChanged validates
                        ' only CurrentCell.
                        ValidateData(cell)
                        If str.Length > 1 Then idx -= 1
                    End If
                Next
            End If
        End If
    End Sub
End Class
