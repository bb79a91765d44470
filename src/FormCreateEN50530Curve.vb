''' <summary>
''' Edits the EN50530 settings of a curve object and has that object build the curve. On load, a
''' curve supplied in crv fills the controls; if none was supplied, a new curve with default values
''' is created and the empty flag marks it as new. The update button copies the controls back into
''' crv and calls CreateENcurve. It then hands the curve to the main form's panel, first as a new
''' entry and afterwards with the last argument True. The two mode radio handlers switch which
''' inputs are editable.
''' </summary>
Public Class FormCreateEN50530Curve
    ''' <summary>
    ''' Set this before the form loads to edit an existing curve; if it is left Nothing, the form
    ''' creates one.
    ''' </summary>
    Public crv As FormMain.oCurve
    ''' <summary>
    ''' True only between creating a new curve here and its first update, so later updates take the
    ''' other branch.
    ''' </summary>
    Dim empty As Boolean = False
    Private Sub FormCreateEN50530Curve_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If crv Is Nothing Then
            empty = True
            crv = New FormMain.oCurve
            crv.CurveName = FormMain.En50530_CurveName
            crv.EN_flag = True
            crv.EN_Static = True
            crv.EN_TF = False
            crv.EN_Prated = 1000
            crv.EN_Plevel = 1.0
            crv.EN_Vmax = 120
            crv.EN_Vrated = 100
            crv.EN_Vmin = 80
            crv.EN_Vsel = 1
            crv.E = 1000
            crv.T = 25
        End If
        ' Checking these can fire the mode handlers, which force rated voltage and reset E and T;
        ' the lines below restore the stored values afterwards.
        rbStatic.Checked = crv.EN_Static
        rbDynamic.Checked = Not (crv.EN_Static)
        rbCsi.Checked = Not (crv.EN_TF)
        rbTF.Checked = crv.EN_TF
        udPower.Value = crv.EN_Prated
        ' Formatted with two decimals in invariant culture, so 1.0 shows as "1.00", which Val
        ' reads back on update.
        cbNormPower.Text = crv.EN_Plevel.ToString("0.00", Globalization.CultureInfo.InvariantCulture)
        udMax.Value = crv.EN_Vmax
        udRated.Value = crv.EN_Vrated
        udMin.Value = crv.EN_Vmin
        ' The selection codes are 2 for max, 1 for rated and 0 for min; any other value leaves the
        ' radio buttons as they are.
        If crv.EN_Vsel = 2 Then rbMax.Checked = True
        If crv.EN_Vsel = 1 Then rbRated.Checked = True
        If crv.EN_Vsel = 0 Then rbMin.Checked = True
        udE.Value = crv.E
        udT.Value = crv.T

    End Sub

    Private Sub btUpdate_Click(sender As Object, e As EventArgs) Handles btUpdate.Click

        crv.EN_Static = rbStatic.Checked
        crv.EN_TF = rbTF.Checked
        crv.EN_Prated = udPower.Value
        ' Val reads the leading number with a period as the decimal separator and gives 0 for text
        ' that is not numeric.
        crv.EN_Plevel = Val(cbNormPower.Text)
        crv.EN_Vmax = udMax.Value
        crv.EN_Vrated = udRated.Value
        crv.EN_Vmin = udMin.Value
        If rbMax.Checked Then crv.EN_Vsel = 2
        If rbRated.Checked Then crv.EN_Vsel = 1
        If rbMin.Checked Then crv.EN_Vsel = 0

        crv.E = udE.Value
        crv.T = udT.Value

        crv.CreateENcurve()
        ' A new curve also sorts the main grid by its first column and renumbers the panel before
        ' the flag is cleared.
        If empty Then
            FormMain.dgCurves.Sort(FormMain.dgCurves.Columns.Item(0), System.ComponentModel.ListSortDirection.Ascending)
            FormMain.AddCurveToFlowPanel(FormMain.IvCurvePanel, crv, False)
            FormMain.UpdateCurveNumbers(FormMain.IvCurvePanel)
            empty = False

        Else
            FormMain.AddCurveToFlowPanel(FormMain.IvCurvePanel, crv, True)
        End If

    End Sub

    Private Sub rbStatic_CheckedChanged(sender As Object, e As EventArgs) Handles rbStatic.CheckedChanged
        If rbStatic.Checked Then
            rbMax.Enabled = True
            rbRated.Enabled = True
            rbMin.Enabled = True
            rbRated.Checked = True
            cbNormPower.Enabled = True
            udE.Enabled = False
            ' Static mode fixes E at 1000 and T at 25.
            udE.Value = 1000
            udT.Enabled = False
            udT.Value = 25

        End If
    End Sub

    Private Sub rbDynamic_CheckedChanged(sender As Object, e As EventArgs) Handles rbDynamic.CheckedChanged
        If rbDynamic.Checked Then
            rbMax.Enabled = False
            rbRated.Enabled = False
            rbMin.Enabled = False
            rbRated.Checked = True
            cbNormPower.Enabled = False
            ' Dynamic mode locks the normalized power to the list entry at index 7.
            cbNormPower.SelectedIndex = 7
            udE.Enabled = True
            udT.Enabled = True

        End If
    End Sub



End Class
