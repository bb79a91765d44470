Imports BelmeRix

''' <summary>
''' Import from SAM libraries (FormLoadSamDb) in the running demo program: both readers of
''' FormMain on the libraries in data/, modules becoming curves that run on a channel, an inverter
''' filling FormInverterSetup, which sets the OVP of two channels and runs its curve on them.
''' </summary>
<Collection("Program")>
Public Class SamDbTests
    Private ReadOnly P As DemoProgram
    Private Shared ReadOnly Data As String = Path.Combine(Path.GetDirectoryName(GetType(SamDbTests).Assembly.Location), "..", "..", "..", "data")

    Public Sub New(ByVal program As DemoProgram)
        P = program
    End Sub

    ' The library form as the menus show it (a closed form is made anew), holding the given file.
    Private Shared Function Library(ByVal file As String, ByVal kind As Integer) As FormLoadSamDb
        Dim f = BelmeRix.My.MyProject.Forms.FormLoadSamDb
        f.LoadLibrary(Path.Combine(Data, file), kind)
        Return f
    End Function

    ' Each grid row as "name|value|..." with the values read as numbers.
    Private Shared Function Entries(ByVal f As FormLoadSamDb) As String()
        Return f.dgSamDb.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value) & "|" & String.Join("|", Enumerable.Range(1, 6).Select(Function(i) CDbl(r.Cells(i).Value)))).ToArray
    End Function

    <Fact>
    Public Sub BothFormsOfEachLibraryGiveTheSameEntries()
        P.Run(Sub()
                  Dim libs = {"sandia-modules", "cec-modules", "cec-inverters"}
                  For kind = 0 To 2
                      Dim text = Entries(Library(libs(kind) & ".txt", kind))
                      Assert.Equal(2, text.Length)
                      Assert.Equal(text, Entries(Library(libs(kind) & ".csv", kind)))
                  Next
                  ' CEC inverters: Paco, Pdco, Vdco, Vdcmax, Mppt_low, Mppt_high
                  Assert.Equal("Test Inverters: TI-3000 [240V]|3000|3125|250|290|150|270", Entries(BelmeRix.My.MyProject.Forms.FormLoadSamDb)(1))
              End Sub)
    End Sub

    <Fact>
    Public Sub TextLibraryWithMalformedLineIsRefused()
        P.Run(Sub()
                  Dim f = BelmeRix.My.MyProject.Forms.FormLoadSamDb
                  Assert.Equal(0, f.LoadLibrary(Path.Combine(Data, "sandia-modules-malformed.txt"), 0))
                  Assert.Equal(0, f.dgSamDb.Rows.Count)
              End Sub)
    End Sub

    <Fact>
    Public Sub ModulesBecomeCurvesThatRunOnAChannel()
        P.Run(Sub()
                  Library("sandia-modules.csv", 0).ImportEntry(0)
                  Library("cec-modules.txt", 1).ImportEntry(1)
                  Dim n = P.Main.CurvePool.Count
                  Dim sandia As FormMain.oCurve = P.Main.CurvePool(n - 2)
                  Dim cec As FormMain.oCurve = P.Main.CurvePool(n - 1)
                  Assert.Equal("Test Modules TS-240 [2012]", sandia.CurveName)
                  Assert.Equal(37.4, sandia.Vcurve(0), 6)
                  Assert.Equal(8.62, sandia.Icurve(1023), 6)
                  Assert.Equal(-0.128 / 37.4 * 100, sandia.Vcoef, 9)
                  Assert.Equal(-0.138 / 30.1 * 100, sandia.Pcoef, 9)
                  Assert.Equal("Test Solar TC-250P", cec.CurveName)
                  Assert.Equal(-0.1241 / 37.6 * 100, cec.Vcoef, 9)
                  Assert.Equal(-0.44, cec.Pcoef, 9)
                  P.Main.ExecuteCurve(n, 3, True)
                  Dim ch3 As BelmeRixLink = P.Main.ChannelsPool(2)
                  Assert.Equal("Test Solar TC-250P", ch3.CurveName)
                  Assert.Equal(cec.Vcurve(0), ch3.Vcurve(0), 6)
              End Sub)
    End Sub

    <Fact>
    Public Sub InverterSetupSetsOvpAndRunsItsCurveOnTwoChannels()
        P.Run(Sub()
                  Dim setup = BelmeRix.My.MyProject.Forms.FormInverterSetup
                  Dim seen As String = Nothing
                  ' Posted now, run by the setup dialog's modal loop once it shows; Set OVP then shows
                  ' the settings dialog, closed the same way.
                  P.Main.BeginInvoke(Sub()
                                         seen = setup.lbName.Text & "|" & setup.lbSetOvp.Text & "|" & setup.NomPower & "|" & setup.NomVolts
                                         CType(setup.fpLogChannels.Controls(0), CheckBox).Checked = True
                                         CType(setup.fpLogChannels.Controls(1), CheckBox).Checked = True
                                         P.Main.BeginInvoke(Sub() BelmeRix.My.MyProject.Forms.FormSettings.Close())
                                         setup.btSetOvp.PerformClick()
                                         setup.btCreateCurve.PerformClick()
                                         setup.btExecuteCurve.PerformClick()
                                         setup.Close()
                                     End Sub)
                  Library("cec-inverters.csv", 2).ImportEntry(0)
                  Assert.Equal("Test Inverters: TI-1500 [240V]|280.00 V|1562.5|200", seen)
                  For ch = 0 To 1
                      Dim link As BelmeRixLink = P.Main.ChannelsPool(ch)
                      Assert.Equal(280.0F, link.SetOvervoltage)
                      Assert.Equal(280.0, CDbl(BelmeRix.My.MyProject.Forms.FormSettings.dgSettings.Rows(ch).Cells("OVP").Value))
                      Assert.Equal("Test Inverters: TI-1500 [240V]", link.CurveName)
                      ' Form factor 0.8: Voc = Vdco / sqrt(0.8)
                      Assert.Equal(200 / Math.Sqrt(0.8), link.Vcurve(0), 4)
                  Next
                  Assert.NotEqual("Test Inverters: TI-1500 [240V]", CType(P.Main.ChannelsPool(2), BelmeRixLink).CurveName)
              End Sub)
    End Sub
End Class
