''' <summary>
''' Edits irradiance, temperature, bypass diode, forward resistance and string multiplier for
''' modules of one array from FormMain.ArrayPool. Tag sets the scope: 0 is every module of every
''' string, 1 is every module of string Snum, and 2 is module N of string Snum. The caller sets
''' ArrayID, N, Snum and Tag before showing the form. Load fills the controls and only then sets
''' EnableEvents, so the handlers that check it ignore that filling. Diode, resistance and
''' multiplier reach CalcArray as soon as they change, while irradiance and temperature reach it
''' only through SET or DEF, and each of these writes ends with FormMain.UpdatePreview(ArrayID).
''' </summary>
Public Class FormProgArrayCell
    ''' <summary>
    ''' ArrayID indexes both FormMain.ArrayPool and FormMain.ArrayPanel.Controls. N is a CalcArray
    ''' row; row 0 is never written, so modules start at 1. Snum is 1-based, and its column is Snum
    ''' - 1.
    ''' </summary>
    Public ArrayID, N, Snum As Integer
    ''' <summary>
    ''' False while Load fills the controls and again once closing starts, so the guarded change
    ''' handlers neither write to the array nor refresh the preview then.
    ''' </summary>
    Public EnableEvents As Boolean = False

    Private Sub tbarE_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbarE.ValueChanged
        ' The trackbar holds whole numbers, so setting it replaces any fraction in the text
        ' through this handler.
        tbE.Text = tbarE.Value.ToString("0.0")
    End Sub

    Private Sub tbarT_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbarT.ValueChanged
        tbT.Text = tbarT.Value.ToString("0.00")
    End Sub

    Private Sub FormProgArrayCell_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        EnableEvents = False
    End Sub

    Private Sub FormProgArrayCell_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim A As FormMain.oArray
        A = CType(FormMain.ArrayPool(ArrayID), FormMain.oArray)
        ' Bounds the resistance control before any value is put into it.
        udRes.Maximum = CType(FormMain.MaxForwardResistance, Decimal)
        ' Tags 0 and 1 start from the fixed values 1000.0 and 25.00 rather than from a module. The
        ' multiplier shown comes from module 1 of the first string, or of string Snum.
        If Me.Tag = 0 Then
            tbE.Text = "1000.0"
            tbarE.Value = 1000
            tbT.Text = "25.00"
            tbarT.Value = 25

            Me.Text = " Programming all Modules"
            cbDiode.Checked = True
            udRes.Value = System.Convert.ToDecimal(FormMain.DefaultForwardResistance)
            udMult.Value = A.CalcArray(1, 0).StringMultiplier

            btShow.Enabled = True
            udMult.Enabled = True
            lbMult.Enabled = True

        ElseIf Me.Tag = 1 Then
            tbE.Text = "1000.0"
            tbarE.Value = 1000
            tbT.Text = "25.00"
            tbarT.Value = 25

            Me.Text = " Programming String: " & Snum & " all Modules"
            cbDiode.Checked = True
            udRes.Value = System.Convert.ToDecimal(FormMain.DefaultForwardResistance)
            udMult.Value = A.CalcArray(1, Snum - 1).StringMultiplier

            'se array stringa la moltiplicazione salta
            btShow.Enabled = False
            udMult.Enabled = False
            lbMult.Enabled = False

        Else
            ' Any other Tag shows module N's own values. The trackbars receive them rounded by
            ' CInt.
            tbE.Text = A.CalcArray(N, Snum - 1).E.ToString("0.0")
            tbarE.Value = CInt(A.CalcArray(N, Snum - 1).E)
            tbT.Text = A.CalcArray(N, Snum - 1).T.ToString("0.00")
            tbarT.Value = CInt(A.CalcArray(N, Snum - 1).T)
            cbDiode.Checked = A.CalcArray(N, Snum - 1).Diode
            udRes.Value = System.Convert.ToDecimal(A.CalcArray(N, Snum - 1).ForwardRes)
            udMult.Value = A.CalcArray(N, Snum - 1).StringMultiplier
            Me.Text = " Programming String: " & Snum & " Module: " & N

            'se array singola cella la moltiplicazione salta
            btShow.Enabled = False
            udMult.Enabled = False
            lbMult.Enabled = False

        End If
        ' Forward resistance can only be edited while the diode box is unchecked; cbDiode's
        ' handler keeps this in step afterwards.
        udRes.Enabled = Not (cbDiode.Checked)
        lbRes.Enabled = Not (cbDiode.Checked)
        ' Set last so that the control assignments above, which raise CheckStateChanged and
        ' ValueChanged, were ignored by the guarded handlers.
        EnableEvents = True
    End Sub

    ''' <summary>
    ''' Clamps and normalises both text boxes, then writes E and T to the modules in the Tag scope
    ''' and recalculates each with TranslateCurve. Val reads only the leading number and gives 0
    ''' when there is none, so an empty irradiance box becomes 0.0.
    ''' </summary>
    Private Sub Button_SET_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSET.Click
        Dim A As FormMain.oArray
        A = CType(FormMain.ArrayPool(ArrayID), FormMain.oArray)
        'prende solo valori nell'ambito delle impostazioni dello strumento
        If Val(tbE.Text) > FormMain.MaxIrradiance Then tbE.Text = FormMain.MaxIrradiance.ToString("0.0")
        If Val(tbE.Text) < 0 Then tbE.Text = "0.0"
        ' Reformatting through Val drops trailing text, e.g. "900abc" becomes "900.0".
        tbE.Text = Val(tbE.Text).ToString("0.0")
        Dim textE As String = tbE.Text
        ' CInt rounds to the nearest integer with halves to even, so 24.5 becomes 24. The trackbar
        ' only accepts 0 to 1999. Its ValueChanged writes the rounded value into the text, so the
        ' text is put back and the fraction reaches the array.
        tbarE.Value = CInt(Val(tbE.Text))
        tbE.Text = textE

        ' Temperature is clamped to both MinTemp and MaxTemp, while irradiance only has 0 as its
        ' lower bound. An empty box reads as 0 and is raised to MinTemp if MinTemp is above 0.
        If Val(tbT.Text) > FormMain.MaxTemp Then tbT.Text = FormMain.MaxTemp.ToString("0.00")
        If Val(tbT.Text) < FormMain.MinTemp Then tbT.Text = FormMain.MinTemp.ToString("0.00")
        tbT.Text = Val(tbT.Text).ToString("0.00")
        Dim textT As String = tbT.Text
        tbarT.Value = CInt(Val(tbT.Text))
        tbT.Text = textT

        'assegna agli oggetti
        Dim J, I As Integer
        If Me.Tag = 0 Then
            For J = 0 To A.CalcArray.Length / A.CalcArray.GetLength(0) - 1
                For I = 1 To A.CalcArray.GetLength(0) - 1
                    A.CalcArray(I, J).E = Val(tbE.Text)
                    A.CalcArray(I, J).T = Val(tbT.Text)
                    A.CalcArray(I, J).TranslateCurve()
                Next I
            Next J
        ElseIf Me.Tag = 1 Then
            For I = 1 To A.CalcArray.GetLength(0) - 1
                A.CalcArray(I, Snum - 1).E = Val(tbE.Text)
                A.CalcArray(I, Snum - 1).T = Val(tbT.Text)
                A.CalcArray(I, Snum - 1).TranslateCurve()
            Next
        ElseIf Me.Tag = 2 Then
            ' Tag 2 touches only one module; a Tag outside 0 to 2 writes nothing here.
            A.CalcArray(N, Snum - 1).E = Val(tbE.Text)
            A.CalcArray(N, Snum - 1).T = Val(tbT.Text)
            A.CalcArray(N, Snum - 1).TranslateCurve()
        End If

        ' Redraws the preview once, after every module in scope has been updated.
        FormMain.UpdatePreview(ArrayID)

        ' Only in Tag 0 does the form stay open after SET, which also keeps btShow reachable.
        If Me.Tag <> 0 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Resets irradiance and temperature to 1000.0 and 25.00 and applies them over the same Tag
    ''' scope as SET. Diode, resistance and multiplier are left unchanged. These fixed values skip
    ''' SET's clamping.
    ''' </summary>
    Private Sub btDEF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDEF.Click
        Dim A As FormMain.oArray
        A = CType(FormMain.ArrayPool(ArrayID), FormMain.oArray)
        tbE.Text = "1000.0"
        tbarE.Value = CInt(Val(tbE.Text))
        tbT.Text = "25.00"
        tbarT.Value = CInt(Val(tbT.Text))


        'assegna agli oggetti
        Dim J, I As Integer
        If Me.Tag = 0 Then
            For J = 0 To A.CalcArray.Length / A.CalcArray.GetLength(0) - 1
                For I = 1 To A.CalcArray.GetLength(0) - 1
                    A.CalcArray(I, J).E = Val(tbE.Text)
                    A.CalcArray(I, J).T = Val(tbT.Text)
                    A.CalcArray(I, J).TranslateCurve()
                Next I
            Next J
        ElseIf Me.Tag = 1 Then
            For I = 1 To A.CalcArray.GetLength(0) - 1
                A.CalcArray(I, Snum - 1).E = Val(tbE.Text)
                A.CalcArray(I, Snum - 1).T = Val(tbT.Text)
                A.CalcArray(I, Snum - 1).TranslateCurve()
            Next
        ElseIf Me.Tag = 2 Then
            A.CalcArray(N, Snum - 1).E = Val(tbE.Text)
            A.CalcArray(N, Snum - 1).T = Val(tbT.Text)
            A.CalcArray(N, Snum - 1).TranslateCurve()
        End If

        FormMain.UpdatePreview(ArrayID)

        If Me.Tag <> 0 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Applies the diode state both to the model and to the matching CellControl, whose display is
    ''' redrawn by UpdateCell. Unlike SET, it does not call TranslateCurve.
    ''' </summary>
    Private Sub cbDiode_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbDiode.CheckStateChanged
        If EnableEvents = False Then Exit Sub
        Dim A As FormMain.oArray
        A = CType(FormMain.ArrayPool(ArrayID), FormMain.oArray)
        udRes.Enabled = Not (cbDiode.Checked)
        lbRes.Enabled = Not (cbDiode.Checked)

        'assegna state
        Dim J, I As Integer
        If Me.Tag = 0 Then
            For J = 0 To A.CalcArray.Length / A.CalcArray.GetLength(0) - 1
                For I = 1 To A.CalcArray.GetLength(0) - 1
                    A.CalcArray(I, J).Diode = cbDiode.Checked
                    With CType(CType(FormMain.ArrayPanel.Controls.Item(ArrayID), ArrayControl).pnArray.Controls.Item(I - 1 + J * (A.CalcArray.GetLength(0) - 1)), CellControl)
                        .Diode = cbDiode.Checked
                        .UpdateCell()
                    End With
                Next I
            Next J
        ElseIf Me.Tag = 1 Then
            For I = 1 To A.CalcArray.GetLength(0) - 1
                A.CalcArray(I, Snum - 1).Diode = cbDiode.Checked
                With CType(CType(FormMain.ArrayPanel.Controls.Item(ArrayID), ArrayControl).pnArray.Controls.Item(I - 1 + (Snum - 1) * (A.CalcArray.GetLength(0) - 1)), CellControl)
                    .Diode = cbDiode.Checked
                    .UpdateCell()
                End With
            Next
        ElseIf Me.Tag = 2 Then
            A.CalcArray(N, Snum - 1).Diode = cbDiode.Checked
            With CType(CType(FormMain.ArrayPanel.Controls.Item(ArrayID), ArrayControl).pnArray.Controls.Item(N - 1 + (Snum - 1) * (A.CalcArray.GetLength(0) - 1)), CellControl)
                .Diode = cbDiode.Checked
                .UpdateCell()
            End With
        End If

        FormMain.UpdatePreview(ArrayID)
    End Sub

    ''' <summary>
    ''' Writes forward resistance to every module in scope on each change of the control. No
    ''' CellControl is updated and TranslateCurve is not called.
    ''' </summary>
    Private Sub UdRes_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles udRes.ValueChanged
        If EnableEvents = False Then Exit Sub
        Dim A As FormMain.oArray
        A = CType(FormMain.ArrayPool(ArrayID), FormMain.oArray)

        'assegna state
        Dim J, I As Integer
        If Me.Tag = 0 Then
            For J = 0 To A.CalcArray.Length / A.CalcArray.GetLength(0) - 1
                For I = 1 To A.CalcArray.GetLength(0) - 1
                    A.CalcArray(I, J).ForwardRes = System.Convert.ToDouble(udRes.Value)
                Next I
            Next J
        ElseIf Me.Tag = 1 Then
            For I = 1 To A.CalcArray.GetLength(0) - 1
                A.CalcArray(I, Snum - 1).ForwardRes = System.Convert.ToDouble(udRes.Value)
            Next
        ElseIf Me.Tag = 2 Then
            A.CalcArray(N, Snum - 1).ForwardRes = System.Convert.ToDouble(udRes.Value)
        End If

        FormMain.UpdatePreview(ArrayID)

    End Sub

    ''' <summary>
    ''' Only Tag 0 writes the multiplier, since Load disables the control for the other scopes. Each
    ''' module's curve is recalculated after the change.
    ''' </summary>
    Private Sub UdMult_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles udMult.ValueChanged
        If EnableEvents = False Then Exit Sub
        Dim A As FormMain.oArray
        A = CType(FormMain.ArrayPool(ArrayID), FormMain.oArray)

        'assegna state
        Dim J, I As Integer
        If Me.Tag = 0 Then
            For J = 0 To A.CalcArray.Length / A.CalcArray.GetLength(0) - 1
                For I = 1 To A.CalcArray.GetLength(0) - 1
                    A.CalcArray(I, J).StringMultiplier = System.Convert.ToInt32(udMult.Value)
                    A.CalcArray(I, J).TranslateCurve()
                Next I
            Next J
        End If

        ' Runs in every scope, even when nothing above was written.
        FormMain.UpdatePreview(ArrayID)
    End Sub

    ''' <summary>
    ''' Hands the array to the FormArraySpreadSheet default instance and places it 500 pixels left
    ''' of the mouse pointer. It then shows that form and closes this one. The button is enabled
    ''' only in Tag 0.
    ''' </summary>
    Private Sub btShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btShow.Click
        FormArraySpreadSheet.ary = CType(FormMain.ArrayPool(ArrayID), FormMain.oArray)
        FormArraySpreadSheet.ArrayID = ArrayID
        FormArraySpreadSheet.PreviewFlag = True
        FormArraySpreadSheet.Location = New System.Drawing.Point(System.Windows.Forms.Control.MousePosition.X - 500, System.Windows.Forms.Control.MousePosition.Y)
        FormArraySpreadSheet.Show()

        Me.Close()
    End Sub
End Class
