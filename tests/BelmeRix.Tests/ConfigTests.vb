''' <summary>
''' The configuration table the start reads: a fresh FormMain in demo mode on a table of its own.
''' </summary>
<Collection("Program")>
Public Class ConfigTests
    Private ReadOnly P As DemoProgram

    Public Sub New(ByVal program As DemoProgram)
        P = program
    End Sub

    <Fact>
    Public Sub MissingTableAsksForANewOneAndMalformedTableLeavesNoChannel()
        P.Run(Sub()
                  Dim demo As New BelmeRix.FormMain With {.SimulationMode = True, .DefaultConfig = "Config test channels.txt"}
                  File.Delete(demo.DefaultConfigDir & demo.DefaultConfig)
                  Assert.Equal(2, demo.LoadSystemConfig())
                  ' The second line is short: the whole pool is dropped.
                  File.WriteAllLines(demo.DefaultConfigDir & demo.DefaultConfig, {
                      "1" & vbTab & "127.0.0.1" & vbTab & "00-50-C2-00-00-01" & vbTab & "PVSIM32 M003   V2.00" & vbTab & "S1" & vbTab & "600" & vbTab & "10.00",
                      "2" & vbTab & "127.0.0.2" & vbTab & "00-50-C2-00-00-02"})
                  Assert.Equal(5, demo.LoadSystemConfig())
                  Assert.Empty(demo.ChannelsPool)
              End Sub)
    End Sub

    <Fact>
    Public Sub MissingOrShortSettingsFallBackToDefaults()
        P.Run(Sub()
                  Dim demo As New BelmeRix.FormMain With {.SimulationMode = True, .DefaultConfig = "Simulated system channels.txt", .DefaultSettings = "Config test settings.txt"}
                  Dim grid = BelmeRix.My.MyProject.Forms.FormSettings.dgSettings
                  Assert.Equal(0, demo.LoadSystemConfig())
                  Dim ch1 = CType(demo.ChannelsPool(0), BelmeRix.BelmeRixLink)
                  Try
                      File.Delete(demo.DefaultConfigDir & demo.DefaultSettings)
                      Assert.Equal(2, demo.LoadSystemSettings())
                      Assert.Equal(0.5 * ch1.MaxOvp, ch1.SetOvervoltage, 3)
                      ' A line of fewer than 15 fields rejects the whole file.
                      File.WriteAllLines(demo.DefaultConfigDir & demo.DefaultSettings, {"4" & vbTab & "0.3" & vbTab & "0.02"})
                      ch1.SetOvervoltage = 1
                      Assert.Equal(2, demo.LoadSystemSettings())
                      Assert.Equal(0.5 * ch1.MaxOvp, ch1.SetOvervoltage, 3)
                  Finally
                      ' The settings window is shared: give it back the running program's rows.
                      grid.Rows.Clear()
                      P.Main.LoadSystemSettings()
                  End Try
              End Sub)
    End Sub
End Class
