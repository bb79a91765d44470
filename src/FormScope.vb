Imports ZedGraph

Public Class FormScope

    ' Mean of the last voltage samples; FormMain sends it back to the unit as ScopeTrigger.
    Public meanv As Double

    ''' <summary>
    ''' InitScope runs once at the start, so a window shown with Show is hidden on close rather than
    ''' disposed with its traces.
    ''' </summary>
    Private Sub FormScope_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing And Not Modal Then
            e.Cancel = True
            Hide()
        End If
    End Sub

    ''' <summary>
    ''' The pane of the I-V chart, with voltage and current traces keyed "V" and "I" (the keys
    ''' WriteWaveform uses) and a time axis.
    ''' </summary>
    Public Sub InitScope(ByVal Pane As GraphPane)
        FormMain.InitPaneIVPCurve(Pane, "Oscilloscope")
        Pane.Legend.IsVisible = False
        Pane.CurveList(0).Label.Text = "V"
        Pane.CurveList(1).Label.Text = "I"

        ' The unit takes a sample every ScopeSampling base periods (1 + lbHor.SelectedIndex).
        Pane.XAxis.Title.Text = "Time (sample periods)"
        Pane.YAxis.Title.Text = "Voltage (V)"
        Pane.Y2Axis.Title.Text = "Current (A)"
        Pane.XAxis.Scale.Min = 0
        lbHor.SelectedIndex = 0
        Pane.AxisChange()
    End Sub

    ''' <summary>
    ''' Draws the scope samples on a time axis of sample periods: sample k lies at k times the
    ''' ScopeSampling chosen in lbHor. Vout is not drawn.
    ''' </summary>
    Public Sub WriteWaveform(ByVal v() As Double, ByVal i() As Double, ByVal Vout As Single)
        Dim myPane As GraphPane = zdGraph.GraphPane
        Dim t(v.Length - 1) As Double
        Dim k As Integer

        For k = 0 To v.Length - 1
            t(k) = k * (1 + lbHor.SelectedIndex)
        Next
        myPane.XAxis.Scale.Max = v.Length * (1 + lbHor.SelectedIndex)
        myPane.CurveList("V").Points = New PointPairList(t, v)
        myPane.CurveList("I").Points = New PointPairList(t, i)
        meanv = v.Average()
        myPane.AxisChange()
        zdGraph.Refresh()
    End Sub
End Class
