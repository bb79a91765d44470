''' <summary>
''' Dialog for building an array from one of FormMain's curves: the user picks a curve and sets
''' series elements, parallel strings and a multiplier, and the form previews the scaled array
''' values. Load lists only curves whose EN_flag is False and selects the first one. That selection
''' raises SelectedIndexChanged, so CalcArray fills the boxes when the form opens. Each spinner
''' change runs CalcArray again, which reads the chosen curve from FormMain.CurvePool.
''' </summary>
Public Class FormAddArray

    Private Sub btAdd_Click(sender As Object, e As EventArgs) Handles btAdd.Click
        ' Setting DialogResult before closing lets a caller using ShowDialog tell Add apart from a
        ' plain close.
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub FormAddArray_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        lbTooManyModules.Text = "Max " & FormMain.MaxArrayModules & " modules per array."

        Dim y As FormMain.oCurve

        'repopulate curve boxs
        cbCurves.Items.Clear()
        cbCurves.Text = Nothing
        btAdd.Enabled = False

        tbFF.Text = Nothing
        tbImp.Text = Nothing
        tbIsc.Text = Nothing
        tbPmp.Text = Nothing
        tbVmp.Text = Nothing
        tbVoc.Text = Nothing

        With FormMain
            For i = 0 To .CurvePool.Count - 1
                y = .CurvePool(i)
                If y.EN_flag = False Then
                    cbCurves.Items.Add(y.CurveName)
                End If
            Next

            If cbCurves.Items.Count > 0 Then
                ' Setting SelectedIndex raises cbCurves_SelectedIndexChanged, which fills the
                ' value boxes right away.
                cbCurves.SelectedIndex = 0
                btAdd.Enabled = True
            Else
                btAdd.Enabled = False
            End If
        End With
    End Sub

    Private Sub udElements_ValueChanged(sender As Object, e As EventArgs) Handles udElements.ValueChanged
        CalcArray()
    End Sub

    Private Sub udStrings_ValueChanged(sender As Object, e As EventArgs) Handles udStrings.ValueChanged
        CalcArray()
    End Sub

    Private Sub cbCurves_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCurves.SelectedIndexChanged
        CalcArray()
    End Sub

    Private Sub udMulti_ValueChanged(sender As Object, e As EventArgs) Handles udMulti.ValueChanged
        CalcArray()
    End Sub

    Private Sub CalcArray()
        Dim y As New FormMain.oCurve

        ' do not su su dung qua module
        If (udElements.Value * udStrings.Value) > FormMain.MaxArrayModules Then
            ' Only elements times strings is checked against the limit, and udMulti is not
            ' counted, so 10 × 3 passes a limit of 30 with any multiplier.
            lbTooManyModules.Visible = True
            btAdd.Enabled = False
            tbFF.Text = Nothing
            tbImp.Text = Nothing
            tbIsc.Text = Nothing
            tbPmp.Text = Nothing
            tbVmp.Text = Nothing
            tbVoc.Text = Nothing
            Exit Sub
        Else
            lbTooManyModules.Visible = False
        End If


        If cbCurves.Items.Count > 0 And cbCurves.SelectedIndex >= 0 Then
            btAdd.Enabled = True
            ' The pool is searched by name, so if no name matches, y is left holding the last
            ' curve in the pool.
            For i = 0 To FormMain.CurvePool.Count - 1
                y = FormMain.CurvePool(i)
                'tim I - V curve
                If y.CurveName = cbCurves.SelectedItem Then Exit For
            Next

            ' Voc is read from the first point and Isc from FormMain.LAST_POINT, so the arrays are
            ' read as running from open circuit to short circuit.
            Dim vOC, iSC, vMPP, iMPP, pMPP As Double
            Dim idx As Integer
            'lay gia tri Voc
            vOC = y.Vcurve(0)
            'lay gia tri Isc
            iSC = y.Icurve(FormMain.LAST_POINT)
            'lay gia tri Pmpp
            pMPP = y.Pcurve.Max
            'lay index cua pMPP
            idx = Array.IndexOf(y.Pcurve, pMPP)
            'lay gia tri vMPP
            vMPP = y.Vcurve(idx)
            'lay gia tri iMPP
            iMPP = y.Icurve(idx)

            ' Voltages scale with series elements, and currents with strings times the multiplier;
            ' for example, Pmp 300 with 10 × 2 × 1 gives 300 × 20 / 1000 = 6.
            tbVoc.Text = (vOC * udElements.Value).ToString("G5")
            tbIsc.Text = (iSC * udStrings.Value * udMulti.Value).ToString("G5")
            tbPmp.Text = (pMPP * udElements.Value * udStrings.Value * udMulti.Value / 1000).ToString("G5")
            tbVmp.Text = (vMPP * udElements.Value).ToString("G5")
            tbImp.Text = (iMPP * udStrings.Value * udMulti.Value).ToString("G5")
            ' The fill factor uses single-curve values, so array size never changes it; for
            ' example, 300 / (40 × 9.5) shows as 0.78947.
            tbFF.Text = (pMPP / (vOC * iSC)).ToString("G5")
        Else
            tbFF.Text = Nothing
            tbImp.Text = Nothing
            tbIsc.Text = Nothing
            tbPmp.Text = Nothing
            tbVmp.Text = Nothing
            tbVoc.Text = Nothing
        End If
    End Sub



End Class
