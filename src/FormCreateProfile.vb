' Edits a table of ramp and dwell steps in a grid, loads and saves that table as tab-separated
' .irtt text under FormMain.DefaultProfileDir, and expands it into an .irtp profile with one
' irradiance/temperature pair per time unit. Each edited cell goes from CellValueChanged through
' ValidateData to ValidateEntry, which records problems in the cell's ErrorText. Saving and
' creating both refuse to run while any cell still has ErrorText. KeyUp keeps its own copy/paste
' buffer and handles Delete. A created profile can be handed to FormMain's profile pool and panel,
' after which the form closes.
Imports System.IO

Public Class FormCreateProfile

    ''' <summary>
    ''' Values copied with Ctrl+C, in row-major order scanned from the selection's top-left corner;
    ''' a paste needs exactly this many editable selected cells.
    ''' </summary>
    Dim CutPaste As New ArrayList
    ''' <summary>
    ''' Set from the loaded file name (text before its first dot) and from the name given on save;
    ''' offered as the default in both name prompts.
    ''' </summary>
    Dim ProfileName As String

    Private Sub dgCreateProfile_AddRows(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles dgCreateProfile.RowsAdded
        ' Every row is renumbered because an addition shifts all later rows; numbering is 1-based,
        ' so row index 0 shows 1. Rows added while the form is hidden are numbered by the Load
        ' handler.
        If Visible Then
            For i As Integer = 1 To dgCreateProfile.Rows.Count
                dgCreateProfile.Rows.Item(i - 1).Cells("LineNumber").Value = i
            Next
        End If
    End Sub

    Private Sub dgCreateProfile_RemoveRows(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles dgCreateProfile.RowsRemoved
        If Visible Then
            For i As Integer = 1 To dgCreateProfile.Rows.Count
                dgCreateProfile.Rows.Item(i - 1).Cells("LineNumber").Value = i
            Next
        End If
    End Sub

    Private Sub FormCreateProfile_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer
        ' Numbers the rows already in the grid when the form loads, since the row handlers skip
        ' them while the form is not visible.
        For i = 1 To dgCreateProfile.Rows.Count
            dgCreateProfile.Rows.Item(i - 1).Cells("LineNumber").Value = i
        Next
    End Sub

    Private Sub btLoad_Click(sender As Object, e As EventArgs) Handles btLoad.Click
        Dim ofn As New OpenFileDialog
        Dim i As Integer
        Dim line() As String

        ofn.InitialDirectory = FormMain.DefaultProfileDir
        ofn.RestoreDirectory = True
        ofn.DefaultExt = ".irtt"
        ofn.Filter = "Irradiance profile table (*.irtt)|*.irtt"
        ofn.Multiselect = False
        ofn.SupportMultiDottedExtensions = False

        ofn.ShowDialog()

        ' Cancelling the dialog leaves no file name, so nothing is opened and the grid is kept.
        If ofn.SafeFileName <> Nothing Then
            Dim srProfile As StreamReader = File.OpenText(ofn.FileName)
            ' The name is cut at the first dot, so a file chosen as "run.a.irtt" yields the
            ' default name "run".
            i = ofn.SafeFileName.IndexOf(".")
            ProfileName = Microsoft.VisualBasic.Left(ofn.SafeFileName, i)

            'clear grid
            dgCreateProfile.Rows.Clear()
            Try
                While srProfile.EndOfStream = False
                    ' The first column gets an empty placeholder for LineNumber, and the eight
                    ' tab-separated fields fill columns 1 to 8. A line with fewer than eight
                    ' fields throws, which shows the error box; rows read before that stay in the
                    ' grid.
                    line = srProfile.ReadLine.Split(Chr(9))
                    dgCreateProfile.Rows.Add("", line(0), line(1), line(2), line(3), line(4), line(5), line(6), line(7))
                End While
            Catch ex As Exception
                MsgBox("Error reading disk file.", MsgBoxStyle.Critical, "Load profile table")
            End Try
            srProfile.Close()
        End If
    End Sub

    Private Sub btSave_Click(sender As Object, e As EventArgs) Handles btSave.Click
        Dim TableName As String
        Dim newrow As DataGridViewRow
        Dim s As StreamWriter

        'check for invalid data entered into a cell
        For Each dgr As DataGridViewRow In dgCreateProfile.Rows
            For Each dgc As DataGridViewCell In dgr.Cells
                ' ErrorText is set by ValidateEntry, so any cell that failed its range or number
                ' check blocks saving.
                If dgc.ErrorText <> Nothing Then
                    MsgBox("Please correct all data entry errors before saving.", MsgBoxStyle.Exclamation, "Store profile table")
                    Exit Sub
                End If
            Next
        Next

        TableName = InputBox("Enter a table name.", "Store profile table", ProfileName, -1, -1)
        ' An empty name, as when the prompt is cancelled, aborts the save.
        If TableName = Nothing Then Exit Sub

        ' Dots are removed so that loading, which cuts the name at the first dot, gives back the
        ' whole name; "a.b" is stored as "ab.irtt".
        TableName = TableName.Replace(".", Nothing)
        ProfileName = TableName

        ' The path is built by plain concatenation, so DefaultProfileDir must already end with a
        ' directory separator.
        If File.Exists(FormMain.DefaultProfileDir & TableName & ".irtt") Then
            If MsgBox("This file already exits." & Chr(10) & "Overwrite ?", MsgBoxStyle.OkCancel, "Store profile table") = MsgBoxResult.Cancel Then Exit Sub
        End If

        Try
            s = File.CreateText(FormMain.DefaultProfileDir & TableName & ".irtt")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Store profile table")
            Exit Sub
        End Try

        Try
            For Each newrow In dgCreateProfile.Rows
                ' Writing stops at the first row whose first data column is empty, so later rows
                ' are not stored. Fields are written in the same order the load handler puts into
                ' columns 1 to 8.
                If newrow.Cells(1).Value = Nothing Then Exit For
                s.WriteLine(newrow.Cells("RampTime").Value & Chr(9) & newrow.Cells("RampToE").Value & Chr(9) & newrow.Cells("RampToT").Value & Chr(9) & newrow.Cells("DwellTime").Value & Chr(9) & newrow.Cells("DwellE").Value & Chr(9) & newrow.Cells("DwellT").Value & Chr(9) & newrow.Cells("Go_To").Value & Chr(9) & newrow.Cells("Repeat").Value)
            Next
        Catch ex As Exception
            MsgBox("System error. Could not write to disk.", vbCritical, "Store profile table")
            s.Close()
            Exit Sub
        End Try
        s.Close()
    End Sub

    ''' <summary>
    ''' Maps each column to its allowed range. Go_To is limited to 0 through one less than the row
    ''' count at the moment of checking. Other columns are not checked.
    ''' </summary>
    Private Sub ValidateData(ByRef cell As DataGridViewCell)
        Dim column As String
        Dim row As Integer

        If cell Is Nothing Then Exit Sub
        row = cell.RowIndex
        column = cell.OwningColumn.Name

        Select Case column
            Case "DwellTime"
                ValidateEntry(cell, 0, 9999)
            Case "DwellE"
                ValidateEntry(cell, 0, FormMain.MaxIrradiance)
            Case "DwellT"
                ValidateEntry(cell, FormMain.MinTemp, FormMain.MaxTemp)
            Case "RampTime"
                ValidateEntry(cell, 0, 9999)
            Case "RampToE"
                ValidateEntry(cell, 0, FormMain.MaxIrradiance)
            Case "RampToT"
                ValidateEntry(cell, FormMain.MinTemp, FormMain.MaxTemp)
            Case "Go_To"
                ValidateEntry(cell, 0, dgCreateProfile.Rows.Count - 1)
            Case "Repeat"
                ValidateEntry(cell, 0, 9999)

        End Select
    End Sub

    ' Mono raises CellValueChanged again for every value ValidateEntry writes back, even an equal
    ' one, which never ends; and it commits a cell of the new row before the row is added, while
    ' that cell still reads empty. Both are skipped: a rewritten value is already valid, and a
    ' value typed into the new row goes unchecked.
    Dim CheckingCell As Boolean

    Private Sub dgOutputs_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgCreateProfile.CellValueChanged
        ' The guard flag and the new-row test follow the Mono behaviour noted above the flag.
        If Visible And Not CheckingCell And e.RowIndex <> dgCreateProfile.NewRowIndex Then
            CheckingCell = True
            With dgCreateProfile
                ' Validates the current cell, which is the one being edited.
                Dim cell As DataGridViewCell = .CurrentCell
                ValidateData(cell)
                .CurrentCell = cell
            End With
            CheckingCell = False
        End If
    End Sub

    ''' <summary>
    ''' A missing cell or an empty value counts as 0, so an empty DwellT is flagged "Out of range"
    ''' whenever MinTemp is above 0. Text that CDbl cannot convert is left as typed and marked
    ''' "Invalid characters". Returns True only when the value is in range.
    ''' </summary>
    Private Function ValidateEntry(ByRef cell As DataGridViewCell, min As Double, max As Double) As Boolean
        Dim value As Double
        If cell Is Nothing Then
            value = 0
        ElseIf cell.Value = Nothing Then
            value = 0
        Else
            Try
                value = CDbl(cell.Value)
            Catch ex As Exception
                cell.ErrorText = "Invalid characters"
                Return False
            End Try
        End If
        If value < min Or value > max Then
            cell.ErrorText = "Out of range"
            Return False
        Else
            cell.ErrorText = Nothing
            ' An accepted value is rewritten through the column's format; with a format of "F1",
            ' "12" becomes "12.0". A zero in Go_To or Repeat is cleared to empty instead.
            If (cell.OwningColumn.Name = "Go_To" Or cell.OwningColumn.Name = "Repeat") And value = 0 Then
                cell.Value = Nothing
            Else
                cell.Value = value.ToString(cell.OwningColumn.DefaultCellStyle.Format)
            End If
            Return True
        End If
    End Function

    Private Sub dgCreateProfile_KeyUp(sender As Object, e As KeyEventArgs) Handles dgCreateProfile.KeyUp
        Dim MyRow, Mycol As Integer
        Dim c(1) As Integer
        Dim cell As DataGridViewCell
        Dim n As Integer
        Dim minrow, mincol As Integer

        ' Paste works only when the number of editable selected cells equals the number of copied
        ' values. The values are written in the same row-major scan used for copying, so shapes
        ' may differ: a 2x2 copy pasted into one row of four cells fills those cells left to
        ' right.
        If e.KeyData = Keys.Control + Keys.V Then 'do the paste operation
            n = 0
            'VALIDATE NUMBER OF CELLS SELECTED
            For Each cell In dgCreateProfile.SelectedCells
                If cell.ReadOnly = False Then n += 1
            Next
            If CutPaste.Count <> n Then
                MsgBox("Selection area mismatch.", vbExclamation, "Paste cell data")
                Exit Sub
            End If

            'GET THE UPPER LEFT CORNER CELL
            GetFirstCell(dgCreateProfile.SelectedCells, c)
            minrow = c(0)
            mincol = c(1)

            'DO PASTE OPERATION
            n = 0
            For MyRow = minrow To dgCreateProfile.Rows.Count - 1
                For Mycol = mincol To dgCreateProfile.Columns.Count - 1
                    For Each cell In dgCreateProfile.SelectedCells
                        If cell.RowIndex = MyRow And cell.ColumnIndex = Mycol And cell.Selected = True And cell.ReadOnly = False Then
                            cell.Value = CutPaste(n)
                            n += 1
                        End If
                    Next
                Next
            Next
        End If
        ' Copy clears the buffer first, then collects editable selected cells from the top-left
        ' corner row by row, skipping read-only cells so that copy and paste count the same cells.
        If e.KeyData = Keys.Control + Keys.C Then 'do the copy operation
            CutPaste.Clear()
            'GET THE UPPER LEFT CORNER CELL
            GetFirstCell(dgCreateProfile.SelectedCells, c)
            minrow = c(0)
            mincol = c(1)

            'DO COPY OPERATION
            For MyRow = minrow To dgCreateProfile.Rows.Count - 1
                For Mycol = mincol To dgCreateProfile.Columns.Count - 1
                    For Each cell In dgCreateProfile.SelectedCells
                        If cell.RowIndex = MyRow And cell.ColumnIndex = Mycol And cell.Selected = True And cell.ReadOnly = False Then
                            CutPaste.Add(cell.Value)
                        End If
                    Next
                Next
            Next
        End If
        ' Delete empties every editable selected cell and leaves read-only ones unchanged.
        If e.KeyData = Keys.Delete Then
            For Each cell In dgCreateProfile.SelectedCells
                If cell.ReadOnly = False Then cell.Value = Nothing
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns the smallest row index and the smallest column index separately, so in an L-shaped
    ''' selection the corner may not be a selected cell. With an empty selection both stay 100000
    ''' and the scans that follow do nothing.
    ''' </summary>
    Private Sub GetFirstCell(selection As DataGridViewSelectedCellCollection, ByRef FirstCell() As Integer)
        Dim cell As DataGridViewCell
        Dim minrow, mincol As Integer
        minrow = 100000
        mincol = 100000
        For Each cell In selection
            If cell.RowIndex < minrow Then minrow = cell.RowIndex
            If cell.ColumnIndex < mincol Then mincol = cell.ColumnIndex
        Next
        FirstCell(0) = minrow
        FirstCell(1) = mincol
    End Sub

    Private Sub btAddRows_Click(sender As Object, e As EventArgs) Handles btAddRows.Click
        dgCreateProfile.Rows.Add()
    End Sub

    Private Sub btCreate_Click(sender As Object, e As EventArgs) Handles btCreate.Click
        Dim time As Integer
        Dim rampE, rampT, dwellE, dwellT As Double
        Dim incE, incT As Double
        Dim LineNo As Integer
        Dim LoopTarget, LoopRepeat As Integer
        Dim LoopCounters(dgCreateProfile.Rows.Count - 1) As Integer
        Dim ProfileE, ProfileT As New ArrayList
        Dim Profile As String
        Dim MyProfile As StreamWriter

        'check for invalid data entered into a cell
        For Each dgr As DataGridViewRow In dgCreateProfile.Rows
            For Each dgc As DataGridViewCell In dgr.Cells
                If dgc.ErrorText <> Nothing Then
                    MsgBox("Please correct all data entry errors before creating a profile.", MsgBoxStyle.Exclamation, "Store profile table")
                    Exit Sub
                End If
            Next
        Next
        dwellE = 0
        dwellT = 0

        'check and convert nothing into Dwell and Ramp times with 0 value
        For Each dgr As DataGridViewRow In dgCreateProfile.Rows
            ' Empty cells are written as 0 into the grid itself, so the conversions below never
            ' see an empty value.
            For Each dgc As DataGridViewCell In dgr.Cells
                If dgc.Value = Nothing Then
                    dgc.Value = 0
                End If
            Next
        Next

        Try
            Do
                'RAMP
                time = dgCreateProfile.Rows(LineNo).Cells("RampTime").Value
                rampE = dgCreateProfile.Rows(LineNo).Cells("RampToE").Value
                rampT = dgCreateProfile.Rows(LineNo).Cells("RampToT").Value
                If time > 0 Then
                    incE = (rampE - dwellE) / time
                    incT = (rampT - dwellT) / time
                    For i As Integer = 1 To time
                        ProfileE.Add(dwellE + (incE * i))
                        ProfileT.Add(dwellT + (incT * i))
                    Next
                End If

                'DWELL
                time = dgCreateProfile.Rows(LineNo).Cells("DwellTime").Value
                ' Only a dwell updates dwellE and dwellT. A ramp with no dwell after it therefore
                ' leaves the next ramp starting from the earlier dwell levels, not from this
                ' ramp's targets.
                If time > 0 Then
                    dwellE = dgCreateProfile.Rows(LineNo).Cells("DwellE").Value
                    dwellT = dgCreateProfile.Rows(LineNo).Cells("DwellT").Value
                    For i As Integer = 1 To time
                        ProfileE.Add(dwellE)
                        ProfileT.Add(dwellT)
                    Next
                End If

                LoopTarget = dgCreateProfile.Rows(LineNo).Cells("Go_To").Value
                LoopRepeat = dgCreateProfile.Rows(LineNo).Cells("Repeat").Value
                ' With Repeat above 1, the row's counter is loaded on first arrival and the run
                ' jumps back to 1-based line Go_To while the counter is above 1. Repeat 3 gives
                ' counter 3, jump (2), jump (1), then reset and move on, so the block runs three
                ' times in all. The reset to 0 lets an outer loop enter it again. A Go_To of 0 or
                ' past the table makes the row index invalid, which lands in the error box.
                If LoopRepeat > 1 Then
                    If LoopCounters(LineNo) = 0 Then
                        LoopCounters(LineNo) = LoopRepeat
                    End If
                    If LoopCounters(LineNo) > 1 Then
                        LoopCounters(LineNo) -= 1
                        LineNo = LoopTarget - 1
                    Else
                        LoopCounters(LineNo) = 0
                        LineNo += 1
                        If LineNo = dgCreateProfile.Rows.Count Then Exit Do
                    End If
                Else
                    LineNo += 1
                    If LineNo = dgCreateProfile.Rows.Count Then Exit Do
                End If
            Loop
        Catch ex As Exception
            MsgBox("Invalid table, check values and line numbers.", MsgBoxStyle.Critical, "Compute profile")
            Exit Sub
        End Try
        ' A table whose times are all 0 produces no entries, so nothing is written.
        If ProfileE.Count < 1 Then
            MsgBox("Profile empty. Operation terminated.", vbExclamation, "Store irradiance profile")
            Exit Sub
        End If

        Profile = InputBox("Enter a profile name.", "Store irradiance profile", ProfileName, -1, -1)
        If Profile = Nothing Then Exit Sub

        If File.Exists(FormMain.DefaultProfileDir & Profile & ".irtp") Then
            If MsgBox("This profile already exits." & Chr(10) & "Overwrite ?", MsgBoxStyle.OkCancel, "Store profile") = MsgBoxResult.Cancel Then Exit Sub
        End If

        Try
            MyProfile = File.CreateText(FormMain.DefaultProfileDir & Profile & ".irtp")
            ' Each line holds irradiance with one decimal and temperature with two, separated by a
            ' tab and formatted with the current culture's decimal separator.
            For i As Integer = 1 To ProfileE.Count
                dwellE = ProfileE.Item(i - 1)
                dwellT = ProfileT.Item(i - 1)
                MyProfile.WriteLine(dwellE.ToString("F1") & Chr(9) & dwellT.ToString("F2"))
            Next
        Catch ex As Exception
            MsgBox("System error. Could not write to disk.", vbCritical, "Store profile table")
            If MyProfile IsNot Nothing Then MyProfile.Close()
            Exit Sub
        End Try
        MyProfile.Close()
        If MsgBox("Profile created and stored on disk. Load the new profile ?", MsgBoxStyle.OkCancel, "Load new profile") = MsgBoxResult.Ok Then
            With FormMain
                Dim newobject As New FormMain.oProfile
                newobject.Name = Profile

                ' The duplicate-name check runs after the file is written, so the new .irtp stays
                ' on disk even when loading is refused.
                For Each mypr As Object In .ProfilePool
                    If mypr.name = Profile Then
                        MsgBox("This profile is already loaded.", MsgBoxStyle.Critical, "Load new profile")
                        Exit Sub
                    End If
                Next

                ' A nonzero result from LoadProfile is treated as failure, and the profile is then
                ' neither added to the panel nor renumbered.
                If .LoadProfile(.DefaultProfileDir, newobject) <> 0 Then
                    MsgBox("Error loading profile.", MsgBoxStyle.Critical, "Load new profile")
                    Exit Sub
                End If
                .AddProfileToFlowPanel(.ProfilePanel, newobject)
                .UpdateProfileNumbers(.ProfilePanel)
            End With
        End If
        ' The form closes after a successful load or when loading is declined; every early exit
        ' above leaves it open.
        Close()

    End Sub

    Private Sub btInsert_Click(sender As Object, e As EventArgs) Handles btInsert.Click
        Dim i As Integer
        ' One blank row is inserted above the first entry of SelectedRows, and the RowsAdded
        ' handler renumbers all rows.
        If dgCreateProfile.SelectedRows.Count > 0 Then
            i = dgCreateProfile.SelectedRows(0).Index
            dgCreateProfile.Rows.Insert(i, 1)
        Else
            MsgBox("No rows were selected.", MsgBoxStyle.Information, "Insert rows")
        End If
    End Sub

End Class
