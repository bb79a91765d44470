''' <summary>
''' Builds a synthetic IV curve from Voc, Isc, Vmp and Imp, or from a fill factor, then validates it
''' and stores it through FormMain. The ValueChanged handlers keep the inputs consistent. When cbFF
''' is checked, Vmp and Imp follow from Voc·√FF and Isc·√FF; otherwise FF is recomputed as
''' Vmp·Imp/(Voc·Isc). Most handlers act only while the form is visible. udVocCorr follows a
''' logarithmic irradiance formula, and the add button inverts that formula to get Kcoef.
''' </summary>
Public Class FormCreateCurve
    Private Sub btAddCurve_Click(sender As Object, e As EventArgs) Handles btAddCurve.Click
        If tbCurveName.Text = Nothing Then
            MsgBox("Missing filename.", MsgBoxStyle.Exclamation)
            Exit Sub
        Else
            Dim NewCurve As New SolarCurve, Ff As Single
            ' Create new Tracer element
            Dim NewTracer As New FormMain.oCurve

            ' Create SCnew from Vmp, Imp, Isc, Voc etc.
            NewCurve.Points = 1024
            If cbFF.Checked Then
                ' Scaling both values by √FF makes Vmp·Imp/(Voc·Isc) equal FF again; for example,
                ' FF 0.81 gives Vmp = 0.9·Voc and Imp = 0.9·Isc.
                udVmp.Value = udVoc.Value * Math.Sqrt(udFF.Value)
                udImp.Value = udIsc.Value * Math.Sqrt(udFF.Value)
            Else
                ' √ of the highest allowed FF is the largest fraction of Voc or Isc either
                ' operating point may reach, so an out-of-range value is rejected before FF is
                ' computed.
                If udVmp.Value > Math.Sqrt(udFF.Maximum) * udVoc.Value Then
                    MsgBox("Vmp is out of range.", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                If udImp.Value > Math.Sqrt(udFF.Maximum) * udIsc.Value Then
                    MsgBox("Imp is out of range.", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                ' Example: Vmp 30, Imp 8, Voc 37, Isc 8.6 gives FF = 240/318.2 ≈ 0.754, which is
                ' then checked against the udFF control's own range.
                Ff = Val(udVmp.Value * udImp.Value / (udVoc.Value * udIsc.Value))
                If (Ff < udFF.Minimum Or Ff > udFF.Maximum) Then
                    MsgBox("Fill factor is out of range.", MsgBoxStyle.Exclamation)
                    Exit Sub
                Else
                    udFF.Value = Ff
                End If
            End If
            NewCurve.Voc = udVoc.Value
            NewCurve.Isc = udIsc.Value
            NewCurve.Vmp = udVmp.Value
            NewCurve.Imp = udImp.Value
            ' CalculateCurve fills CurveX, CurveY and CurveY2; the copies below take 1024
            ' elements, matching the Points value set above.
            NewCurve.CalculateCurve(udVoc.Value, 0.0)

            NewTracer.CurveName = tbCurveName.Text
            ' The name is upper-cased before the comparison, so any casing of the reserved name is
            ' refused, and nothing has been stored yet at this point.
            If NewTracer.CurveName.ToUpper = FormMain.En50530_CurveName Then
                MsgBox("This name is reserved for the EN50530 curve.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Array.Copy(NewCurve.CurveX, NewTracer.Vcurve, 1024)
            Array.Copy(NewCurve.CurveY, NewTracer.Icurve, 1024)
            Array.Copy(NewCurve.CurveY2, NewTracer.Pcurve, 1024)

            NewTracer.Vcoef = udVcoef.Value
            NewTracer.Pcoef = udPcoef.Value
            ' Solves Vcorr = Voc·(1 + K·(ln G/ln 1000 − 1)) for K. Example: Voc 40, Vcorr 38, G
            ' 200 gives (−2/40)·6.908/(5.298 − 6.908) ≈ 0.215, which is accepted because it lies
            ' within 0 to 1.
            NewTracer.Kcoef = (udVocCorr.Value - udVoc.Value) / udVoc.Value * Math.Log(1000) / (Math.Log(udIrrCorr.Value) - Math.Log(1000))
            If NewTracer.Kcoef > 1 Or NewTracer.Kcoef < 0 Then
                MsgBox("Irradiance correction voltage is out of range.", MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                ' StoreCurve codes used here: 1 means the directory is missing, so it is created
                ' and the store is retried once; 3 means the file exists; 4 means the name is
                ' invalid. Any other code continues on to the update steps.
                Dim r As Integer = FormMain.StoreCurve(FormMain.DefaultCurveDir, NewTracer.CurveName, NewTracer)
                If r = 1 Then
                    ' If directory inesistente crealo e ripeti comando
                    IO.Directory.CreateDirectory(FormMain.DefaultCurveDir)
                    r = FormMain.StoreCurve(FormMain.DefaultCurveDir, NewTracer.CurveName, NewTracer)
                End If
                If r = 3 Then
                    MsgBox("This curve file already exists.", MsgBoxStyle.Critical, "Add Curve")
                    Exit Sub
                ElseIf r = 4 Then
                    MsgBox("Invalid file name.", MsgBoxStyle.Critical, "Add Curve")
                    Exit Sub
                End If
                ' These steps run only after a successful store. The grid is re-sorted on its
                ' first column, the curve is added to the panel, the numbering is refreshed, and
                ' then the form closes.
                FormMain.dgCurves.Sort(FormMain.dgCurves.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
                FormMain.AddCurveToFlowPanel(FormMain.IvCurvePanel, NewTracer, False)
                FormMain.UpdateCurveNumbers(FormMain.IvCurvePanel)
                Me.Close()
            End If
        End If

    End Sub

    Private Sub cbFF_CheckedChanged(sender As Object, e As EventArgs) Handles cbFF.CheckedChanged
        ' Only the inputs that are free in the chosen mode stay editable: FF in FF mode, and Vmp
        ' and Imp otherwise.
        If Me.Visible Then
            If cbFF.Checked Then
                udVmp.Enabled = False
                udImp.Enabled = False
                udFF.Enabled = True
            Else
                udVmp.Enabled = True
                udImp.Enabled = True
                udFF.Enabled = False
            End If
        End If
    End Sub
    Private Sub udFF_ValueChanged(sender As Object, e As EventArgs) Handles udFF.ValueChanged
        If Me.Visible AndAlso cbFF.Checked Then
            ' Setting udVmp and udImp fires their handlers, but those handlers do nothing because
            ' cbFF is checked.
            udVmp.Value = udVoc.Value * Math.Sqrt(udFF.Value)
            udImp.Value = udIsc.Value * Math.Sqrt(udFF.Value)
        End If
    End Sub

    Private Sub udVmp_ValueChanged(sender As Object, e As EventArgs) Handles udVmp.ValueChanged
        If Me.Visible AndAlso (Not cbFF.Checked) Then
            Dim ff As Double
            ff = Val(udVmp.Value * udImp.Value / (udVoc.Value * udIsc.Value))
            ' These limits come from FormMain.MinFF and MaxFF rather than the udFF range; when out
            ' of range, udFF keeps its old value and only a warning is shown.
            If (ff < FormMain.MinFF Or ff > FormMain.MaxFF) Then
                MsgBox("Fill factor is out of range", MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                udFF.Value = ff
            End If
        End If
    End Sub

    Private Sub udImp_ValueChanged(sender As Object, e As EventArgs) Handles udImp.ValueChanged
        If Me.Visible AndAlso (Not cbFF.Checked) Then
            Dim ff As Double
            ff = Val(udVmp.Value * udImp.Value / (udVoc.Value * udIsc.Value))
            If (ff < FormMain.MinFF Or ff > FormMain.MaxFF) Then
                MsgBox("Fill factor is out of range", MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                udFF.Value = ff
            End If
        End If
    End Sub

    Private Sub udVoc_ValueChanged(sender As Object, e As EventArgs) Handles udVoc.ValueChanged
        If Me.Visible Then
            Dim ff As Double
            ' Se cbFF è false calcola Ff e aggiorna udFF, altrimenti ricalcola udVmp e udImp sulla base del FF e della Voc.
            If Not cbFF.Checked Then
                ' Inizia dalla tensione
                ff = Val(udVmp.Value * udImp.Value / (udVoc.Value * udIsc.Value))
                ' There is no Exit Sub here, so udVocCorr below is still refreshed after the
                ' warning.
                If (ff < FormMain.MinFF Or ff > FormMain.MaxFF) Then
                    MsgBox("Fill factor is out of range", MsgBoxStyle.Exclamation)
                Else
                    udFF.Value = ff
                End If
            Else
                ' Calcola Vmp e Imp
                udVmp.Value = udVoc.Value * Math.Sqrt(udFF.Value)
                udImp.Value = udIsc.Value * Math.Sqrt(udFF.Value)
            End If
            ' At G = 1000 the bracket is zero, so Vcorr equals Voc; a lower G makes ln G/ln 1000
            ' less than 1, lowering Vcorr in proportion to DefaultKfactor.
            udVocCorr.Value = udVoc.Value * (1 + FormMain.DefaultKfactor * (Math.Log(udIrrCorr.Value) / Math.Log(1000) - 1))
        End If
    End Sub

    Private Sub udIsc_ValueChanged(sender As Object, e As EventArgs) Handles udIsc.ValueChanged
        If Me.Visible Then
            If Not cbFF.Checked Then
                ' Inizia dalla tensione
                Dim ff As Double
                ff = Val(udVmp.Value * udImp.Value / (udVoc.Value * udIsc.Value))
                If (ff < FormMain.MinFF Or ff > FormMain.MaxFF) Then
                    MsgBox("Fill factor is out of range", MsgBoxStyle.Exclamation)
                    Exit Sub
                Else
                    udFF.Value = ff
                End If
            Else
                ' Calcola Vmp e Imp
                udVmp.Value = udVoc.Value * Math.Sqrt(udFF.Value)
                udImp.Value = udIsc.Value * Math.Sqrt(udFF.Value)
            End If
        End If

    End Sub

    Private Sub FormCreateCurve_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Seeds udVocCorr from the starting values, since the Voc and irradiance handlers only
        ' react to later changes.
        udVocCorr.Value = udVoc.Value * (1 + FormMain.DefaultKfactor * (Math.Log(udIrrCorr.Value) / Math.Log(1000) - 1))

    End Sub

    Private Sub udIrrCorr_ValueChanged(sender As Object, e As EventArgs) Handles udIrrCorr.ValueChanged
        ' Unlike the other handlers, this one has no Visible check, so it recomputes udVocCorr on
        ' every irradiance change.
        udVocCorr.Value = udVoc.Value * (1 + FormMain.DefaultKfactor * (Math.Log(udIrrCorr.Value) / Math.Log(1000) - 1))

    End Sub
End Class
