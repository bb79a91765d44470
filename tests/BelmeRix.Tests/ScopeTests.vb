Imports System.Threading

<Collection("Program")>
Public Class ScopeTests
    Private ReadOnly P As DemoProgram

    Public Sub New(ByVal program As DemoProgram)
        P = program
    End Sub

    ''' <summary>
    ''' The scope window shown over the running demo program: each GUI tick hands it the selected
    ''' channel's samples, the time axis follows lbHor (x3 puts sample k at 3k), the channel gets
    ''' ScopeSampling 3 and meanv as its trigger. Closing a shown scope only hides it.
    ''' </summary>
    <Fact>
    Public Sub ScopeDrawsTheChannelSamplesAndSendsTheMeanBack()
        Dim scope As BelmeRix.FormScope = Nothing
        Dim link As BelmeRix.BelmeRixLink = Nothing
        P.Run(Sub()
                  scope = BelmeRix.My.MyProject.Forms.FormScope
                  link = P.Main.ChannelsPool(P.Main.CurrentChannel - 1)
                  For k = 0 To BelmeRix.BelmeRixLink.ScopeSamples - 1
                      link.ScopeV(k) = 10 + (k Mod 2) * 4
                      link.ScopeI(k) = k / 100
                  Next
                  Assert.Equal(0, scope.lbHor.SelectedIndex)
                  scope.lbHor.SelectedIndex = 2
                  scope.Show()
              End Sub)
        Thread.Sleep(2000)
        P.Run(Sub()
                  Dim v = scope.zdGraph.GraphPane.CurveList("V")
                  Dim i = scope.zdGraph.GraphPane.CurveList("I")
                  Assert.Equal(200, v.Points.Count)
                  Assert.Equal(3 * 199, v.Points(199).X)
                  Assert.Equal(14, v.Points(199).Y)
                  Assert.Equal(1.99, i.Points(199).Y, 9)
                  Assert.Equal(600, scope.zdGraph.GraphPane.XAxis.Scale.Max)
                  Assert.Equal(3, link.ScopeSampling)
                  Assert.Equal(12, scope.meanv)
                  Assert.Equal(12, link.ScopeTrigger)
                  scope.Close()
                  Assert.False(scope.Visible)
                  Assert.False(scope.IsDisposed)
              End Sub)
    End Sub
End Class
