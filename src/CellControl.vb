''' <summary>
''' A grid cell shows its N, S, C and P numbers with a diode background, and lets a user place or
''' clear curve and profile numbers on it. Every change follows the same order: the values go to
''' FormMain.UpdateArrayPool under the TabIndex of the panel's parent, then UpdateCell redraws the
''' cell, then FormMain.UpdatePreview refreshes that array. DragOver admits only kind 1 (curve) or 2
''' (profile) payloads and turns away curves whose EN_flag is set. Double-clicking C or P clears
''' that number, and double-clicking elsewhere opens FormProgArrayCell for this cell.
''' </summary>
Public Class CellControl

    ' Kinds a dragged {kind, number} payload carries (ChartControl, the grids in FormMain.Menus.vb).
    Enum dragDropType
        Curve = 1
        Profile = 2
    End Enum

    Public N, Snum, Cnum, Pnum As Integer
    Public Selected As Boolean = False
    Public Diode As Boolean = True
    Dim DiodeImage As Image = My.Resources.Diode

    '--обновление графического представления ячейки
    Public Sub UpdateCell()
        lbN.Text = N
        lbS.Text = "S" & Snum
        lbC.Text = "C" & Cnum
        ' A Pnum of zero or below leaves the label blank, so a cleared profile never shows as
        ' "P0"; Pnum 3 shows "P3".
        If Pnum > 0 Then
            lbP.Text = "P" & Pnum
        Else
            lbP.Text = Nothing
        End If

        If Diode Then
            Me.BackgroundImage = DiodeImage
        Else
            Me.BackgroundImage = Nothing
        End If
    End Sub

    Private Sub lbC_DoubleClick(sender As Object, e As EventArgs) Handles lbC.DoubleClick
        Cnum = 0
        FormMain.UpdateArrayPool(Me.Parent.Parent.TabIndex, N, Snum, Cnum, Pnum, Diode)
        UpdateCell()
        FormMain.UpdatePreview(Me.Parent.Parent.TabIndex)
    End Sub

    Private Sub lbP_DoubleClick(sender As Object, e As EventArgs) Handles lbP.DoubleClick
        Pnum = 0
        FormMain.UpdateArrayPool(Me.Parent.Parent.TabIndex, N, Snum, Cnum, Pnum, Diode)
        UpdateCell()
        FormMain.UpdatePreview(Me.Parent.Parent.TabIndex)
    End Sub

    Private Sub CellControl_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop, lbC.DragDrop, lbP.DragDrop, lbN.DragDrop, lbS.DragDrop
        Dim codn() As Integer
        ' If the drop is not a Copy, codn stays {0, 0}, so no number changes, but the pool and
        ' preview are still rewritten.
        ReDim codn(1)
        With CType(Me.Parent, Panel)
            'определение размещённой кривой
            If e.AllowedEffect = DragDropEffects.Copy Then
                codn = CType(e.Data.GetData(GetType(Integer())), Integer())
            End If
            ' A nonzero KeyState applies the payload to every cell in this panel sharing this
            ' cell's Snum, this cell included; otherwise only this cell changes.
            If (e.KeyState And -1) Then
                For Each ctrl As CellControl In .Controls
                    If ctrl.Snum = Snum Then
                        If codn(0) = 1 Then ctrl.Cnum = codn(1)
                        If codn(0) = 2 Then ctrl.Pnum = codn(1)
                        FormMain.UpdateArrayPool(.Parent.TabIndex, ctrl.N, ctrl.Snum, ctrl.Cnum, ctrl.Pnum, ctrl.Diode)
                        ctrl.UpdateCell()
                    End If
                Next
            Else
                If codn(0) = 1 Then Cnum = codn(1)
                If codn(0) = 2 Then Pnum = codn(1)
                FormMain.UpdateArrayPool(.Parent.TabIndex, N, Snum, Cnum, Pnum, Diode)
                UpdateCell()
            End If
            FormMain.UpdatePreview(.Parent.TabIndex)
        End With
    End Sub

    Private Sub CellControl_DragOver(sender As Object, e As DragEventArgs) Handles Me.DragOver
        If e.Data.GetDataPresent(GetType(Integer())) = True Then
            Dim codn(1) As Integer
            codn = CType(e.Data.GetData(GetType(Integer())), Integer())
            ' Curve numbers are 1-based, so curve 3 reads CurvePool(2); AndAlso keeps profile
            ' payloads from indexing CurvePool at all.
            If ((codn(0) = 1) AndAlso CType(FormMain.CurvePool(codn(1) - 1), FormMain.oCurve).EN_flag) Then
                e.Effect = DragDropEffects.None
            Else
                If codn(0) = 1 Or codn(0) = 2 Then
                    e.Effect = DragDropEffects.Copy
                Else
                    e.Effect = DragDropEffects.None
                End If
            End If
        End If
    End Sub

    Private Sub CellControl_DoubleClick(sender As Object, e As MouseEventArgs) Handles Me.DoubleClick, lbN.DoubleClick, lbS.DoubleClick
        With FormProgArrayCell
            ' While the form is already open, further double-clicks do nothing, so it keeps the
            ' cell it was opened for.
            If Not .Visible Then
                .StartPosition = FormStartPosition.Manual
                ' The form opens 250 px left of and 20 px below the cursor.
                .Location = New Point(MousePosition.X - 250, MousePosition.Y + 20)
                .TopMost = True

                .N = Me.N
                .Snum = Me.Snum
                .ArrayID = Me.Parent.Parent.TabIndex
                If My.Computer.Keyboard.ShiftKeyDown Then
                    .Tag = 1
                Else
                    .Tag = 2
                End If
                .Show()
            End If
        End With
    End Sub

    Private Sub CellControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Applies the same background rule as UpdateCell when the control loads, so a Diode value
        ' set before loading is shown.
        If Diode Then
            Me.BackgroundImage = DiodeImage
        Else
            Me.BackgroundImage = Nothing
        End If
    End Sub

End Class
