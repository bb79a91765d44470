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
End Class
