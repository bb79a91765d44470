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

    Public Sub InitScope(ByVal Pane As GraphPane)

        Dim myCurve As LineItem
        Dim myCurve2 As LineItem

        Pane.Title.IsVisible = True
        Pane.Title.Text = "Oscilloscope"
        Pane.Title.FontSpec.Size = FormMain.ChartsTitleFontSize
        Pane.Fill.Color = BackColor
        Pane.Border.Color = Color.LightGray
        Pane.IsFontsScaled = False
        Pane.Legend.IsVisible = False
        ' "V" and "I" are the keys WriteWaveform uses to find the traces.
        myCurve = New LineItem("V")
        myCurve2 = New LineItem("I")
        Pane.CurveList.Add(myCurve)
        Pane.CurveList.Add(myCurve2)
        ' Current goes on the right-hand axis so volts and amps scale separately.
        myCurve2.IsY2Axis = True

        myCurve.Color = Color.Cyan
        myCurve.Line.Width = 2
        myCurve.Line.IsAntiAlias = True
        myCurve.Line.IsOptimizedDraw = True
        myCurve.Symbol.IsVisible = False
        myCurve2.Color = Color.Red
        myCurve2.Line.Width = 2
        myCurve2.Line.IsAntiAlias = True
        myCurve2.Line.IsOptimizedDraw = True
        myCurve2.Symbol.IsVisible = False

        Pane.XAxis.MajorGrid.IsVisible = True
        Pane.YAxis.MajorGrid.IsVisible = True
        Pane.XAxis.MajorGrid.Color = Color.White
        Pane.YAxis.MajorGrid.Color = Color.White
        Pane.YAxis.MajorTic.IsOpposite = False
        Pane.YAxis.MinorTic.IsOpposite = False
        Pane.Y2Axis.IsVisible = True
        Pane.Y2Axis.MajorTic.IsOpposite = False
        Pane.Y2Axis.MinorTic.IsOpposite = False

        Pane.YAxis.Scale.FontSpec.FontColor = Color.Blue
        Pane.YAxis.Title.FontSpec.FontColor = Color.Blue
        Pane.YAxis.Scale.FontSpec.Size = FormMain.ChartsFontSize
        Pane.YAxis.Title.FontSpec.Size = FormMain.ChartsFontSize
        Pane.Y2Axis.Scale.FontSpec.FontColor = Color.Red
        Pane.Y2Axis.Title.FontSpec.FontColor = Color.Red
        Pane.Y2Axis.Scale.FontSpec.Size = FormMain.ChartsFontSize
        Pane.Y2Axis.Title.FontSpec.Size = FormMain.ChartsFontSize
        Pane.XAxis.Scale.FontSpec.FontColor = Color.Blue
        Pane.XAxis.Title.FontSpec.FontColor = Color.Blue
        Pane.XAxis.Scale.FontSpec.Size = FormMain.ChartsFontSize
        Pane.XAxis.Title.FontSpec.Size = FormMain.ChartsFontSize

        ' The unit takes a sample every ScopeSampling base periods (1 + lbHor.SelectedIndex).
        Pane.XAxis.Title.Text = "Time (sample periods)"
        Pane.YAxis.Title.Text = "Voltage (V)"
        Pane.Y2Axis.Title.Text = "Current (A)"
        Pane.XAxis.Scale.Min = 0
        lbHor.SelectedIndex = 0

        Pane.Chart.Fill = New Fill(Color.DarkSlateBlue, Color.Black, 45.0F)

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
