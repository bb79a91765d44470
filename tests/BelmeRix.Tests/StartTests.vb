''' <summary>
''' Checks that the shared demo program starts in simulation mode with three channels (two ETS, then
''' one DCS) and a TileControlZero heading the channels panel.
''' </summary>
<Collection("Program")>
Public Class StartTests
    Private ReadOnly P As DemoProgram

    ''' <summary>
    ''' xUnit passes the "Program" collection's one DemoProgram, so this test sees the same running
    ''' program as the other tests.
    ''' </summary>
    Public Sub New(ByVal program As DemoProgram)
        P = program
    End Sub

    <Fact>
    Public Sub DemoStartLoadsTheSimulatedChannelsAndTheirTiles()
        P.Run(Sub()
                  Assert.True(P.Main.SimulationMode)
                  Assert.Contains("DEMO MODE", P.Main.Text)
                  Assert.Equal(3, P.Main.ChannelsPool.Count)
                  Dim models = P.Main.ChannelsPool.Cast(Of BelmeRix.BelmeRixLink).Select(Function(c) c.Model).ToArray
                  ' Arrays are compared element by element, so the DCS channel must be the third
                  ' pool entry.
                  Assert.Equal({BelmeRix.BelmeRixLink.Models.ETS, BelmeRix.BelmeRixLink.Models.ETS, BelmeRix.BelmeRixLink.Models.DCS}, models)
                  Assert.IsType(Of BelmeRix.TileControlZero)(P.Main.ChannelsPanel.Controls(0))
                  Assert.Equal(4, P.Main.ChannelsPanel.Controls.Count)
                  Assert.Equal(600, CType(P.Main.ChannelsPool(0), BelmeRix.BelmeRixLink).MaxVoc)
              End Sub)
    End Sub
End Class
