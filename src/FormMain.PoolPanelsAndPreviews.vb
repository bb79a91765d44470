' Keeps three parallel lists in step for I-V curves and for irradiance/temperature profiles: the
' data pool, the chart controls in a flow panel and the grid rows. The add methods build a
' ChartControl, prepare its pane with two named line items, load the data, fill the parameter
' labels and then append to all three lists, so one index addresses the same item everywhere. The
' write methods look up series by the names "IV"/"PWR" or "E"/"T", so a pane must pass through its
' Init method before any Write call. The preview method draws on a separate ChartResult and writes
' its labels to the shared ChartResults control.
Imports ZedGraph

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form



    Public Sub AddCurveToFlowPanel(panel As FlowLayoutPanel, crv As oCurve, UpdateExisting As Boolean)

        Dim cc As ChartControl = Nothing
        Dim sTitle As String
        Dim val2 As String
        Dim vMp As Double
        Dim Isc As Double
        Dim Pmp As Double
        Dim iMp As Double
        Dim Voc As Double
        Dim FF As Double
        Dim inc As Integer
        Dim idx As Integer


        ' When updating, cc becomes the panel control at the index of the last pool entry whose
        ' EN_flag is True. At least one such entry is expected, since cc is used below without a
        ' check.
        If UpdateExisting Then
            For idx = 0 To CurvePool.Count - 1
                If CurvePool(idx).EN_flag = True Then
                    cc = IvCurvePanel.Controls(idx)
                End If
            Next
        Else
            cc = New ChartControl
        End If
        ' Long names are cut so the title is exactly MaxChartTitleLength characters. For example,
        ' a limit of 20 keeps the first 17 characters and adds "...".
        If crv.CurveName.Length > MaxChartTitleLength - 3 Then
            sTitle = crv.CurveName.Substring(0, MaxChartTitleLength - 3) + "..."
        Else
            sTitle = crv.CurveName
        End If

        ' This assumes the arrays run from open circuit at index 0 to short circuit at LAST_POINT,
        ' which the axis ranges in WriteIVPCurve also assume.
        Voc = crv.Vcurve(0)
        Isc = crv.Icurve(LAST_POINT)
        Pmp = crv.Pcurve.Max()
        ' IndexOf returns the first index holding the maximum power, and Vmp and Imp are read at
        ' that same index, so the three arrays must be aligned.
        inc = Array.IndexOf(crv.Pcurve, Pmp)
        vMp = crv.Vcurve(inc)
        iMp = crv.Icurve(inc)
        ' The fill factor is taken before any kW scaling, so it stays a pure ratio. For example,
        ' Pmp 80, Voc 20 and Isc 5 give 0.8. A zero Voc or Isc makes the Double division yield
        ' Infinity or NaN rather than throw.
        FF = Pmp / (Voc * Isc)
        ' Power at or above StandardIrradiance is divided by it and tagged kW. Below that it stays
        ' in W.
        If Pmp < StandardIrradiance Then
            val2 = " W "
        Else
            Pmp = Pmp / StandardIrradiance
            val2 = " kW "
        End If
        ' Only new controls are initialised, because an existing pane already holds the IV and PWR
        ' series and initialising it again would add duplicate series.
        If UpdateExisting = False Then
            InitPaneIVPCurve(cc.zdGraph.GraphPane, sTitle)
        End If
        WriteIVPCurve(cc, crv)
        ' The coefficient line is written only when EN_flag is False. Otherwise lbParms2 keeps
        ' whatever text it already had.
        If crv.EN_flag = False Then
            cc.Controls("lbParms2").Text = "ßv: " & crv.Vcoef.ToString("#0.###") & " %/°K   ßp: " & crv.Pcoef.ToString("#0.###") & " %/°K"
        End If
        cc.Controls("lbParms1").Text = "Voc: " & Voc.ToString("G5") & " V Isc: " & Isc.ToString("G5") & " A Vmp: " & vMp.ToString("G5") & " V Imp: " & iMp.ToString("G5") & " A "
        cc.Controls("lbParms0").Text = "Pmp: " & Pmp.ToString("G5") & val2 & "FF: " & FF.ToString("G5")
        ' New items go to the panel, the pool and the grid together. RemoveCurve removes by the
        ' same index from all three, so the order must stay identical.
        If UpdateExisting = False Then
            IvCurvePanel.Controls.Add(cc)
            CurvePool.Add(crv)
            dgCurves.Rows.Add(0, crv.CurveName)
        End If

    End Sub

    ''' <summary>
    ''' Clears all three collections, then renumbers the now-empty panel.
    ''' </summary>
    Public Sub RemoveAllCurves()
        CurvePool.Clear()
        IvCurvePanel.Controls.Clear()
        dgCurves.Rows.Clear()
        UpdateCurveNumbers(IvCurvePanel)
    End Sub

    ''' <summary>
    ''' The index must be valid in all three collections. Unlike RemoveAllCurves, no renumbering is
    ''' done here.
    ''' </summary>
    Public Sub RemoveCurve(index As Integer)
        CurvePool.RemoveAt(index)
        IvCurvePanel.Controls.RemoveAt(index)
        dgCurves.Rows.RemoveAt(index)
    End Sub

    Public Sub AddProfileToFlowPanel(panel As FlowLayoutPanel, profile As oProfile)

        Dim cc As New ChartControl
        InitPaneETprofile(cc.zdGraph.GraphPane, profile.Name)
        WriteETProfile(cc, profile)
        ' Each irradiance sample counts as one second. For example, 3725 samples format as "1h 2m
        ' 5s".
        Dim tempSpan As New TimeSpan(0, 0, 0, profile.E.Length)
        cc.Controls("lbParms0").Text = "Length: " & tempSpan.ToString("%h") & "h " & tempSpan.ToString("%m") & "m " & tempSpan.ToString("%s") & "s"
        ' Max and Min on an empty array throw, so a profile needs at least one E and one T value.
        cc.Controls("lbParms1").Text = "Max E: " & (profile.E.Max).ToString("G4") & " W/m² Min E: " & (profile.E.Min).ToString("G4") & " W/m²"
        cc.Controls("lbParms2").Text = "Max T: " & (profile.T.Max).ToString("G4") & " °C Min T: " & (profile.T.Min).ToString("G4") & " °C"
        ProfilePanel.Controls.Add(cc)
        ProfilePool.Add(profile)
        dgProfiles.Rows.Add(0, profile.Name)

    End Sub

    ''' <summary>
    ''' Besides clearing and renumbering, the dynamic status is reset to 0, which the curve version
    ''' does not do.
    ''' </summary>
    Public Sub RemoveAllProfiles()
        ProfilePool.Clear()
        ProfilePanel.Controls.Clear()
        dgProfiles.Rows.Clear()
        UpdateProfileNumbers(ProfilePanel)
        UpdateDynamicStatus(0)
    End Sub
    ''' <summary>
    ''' The index must be valid in the pool, the panel and the grid alike.
    ''' </summary>
    Public Sub RemoveProfile(index As Integer)
        ProfilePool.RemoveAt(index)
        ProfilePanel.Controls.RemoveAt(index)
        dgProfiles.Rows.RemoveAt(index)
    End Sub

    ''' <summary>
    ''' Creates two empty series labelled "IV" and "PWR", which WriteIVPCurve and WritePreviewCurve
    ''' later look up by those labels, and styles the pane and its three axes.
    ''' </summary>
    Public Sub InitPaneIVPCurve(Pane As GraphPane, Title As String)

        Dim myCurve As ZedGraph.LineItem
        Dim myCurve2 As ZedGraph.LineItem

        ' Set the titles and axis labels
        Pane.Title.IsVisible = True
        Pane.Title.Text = Title
        Pane.Title.FontSpec.Size = ChartsTitleFontSize
        Pane.Fill.Color = BackColor
        Pane.Border.Color = Color.LightGray
        Pane.IsFontsScaled = False
        ' leave the AxisChange() update for after the curve is built
        myCurve = New LineItem("IV")
        myCurve2 = New LineItem("PWR")
        Pane.CurveList.Add(myCurve)
        Pane.CurveList.Add(myCurve2)
        ' The power series is plotted against the right-hand axis, whose range is set separately
        ' from the current axis.
        myCurve2.IsY2Axis = True

        myCurve.Color = Color.Cyan
        myCurve.Line.Width = 2
        myCurve.Line.IsSmooth = True
        ' The very low tension keeps the smoothing close to straight segments between points.
        myCurve.Line.SmoothTension = 0.01F
        myCurve.Line.IsAntiAlias = True
        myCurve.Line.IsOptimizedDraw = True
        ' no symbols on the curve
        myCurve.Symbol.IsVisible = False
        myCurve2.Color = Color.Red
        myCurve2.Line.Width = 2
        myCurve2.Line.IsSmooth = True
        myCurve2.Line.SmoothTension = 0.01F
        myCurve2.Line.IsAntiAlias = True
        myCurve2.Line.IsOptimizedDraw = True
        ' No symbol
        myCurve2.Symbol.IsVisible = False

        ' ----- set the axis

        Pane.XAxis.MajorGrid.IsVisible = True
        Pane.YAxis.MajorGrid.IsVisible = True
        Pane.XAxis.MajorGrid.Color = Color.White
        Pane.YAxis.MajorGrid.Color = Color.White
        Pane.YAxis.MajorTic.IsOpposite = False
        Pane.YAxis.MinorTic.IsOpposite = False
        'lines for right axis
        ' set right axis visible
        Pane.Y2Axis.IsVisible = True
        Pane.Y2Axis.MajorGrid.IsVisible = True
        Pane.Y2Axis.MajorGrid.Color = Color.White
        Pane.Y2Axis.MajorTic.IsOpposite = False
        Pane.Y2Axis.MinorTic.IsOpposite = False

        Pane.YAxis.Scale.FontSpec.FontColor = Color.Blue
        Pane.YAxis.Title.FontSpec.FontColor = Color.Blue
        Pane.YAxis.Scale.FontSpec.Size = ChartsFontSize
        Pane.YAxis.Title.FontSpec.Size = ChartsFontSize


        Pane.Y2Axis.Scale.FontSpec.FontColor = Color.Red
        Pane.Y2Axis.Title.FontSpec.FontColor = Color.Red
        Pane.Y2Axis.Scale.FontSpec.Size = ChartsFontSize
        Pane.Y2Axis.Title.FontSpec.Size = ChartsFontSize

        ' Scale labels of the left axis are drawn inside the chart area.
        Pane.YAxis.Scale.Align = AlignP.Inside
        Pane.XAxis.Scale.FontSpec.FontColor = Color.Blue
        Pane.XAxis.Title.FontSpec.FontColor = Color.Blue
        Pane.XAxis.Scale.FontSpec.Size = ChartsFontSize
        Pane.XAxis.Title.FontSpec.Size = ChartsFontSize

        ' Set the Titles
        Pane.XAxis.Title.Text = "Voltage (V)"
        Pane.YAxis.Title.Text = "Current (A)"
        Pane.Y2Axis.Title.Text = "Power  (W)"

        ' Fill the axis background with a gradient
        Pane.Chart.Fill = New Fill(Color.DarkSlateBlue, Color.Black, 45.0F)

        ' Tell ZedGraph to refigure the
        ' axes since the data have changed
        Pane.AxisChange()

    End Sub

    ''' <summary>
    ''' Mirrors InitPaneIVPCurve for profiles, creating series labelled "E" (left axis) and "T"
    ''' (right axis) for WriteETProfile to fill.
    ''' </summary>
    Public Sub InitPaneETprofile(Pane As GraphPane, Title As String)

        Dim myCurve As ZedGraph.LineItem
        Dim myCurve2 As ZedGraph.LineItem

        ' Set the titles and axis labels
        Pane.Title.IsVisible = True
        Pane.Title.Text = Title
        Pane.Title.FontSpec.Size = ChartsTitleFontSize
        Pane.Fill.Color = BackColor
        Pane.Border.Color = Color.LightGray
        Pane.IsFontsScaled = False

        ' leave the AxisChange() update for after the curve is built
        myCurve = New LineItem("E")
        myCurve2 = New LineItem("T")
        Pane.CurveList.Add(myCurve)
        Pane.CurveList.Add(myCurve2)
        ' The temperature series uses the right-hand axis, which has its own padded range in
        ' WriteETProfile.
        myCurve2.IsY2Axis = True

        myCurve.Color = Color.Yellow
        myCurve.Line.Width = 2
        myCurve.Line.IsSmooth = True
        myCurve.Line.SmoothTension = 0.005F
        myCurve.Line.IsAntiAlias = True
        myCurve.Line.IsOptimizedDraw = True
        ' no symbols on the curve
        myCurve.Symbol.IsVisible = False

        myCurve2.Color = Color.Violet
        myCurve2.Line.Width = 2
        myCurve2.Line.IsSmooth = True
        myCurve2.Line.SmoothTension = 0.005F
        myCurve2.Line.IsAntiAlias = True
        myCurve2.Line.IsOptimizedDraw = True
        ' no symbols
        myCurve2.Symbol.IsVisible = False

        Pane.XAxis.MajorGrid.IsVisible = True
        Pane.YAxis.MajorGrid.IsVisible = True
        Pane.XAxis.MajorGrid.Color = Color.White
        Pane.YAxis.MajorGrid.Color = Color.White
        Pane.YAxis.MajorTic.IsOpposite = False
        Pane.YAxis.MinorTic.IsOpposite = False
        'lines for right axis
        ' set right axis visible
        Pane.Y2Axis.IsVisible = True
        Pane.Y2Axis.MajorGrid.IsVisible = True
        Pane.Y2Axis.MajorGrid.Color = Color.White
        Pane.Y2Axis.MajorTic.IsOpposite = False
        Pane.Y2Axis.MinorTic.IsOpposite = False

        Pane.YAxis.Scale.FontSpec.FontColor = Color.DarkOrange
        Pane.YAxis.Title.FontSpec.FontColor = Color.DarkOrange
        Pane.YAxis.Scale.FontSpec.Size = ChartsFontSize
        Pane.YAxis.Title.FontSpec.Size = ChartsFontSize


        Pane.Y2Axis.Scale.FontSpec.FontColor = Color.DarkViolet
        Pane.Y2Axis.Title.FontSpec.FontColor = Color.DarkViolet
        Pane.Y2Axis.Scale.FontSpec.Size = ChartsFontSize
        Pane.Y2Axis.Title.FontSpec.Size = ChartsFontSize

        Pane.YAxis.Scale.Align = AlignP.Inside
        Pane.XAxis.Scale.FontSpec.FontColor = Color.Blue
        Pane.XAxis.Title.FontSpec.FontColor = Color.Blue
        Pane.XAxis.Scale.FontSpec.Size = ChartsFontSize
        Pane.XAxis.Title.FontSpec.Size = ChartsFontSize

        ' Fill the axis background with a gradient
        Pane.Chart.Fill = New Fill(Color.DarkSlateBlue, Color.Black, 45.0F)

        ' Set the Titles
        Pane.XAxis.Title.Text = "Time (s)"
        Pane.YAxis.Title.Text = "Irradiance (W/m²)"
        Pane.Y2Axis.Title.Text = "Temperature  (°C)"


        ' Tell ZedGraph to refigure the
        ' axes since the data have changed
        Pane.AxisChange()

    End Sub

    ''' <summary>
    ''' Sets fixed axis ranges with 10% headroom above the open-circuit voltage, the short-circuit
    ''' current and the peak power. For example, Voc 20 gives an X maximum of 22.
    ''' </summary>
    Public Sub WriteIVPCurve(graph As ChartControl, curve As oCurve)
        ' graph is the current ChartControl object
        ' curve is the current array of points to be displayed
        ' Get a reference to the GraphPane
        Dim myPane As GraphPane
        myPane = graph.zdGraph.GraphPane
        myPane.XAxis.Scale.Max = curve.Vcurve(0) * 1.1
        ' Each lower bound comes from the opposite end of the array, matching the
        ' open-circuit-first ordering.
        myPane.XAxis.Scale.Min = curve.Vcurve(LAST_POINT)
        myPane.YAxis.Scale.Max = curve.Icurve(LAST_POINT) * 1.1
        myPane.YAxis.Scale.Min = curve.Icurve(0)
        myPane.Y2Axis.Scale.Max = curve.Pcurve.Max * 1.1
        myPane.Y2Axis.Scale.Min = curve.Pcurve.Min
        ' Existing points are cleared before the new point lists are assigned.
        myPane.CurveList("IV").Clear()
        myPane.CurveList("PWR").Clear()
        myPane.CurveList("IV").Points = New PointPairList(curve.Vcurve, curve.Icurve)
        myPane.CurveList("PWR").Points = New PointPairList(curve.Vcurve, curve.Pcurve)
        ' Tell ZedGraph to refigure the axes
        ' because the data has changed
        myPane.AxisChange()
        ' Repaints the control so the new data shows at once.
        graph.Refresh()

    End Sub

    ''' <summary>
    ''' Draws a curve's Trans arrays on a result chart and fills the ChartResults labels with its
    ''' key parameters.
    ''' </summary>
    Public Sub WritePreviewCurve(graph As ChartResult, curve As oCurve, ArrayName As String)
        ' graph is the current ChartControl object
        ' curve is the current array to be displayed

        Dim vMp As Double
        Dim Isc As Double
        Dim Pmp As Double
        Dim iMp As Double
        Dim Voc As Double
        Dim FF As Double
        Dim inc As Integer
        Dim val2 As String

        ' Get a reference to the GraphPane
        Dim myPane As GraphPane
        myPane = graph.zdGraph.GraphPane
        ' Any user zoom is undone first, so the fixed ranges set below take effect.
        graph.zdGraph.ZoomOutAll(graph.zdGraph.GraphPane)
        Voc = curve.VcurveTrans(0)
        Isc = curve.IcurveTrans(LAST_POINT)
        Pmp = curve.PcurveTrans.Max

        ' The fallbacks keep the axis ranges non-empty. An all-zero curve gets axes of 0 to 11 V,
        ' 0 to 11 A and 0 to 110 W.
        If Voc = 0 Then Voc = 10
        If Isc = 0 Then Isc = 10
        If Pmp = 0 Then Pmp = 100

        ' Set the Titles
        myPane.Title.Text = ArrayName
        myPane.XAxis.Scale.Max = Voc * 1.1
        myPane.XAxis.Scale.Min = 0
        myPane.YAxis.Scale.Max = Isc * 1.1
        myPane.YAxis.Scale.Min = 0
        myPane.Y2Axis.Scale.Max = Pmp * 1.1
        myPane.Y2Axis.Scale.Min = 0

        myPane.CurveList("IV").Points = New PointPairList(curve.VcurveTrans, curve.IcurveTrans)
        myPane.CurveList("PWR").Points = New PointPairList(curve.VcurveTrans, curve.PcurveTrans)


        myPane.AxisChange()
        graph.zdGraph.Refresh()
        ' The values are read again from the arrays because the fallbacks above may have replaced
        ' them. This way the labels show the real figures.
        Voc = curve.VcurveTrans(0)
        Isc = curve.IcurveTrans(LAST_POINT)
        Pmp = curve.PcurveTrans.Max
        inc = Array.IndexOf(curve.PcurveTrans, Pmp)
        vMp = curve.VcurveTrans(inc)
        iMp = curve.IcurveTrans(inc)
        FF = Pmp / (Voc * Isc)
        If Pmp < StandardIrradiance Then
            val2 = " W "
        Else
            Pmp = Pmp / StandardIrradiance
            val2 = " kW "
        End If

        ' In VB, comparing a String with Nothing is also True for an empty string, so both cases
        ' blank the labels.
        If ArrayName = Nothing Then
            ChartResults.Controls("lbParms0").Text = Nothing
            ChartResults.Controls("lbParms1").Text = Nothing
        Else
            ChartResults.Controls("lbParms0").Text = "Pmp: " & Pmp.ToString("G5") & val2 & "FF: " & FF.ToString("G5")
            ChartResults.Controls("lbParms1").Text = "Voc: " & Voc.ToString("G5") & " V Isc: " & Isc.ToString("G5") & " A Vmp: " & vMp.ToString("G5") & " V Imp: " & iMp.ToString("G5") & " A "
        End If
    End Sub

    ''' <summary>
    ''' Sets the time axis from 0 to the sample count and pads the vertical ranges: 5% for
    ''' irradiance and 20% for temperature.
    ''' </summary>
    Public Sub WriteETProfile(graph As ChartControl, profile As oProfile)
        ' graph is the current ChartControl object
        ' profile is the current profile to be displayed

        ' Get a reference to the GraphPane
        Dim myPane As GraphPane
        myPane = graph.zdGraph.GraphPane
        Dim TMax As Double = profile.T.Max
        Dim TMin As Double = profile.T.Min
        Dim EMax As Double = profile.E.Max
        Dim EMin As Double = profile.E.Min
        ' In a single-line If, both colon-separated statements are conditional. A flat temperature
        ' of 25 becomes 24 to 26, giving a right axis of 23.6 to 26.4.
        If TMax - TMin < 1 Then TMax += 1 : TMin -= 1
        If EMax - EMin < 1 Then EMax += 1 : EMin -= 1

        myPane.XAxis.Scale.Max = profile.Time.Count
        myPane.XAxis.Scale.Min = 0
        myPane.YAxis.Scale.Max = EMax + (EMax - EMin) * 0.05
        myPane.YAxis.Scale.Min = EMin - (EMax - EMin) * 0.05
        myPane.Y2Axis.Scale.Max = TMax + (TMax - TMin) * 0.2
        myPane.Y2Axis.Scale.Min = TMin - (TMax - TMin) * 0.2


        ' Both series share the Time array as X, so E and T must match its length.
        myPane.CurveList("E").Points = New PointPairList(profile.Time, profile.E)
        myPane.CurveList("T").Points = New PointPairList(profile.Time, profile.T)
        myPane.AxisChange()

    End Sub


End Class
