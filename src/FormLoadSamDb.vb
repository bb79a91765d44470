Public Class FormLoadSamDb
    ''' <summary>
    ''' The library the grid holds: 0 Sandia modules, 1 CEC modules, 2 CEC inverters.
    ''' </summary>
    Private LibKind As Integer

    ' Field positions in SAM's library layouts, name at 0. The CSV form has them as columns, the
    ' text form as "index:column=value" lines between "entry name" and "!".
    ' Sandia modules: 6 Isco, 7 Voco, 8 Impo, 9 Vmpo (A, V), 14 Bvoco, 16 Bvmpo (V/°C).
    ' CEC modules: 9 I_sc_ref, 10 V_oc_ref, 11 I_mp_ref, 12 V_mp_ref, 14 beta_oc (V/K), 22 gamma_r (%/K).
    ' CEC inverters: 3 Paco, 4 Pdco (W), 5 Vdco, 11 Vdcmax, 13 Mppt_low, 14 Mppt_high (V).
    Private ReadOnly Indexes(,) As Byte = {{7, 6, 9, 8, 14, 16}, {10, 9, 12, 11, 14, 22}, {3, 4, 5, 11, 13, 14}}
    Private ReadOnly Headers(,) As String = {{"Voc (V)", "Isc (A)", "Vmp (V)", "Imp (A)", "ßVoc (V/°C)", "ßVmp (V/°C)"},
                                             {"Voc (V)", "Isc (A)", "Vmp (V)", "Imp (A)", "ßVoc (V/°C)", "ßPmp (%/°C)"},
                                             {"Pac (W)", "Pdc (W)", "Vdc (V)", "Vdc max (V)", "MPPT low (V)", "MPPT high (V)"}}

    Private Sub btSandia_Click(sender As Object, e As EventArgs) Handles btSandia.Click
        OpenLibrary(0)
    End Sub

    Private Sub btCEC_Click(sender As Object, e As EventArgs) Handles btCEC.Click
        OpenLibrary(1)
    End Sub

    Private Sub btInverters_Click(sender As Object, e As EventArgs) Handles btInverters.Click
        OpenLibrary(2)
    End Sub

    Private Sub OpenLibrary(kind As Integer)
        If ofdSamDb.ShowDialog() <> DialogResult.OK Then Exit Sub
        If LoadLibrary(ofdSamDb.FileName, kind) = 0 Then
            MsgBox("No valid entry in " & IO.Path.GetFileName(ofdSamDb.FileName) & ".", MsgBoxStyle.Exclamation, "Import from SAM library")
        End If
    End Sub

    ''' <summary>
    ''' Fills the grid with the entries of a library file of the given kind, through LoadSamDbCsv
    ''' for a .csv file and LoadSamDb for any other. A file the reader refuses (count 0) leaves the
    ''' grid empty.
    ''' </summary>
    Public Function LoadLibrary(filename As String, kind As Integer) As Integer
        Dim n As Integer
        LibKind = kind
        dgSamDb.Rows.Clear()
        For i = 0 To 5
            dgSamDb.Columns(i + 1).HeaderText = Headers(kind, i)
        Next
        If IO.Path.GetExtension(filename).ToLower = ".csv" Then
            n = FormMain.LoadSamDbCsv(filename, dgSamDb, Indexes(kind, 0), Indexes(kind, 1), Indexes(kind, 2), Indexes(kind, 3), Indexes(kind, 4), Indexes(kind, 5))
        Else
            n = FormMain.LoadSamDb(filename, dgSamDb, Indexes(kind, 0), Indexes(kind, 1), Indexes(kind, 2), Indexes(kind, 3), Indexes(kind, 4), Indexes(kind, 5))
        End If
        If n = 0 Then dgSamDb.Rows.Clear()
        Return n
    End Function

    ' The dialog is hidden, not disposed, on closing: it is emptied so that the next menu, which
    ' may ask for another kind of library, starts without the entries of this one.
    Private Sub FormLoadSamDb_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        dgSamDb.Rows.Clear()
        For i = 1 To 6
            dgSamDb.Columns(i).HeaderText = ""
        Next
    End Sub

    Private Sub dgSamDb_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgSamDb.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        ImportEntry(e.RowIndex)
    End Sub

    ''' <summary>
    ''' A module entry becomes a curve in the curve pool. An inverter entry fills
    ''' FormInverterSetup and shows it. The form closes after either.
    ''' </summary>
    Public Sub ImportEntry(row As Integer)
        Dim v(5) As Double
        Dim name As String = CStr(dgSamDb.Rows(row).Cells(0).Value)
        For i = 0 To 5
            v(i) = CDbl(dgSamDb.Rows(row).Cells(i + 1).Value)
        Next

        If LibKind = 2 Then
            With FormInverterSetup
                .lbName.Text = name
                .SetOVP = v(3)
                .NomPower = v(1)
                .NomVolts = v(2)
            End With
            FormInverterSetup.ShowDialog()
            Me.Close()
            Exit Sub
        End If

        Dim NewSolarCurve As New SolarCurve
        Dim IvCurve As New FormMain.oCurve

        For Each ivc As FormMain.oCurve In FormMain.CurvePool
            If ivc.CurveName = name Then
                MsgBox("This curve is already loaded.", MsgBoxStyle.Information, "Import curve")
                Exit Sub
            End If
        Next

        With NewSolarCurve
            .Voc = v(0)
            .Isc = v(1)
            .Vmp = v(2)
            .Imp = v(3)
            .CalculateCurve(.Voc, 0.0)
        End With

        With IvCurve
            .CurveName = name
            Array.Copy(NewSolarCurve.CurveX, .Vcurve, 1024)
            Array.Copy(NewSolarCurve.CurveY, .Icurve, 1024)
            Array.Copy(NewSolarCurve.CurveY2, .Pcurve, 1024)
            ' Coefficients in %/°C: the Voc coefficient in V/°C over Voc, and for Sandia the Vmp
            ' one over Vmp for power (its small Imp coefficient is left out). CEC gives gamma_r.
            .Vcoef = v(4) / v(0) * 100
            If LibKind = 0 Then
                .Pcoef = v(5) / v(2) * 100
            Else
                .Pcoef = v(5)
            End If
            .Kcoef = FormMain.DefaultKfactor
        End With

        FormMain.dgCurves.Sort(FormMain.dgCurves.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        FormMain.AddCurveToFlowPanel(FormMain.IvCurvePanel, IvCurve, False)
        FormMain.UpdateCurveNumbers(FormMain.IvCurvePanel)
        FormMain.tabMain.SelectedIndex = 0
        Me.Close()
    End Sub
End Class
