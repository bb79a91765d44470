Imports System.Reflection

''' <summary>
''' Import from SAM libraries (FormLoadSamDb): both readers of FormMain on the libraries in data/,
''' a module becoming a curve, an inverter filling FormInverterSetup.
''' </summary>
Public Class SamDbTests
    Private Shared ReadOnly Data As String = Path.Combine(Path.GetDirectoryName(GetType(SamDbTests).Assembly.Location), "..", "..", "..", "data")

    ' The program's default form instances (My.Forms, one set per thread), which FormLoadSamDb uses.
    Private Shared Function Forms() As Object
        Return GetType(BelmeRix.FormMain).Assembly.GetType("BelmeRix.My.MyProject").GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
    End Function

    Private Shared Function LastCurve() As BelmeRix.FormMain.oCurve
        Dim pool As ArrayList = Forms().FormMain.CurvePool
        Return pool(pool.Count - 1)
    End Function

    ' Each grid row as "name|value|..." with the values read as numbers.
    Private Shared Function Entries(f As BelmeRix.FormLoadSamDb) As String()
        Return CType(f.Controls("dgSamDb"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value) & "|" & String.Join("|", Enumerable.Range(1, 6).Select(Function(i) CDbl(r.Cells(i).Value)))).ToArray
    End Function

    <Fact>
    Public Sub BothFormsOfEachLibraryGiveTheSameEntries()
        Dim f As New BelmeRix.FormLoadSamDb
        Dim libs = {"sandia-modules", "cec-modules", "cec-inverters"}
        For kind = 0 To 2
            Assert.Equal(2, f.LoadLibrary(Path.Combine(Data, libs(kind) & ".txt"), kind))
            Dim text = Entries(f)
            Assert.Equal(2, f.LoadLibrary(Path.Combine(Data, libs(kind) & ".csv"), kind))
            Assert.Equal(text, Entries(f))
        Next
        ' CEC inverters: Paco, Pdco, Vdco, Vdcmax, Mppt_low, Mppt_high
        Assert.Equal("Test Inverters: TI-3000 [240V]|3000|3125|250|290|150|270", Entries(f)(1))
    End Sub

    <Fact>
    Public Sub TextLibraryWithMalformedLineIsRefused()
        Dim f As New BelmeRix.FormLoadSamDb
        Assert.Equal(0, f.LoadLibrary(Path.Combine(Data, "sandia-modules-malformed.txt"), 0))
        Assert.Equal(0, CType(f.Controls("dgSamDb"), DataGridView).Rows.Count)
    End Sub

    <Fact>
    Public Sub ModulesBecomeCurvesWithTheirCoefficients()
        Forms().FormMain.RemoveAllCurves()
        Dim f As New BelmeRix.FormLoadSamDb
        f.LoadLibrary(Path.Combine(Data, "sandia-modules.csv"), 0)
        f.ImportEntry(0)
        With LastCurve()
            Assert.Equal("Test Modules TS-240 [2012]", .CurveName)
            Assert.Equal(37.4, .Vcurve(0), 6)
            Assert.Equal(8.62, .Icurve(1023), 6)
            Assert.Equal(-0.128 / 37.4 * 100, .Vcoef, 9)
            Assert.Equal(-0.138 / 30.1 * 100, .Pcoef, 9)
        End With
        f = New BelmeRix.FormLoadSamDb
        f.LoadLibrary(Path.Combine(Data, "cec-modules.txt"), 1)
        f.ImportEntry(1)
        With LastCurve()
            Assert.Equal("Test Solar TC-250P", .CurveName)
            Assert.Equal(-0.1241 / 37.6 * 100, .Vcoef, 9)
            Assert.Equal(-0.44, .Pcoef, 9)
        End With
        Assert.Equal(2, Forms().FormMain.CurvePool.Count)
    End Sub

    <Fact>
    Public Sub InverterFillsTheSetupWhichMakesItsCurve()
        Forms().FormMain.RemoveAllCurves()
        Dim setup = Forms().FormInverterSetup
        Dim seen As String = Nothing
        Dim shown As EventHandler = Sub()
                                        seen = setup.Controls("lbName").Text & "|" & setup.Controls("lbSetOvp").Text & "|" & setup.NomPower & "|" & setup.NomVolts
                                        CType(setup.Controls("btCreateCurve"), Button).PerformClick()
                                        setup.Close()
                                    End Sub
        AddHandler CType(setup, Form).Shown, shown
        Dim f As New BelmeRix.FormLoadSamDb
        f.LoadLibrary(Path.Combine(Data, "cec-inverters.csv"), 2)
        f.ImportEntry(0)
        RemoveHandler CType(setup, Form).Shown, shown
        Assert.Equal("Test Inverters: TI-1500 [240V]|280.00 V|1562.5|200", seen)
        ' Form factor 0.8: Voc = Vdco / sqrt(0.8), Isc = Pdco / Vdco / sqrt(0.8)
        With LastCurve()
            Assert.Equal("Test Inverters: TI-1500 [240V]", .CurveName)
            Assert.Equal(200 / Math.Sqrt(0.8), .Vcurve(0), 6)
            Assert.Equal(1562.5 / 200 / Math.Sqrt(0.8), .Icurve(1023), 6)
        End With
    End Sub
End Class
