Imports ZedGraph

Public Class ScopeTests
    ''' <summary>
    ''' As FormMain does: InitScope at the start, then each tick WriteWaveform with the channel's
    ''' samples and meanv back as the trigger level. Horizontal scale x3 puts sample k at 3k.
    ''' </summary>
    <Fact>
    Public Sub WaveformDrawsTracesOnScaledTimeAxisAndMeanIsTrigger()
        Dim scope As New BelmeRix.FormScope
        Dim graph = scope.Controls.OfType(Of ZedGraphControl)().Single()
        Dim hor = scope.Controls.OfType(Of ListBox)().Single()
        scope.InitScope(graph.GraphPane)
        Assert.Equal(0, hor.SelectedIndex)
        hor.SelectedIndex = 2

        Dim v(BelmeRix.BelmeRixLink.ScopeSamples - 1) As Double
        Dim i(BelmeRix.BelmeRixLink.ScopeSamples - 1) As Double
        For k = 0 To v.Length - 1
            v(k) = 10 + (k Mod 2) * 4
            i(k) = k / 100
        Next
        scope.WriteWaveform(v, i, 12)

        Dim vt = graph.GraphPane.CurveList("V")
        Dim it = graph.GraphPane.CurveList("I")
        Assert.Equal(200, vt.Points.Count)
        Assert.Equal(3 * 199, vt.Points(199).X)
        Assert.Equal(14, vt.Points(199).Y)
        Assert.Equal(1.99, it.Points(199).Y, 9)
        Assert.True(it.IsY2Axis)
        Assert.Equal(600, graph.GraphPane.XAxis.Scale.Max)
        Assert.Equal(12, scope.meanv)
    End Sub
End Class
