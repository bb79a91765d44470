''' <summary>
''' Manages a single array, dragged into array panel
''' </summary>
''' <remarks></remarks>
Partial Public Class ArrayControl
    ''' <summary>
    ''' Toggled by each click on the control; True paints the control and its cell panel with
    ''' ArrayColorSelected, False with ArrayColor.
    ''' </summary>
    Public Selected As Boolean = False

    ''' <summary>
    ''' Applies a dropped curve or profile number to every cell of this array at once, writes each
    ''' cell back to FormMain's array pool under this control's TabIndex, and redraws the preview
    ''' once at the end.
    ''' </summary>
    Private Sub ArrayControl_DragDrop(sender As Object, e As DragEventArgs) Handles MyBase.DragDrop, lbArrayName.DragDrop
        Dim CurveNamePTR(1) As Integer 'Variable to host dragged curve/profile name
        ' The payload is a two-element Integer array: element 0 is the drag type and element 1 the
        ' curve or profile number; when the effect is not Copy the array keeps its
        ' zero-initialized values.
        If e.AllowedEffect = DragDropEffects.Copy Then
            'retieve dragged data into CurveNamePTR
            CurveNamePTR = e.Data.GetData(GetType(Integer()))
        End If
        For Each elem As CellControl In pnArray.Controls
            If CurveNamePTR(0) = CellControl.dragDropType.Curve Then elem.Cnum = CurveNamePTR(1) 'change curve name displayed on cell
            If CurveNamePTR(0) = CellControl.dragDropType.Profile Then elem.Pnum = CurveNamePTR(1) 'change profile name displayed on cell
            ' Every cell is written back even when only its curve or only its profile changed, so
            ' the pool holds all of that cell's current parameters.
            FormMain.UpdateArrayPool(Me.TabIndex, elem.N, elem.Snum, elem.Cnum, elem.Pnum, elem.Diode) 'update cell parameters in arraypool
            elem.UpdateCell()
        Next
        FormMain.UpdatePreview(Me.TabIndex)
    End Sub

    Private Sub ArrayControl_DragOver(sender As Object, e As DragEventArgs) Handles MyBase.DragOver, lbArrayName.DragOver
        If e.Data.GetDataPresent(GetType(Integer())) Then
            Dim CurveNamePTR(1) As Integer 'Variable to host dragged curve/profile name
            CurveNamePTR = e.Data.GetData(GetType(Integer()))
            ' CurvePool is indexed by curve number minus one, so dragged curve 3 reads
            ' CurvePool(2); AndAlso limits that lookup to curve drags, and curves with EN_flag set
            ' are refused.
            If CurveNamePTR(0) = CellControl.dragDropType.Curve AndAlso DirectCast(FormMain.CurvePool(CurveNamePTR(1) - 1), FormMain.oCurve).EN_flag Then
                e.Effect = DragDropEffects.None
            ElseIf CurveNamePTR(0) = CellControl.dragDropType.Curve Or CurveNamePTR(0) = CellControl.dragDropType.Profile Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    Private Sub ArrayControl_Click(sender As Object, e As MouseEventArgs) Handles MyBase.Click
        If Selected = False Then
            Selected = True
            Me.BackColor = FormMain.ArrayColorSelected
            pnArray.BackColor = FormMain.ArrayColorSelected
        Else
            Selected = False
            Me.BackColor = FormMain.ArrayColor
            pnArray.BackColor = FormMain.ArrayColor
        End If
    End Sub

    Private Sub ArraName_DoubleClick(sender As Object, e As MouseEventArgs) Handles lbArrayName.DoubleClick
        If My.Computer.Keyboard.ShiftKeyDown Then
            With FormProgArrayCell
                ' The cell programming form opens 250 px left of and 20 px below the cursor, only
                ' when it is not already showing; a double-click without Shift just refreshes the
                ' preview.
                If Not (.Visible) Then
                    .StartPosition = FormStartPosition.Manual
                    .Location = New Point(MousePosition.X - 250, MousePosition.Y + 20)
                    .TopMost = True
                    .ArrayID = Me.TabIndex
                    .Tag = 0
                    .Show()
                End If
            End With
        Else
            FormMain.UpdatePreview(Me.TabIndex)
        End If
    End Sub

End Class
