' Sets up the live ZedGraph panes for the IV/power curve, the irradiance/temperature profile and
' the MPPT percentage bar, and handles their double-click, hover and zoom events using the current
' channel's BelmeRixLink from ChannelsPool. Two loaders fill a DataGridView from a parameter file,
' one line-based and one comma-separated. The Load handler runs startup in a fixed order:
' delegates, the SCPI parser thread, charts and directories, a network check, configuration and
' settings, per-channel arrays sized from ChannelsPool, then the hardware thread. FormClosing
' stops both threads by clearing their enable flags and joining them. Menu handlers add curve
' files to IvCurvePanel and remove curves from it.
Imports System.ComponentModel
Imports System.Threading
Imports System.IO
Imports ZedGraph
Imports System.Math

Partial Public Class FormMain
    Inherits Form

    'RT curve windows

    Public Sub InitRealTimeGraphics()

        ' The lookups below fetch curves by their label, so they rely on InitPaneIVPCurve having
        ' added curves labelled IV and PWR; a missing label leaves the field without a curve.
        InitPaneIVPCurve(ChartResults.zdGraph.GraphPane, "")

        'Setup RT charts
        InitPaneIVPCurve(Me.RtChartIV.GraphPane, "Photovoltaic curve") 'Init IV and PWR curve windows
        ' RDBK is created here rather than in InitPaneIVPCurve, so only the real-time IV pane
        ' carries it, not the results chart initialised just above.
        Me.RDBKcurve = New LineItem("RDBK")
        Me.RtChartIV.GraphPane.CurveList.Add(Me.RDBKcurve)
        Me.IVcurve = Me.RtChartIV.GraphPane.CurveList("IV")
        Me.VPcurve = Me.RtChartIV.GraphPane.CurveList("PWR")
        Me.RDBKcurve.Color = Color.Yellow
        Me.RDBKcurve.Line.Width = 5.0F
        Me.RDBKcurve.Line.IsSmooth = True
        Me.RDBKcurve.Line.SmoothTension = 1.0F
        Me.RDBKcurve.Line.IsAntiAlias = True
        Me.RDBKcurve.Line.IsOptimizedDraw = True
        Me.RDBKcurve.Symbol = New Symbol(SymbolType.Square, Color.Yellow)
        Me.RDBKcurve.Symbol.Size = 5
        Me.RDBKcurve.Symbol.IsVisible = True
        ' AxisChange recomputes the axis ranges after the curve list has grown.
        Me.RtChartIV.GraphPane.AxisChange()
        Me.RtChartIV.IsShowContextMenu = False 'Remove contextual menus from charts

        InitPaneETprofile(Me.RtChartET.GraphPane, "Irradiance profile") 'Init E and T curve windows
        ' As with IV and PWR, these fetches depend on InitPaneETprofile having added curves
        ' labelled E and T.
        Me.ETcurve = Me.RtChartET.GraphPane.CurveList("E")
        Me.TTcurve = Me.RtChartET.GraphPane.CurveList("T")
        ' Vertical pan and zoom are off, so only the time axis can change; RtChartET_ZoomEvent
        ' accordingly checks only the X extent.
        Me.RtChartET.IsEnableVPan = False
        Me.RtChartET.IsEnableVZoom = False
        ' MRK holds the vertical line drawn by ShowTimeMarker; its label is hidden so the legend
        ' does not list it.
        Me.MarkerCurve = New LineItem("MRK")
        Me.RtChartET.GraphPane.CurveList.Add(Me.MarkerCurve)
        Me.MarkerCurve.Color = Color.Lime
        Me.MarkerCurve.Line.Width = 3.0F
        Me.MarkerCurve.Line.IsAntiAlias = True
        Me.MarkerCurve.Line.IsOptimizedDraw = True
        Me.MarkerCurve.Symbol.IsVisible = False
        Me.MarkerCurve.Label.IsVisible = False
        Me.RtChartET.IsShowContextMenu = False 'Remove contextual menus from charts

        InitMppBar(Me.RtChartMpp.GraphPane, "MPPT%")

        'Init Scope screen
        FormScope.InitScope(FormScope.zdGraph.GraphPane)

    End Sub

    ''' <summary>
    ''' Builds a pane holding one bar, MPPbar, with the X axis hidden and the Y axis pinned to
    ''' 95–100, so bar values below 95 fall outside the shown range.
    ''' </summary>
    Public Sub InitMppBar(Pane As GraphPane, Title As String)

        Pane.Legend.IsVisible = False

        Pane.Title.IsVisible = True 'Set title of curve graph
        Pane.Title.Text = Title
        Pane.Title.FontSpec.Size = ChartsTitleFontSize

        Pane.Fill.Color = Me.BackColor 'background color of the pane (the part containing graphic elements, scale, title, labels)
        Pane.Border.Color = Color.LightGray
        Pane.IsFontsScaled = False 'fonts size will not change when enlarging the plot

        ' MPPbar is replaced on every call, so calling this twice on one pane leaves two bars in
        ' its CurveList.
        MPPbar = New BarItem("MPP%")
        Pane.CurveList.Add(MPPbar)
        MPPbar.Color = Color.Green

        'Set X axis charasteristics
        Pane.XAxis.IsVisible = False

        'Set Y axis characteristics
        Pane.YAxis.Scale.FontSpec.FontColor = Color.Black
        Pane.YAxis.Title.FontSpec.FontColor = Color.Black
        Pane.YAxis.Scale.FontSpec.Size = ChartsFontSize 'Set the font size of Y axis scale values
        Pane.YAxis.Title.IsVisible = False
        Pane.YAxis.Scale.Align = AlignP.Inside

        Pane.Chart.Fill = New Fill(Color.DarkSlateBlue, Color.Black, 45.0F) 'Set the graphic background to a gradient between 2 colors

        ' Assigning Min and Max switches off their automatic scaling, so the AxisChange below
        ' keeps the Y range at 95 to 100.
        Pane.YAxis.Scale.Min = 95
        Pane.YAxis.Scale.Max = 100

        Pane.AxisChange() 'set the ranges of X and Y axis automatically

    End Sub

    ''' <summary>
    ''' CurrentChannel is 1-based while ChannelsPool is 0-based, hence the -1; with the cross cursor
    ''' nothing happens, otherwise the chart is rescaled to the current channel's curve.
    ''' </summary>
    Private Sub RtChartIV_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RtChartIV.DoubleClick
        If Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Cross Then
        Else
            Dim tsl As BelmeRixLink
            tsl = ChannelsPool(CurrentChannel - 1)
            ScaleIVPCurveRealTime(tsl)
            RtChartIV.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Acts only when the channel has a profile; ProfileId is 1-based into ProfilePool and 0 means
    ''' none. Over the plot area on a non-dynamic channel it moves the time offset to the clicked X;
    ''' elsewhere it rescales to the profile.
    ''' </summary>
    Private Sub RtChartET_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RtChartET.DoubleClick
        Dim tsl As BelmeRixLink
        tsl = ChannelsPool(CurrentChannel - 1) 'Load tsl from current channel
        If tsl.ProfileId Then
            Dim tsp As oProfile
            tsp = ProfilePool(tsl.ProfileId - 1)
            ' The chart shows the cross over its plot area (under Mono Cursor.Current only holds a
            ' cursor that code set, never the one a control shows).
            If RtChartET.Cursor = System.Windows.Forms.Cursors.Cross Then
                If tsl.Dynamic = False Then
                    Dim x, y As Double
                    Dim p As PointF
                    ' ReverseTransform takes the chart's own coordinates, not the screen's.
                    p = RtChartET.PointToClient(MousePosition)
                    RtChartET.GraphPane.ReverseTransform(p, x, y)
                    ' Clamps the clicked X to a valid sample index: with 100 points in E, a click
                    ' at 130 gives 99 and one at -4 gives 0.
                    If x < 0 Then x = 0
                    If x > tsp.E.Length - 1 Then x = tsp.E.Length - 1
                    ' dgDynamic rows are indexed by the 1-based channel number; column 3 shows the
                    ' offset and column 2 the time written by UpdateTimerDisplay.
                    SetGroupOffset(CurrentChannel - 1, x)
                    dgDynamic.Rows(CurrentChannel).Cells(3).Value = tsl.Offset
                    UpdateTimerDisplay(CurrentChannel)
                    ' CInt rounds to the nearest whole sample, halves to even: 12.5 gives 12 and
                    ' 13.5 gives 14.
                    ShowTimeMarker(CInt(x))
                    RtChartET.Refresh()
                End If
            Else
                ScaleETprofileRealTime(tsp)
                RtChartET.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' MouseHover fires only once the pointer has rested over the chart, so SuspendIVP becomes True
    ''' after a pause and MouseLeave clears it.
    ''' </summary>
    Private Sub RtChartIV_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RtChartIV.MouseHover
        SuspendIVP = True
    End Sub

    Private Sub RtChartIV_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RtChartIV.MouseLeave
        SuspendIVP = False
    End Sub

    ''' <summary>
    ''' Same pairing as for RtChartIV, using SuspendET.
    ''' </summary>
    Private Sub RtChartET_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles RtChartET.MouseHover
        SuspendET = True
    End Sub

    Private Sub RtChartET_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RtChartET.MouseLeave
        SuspendET = False
    End Sub

    ''' <summary>
    ''' Compares the visible spans with the full curve: X span against the first VcurveTrans point
    ''' and Y span against the IcurveTrans point at LAST_POINT. If either ratio is below 0.2 one
    ''' zoom step is undone; a 50 V reference with an 8 V wide view gives 0.16 and zooms out. A zero
    ''' reference yields Infinity or NaN, neither below 0.2, so no zoom-out.
    ''' </summary>
    Private Sub RtChartIV_ZoomEvent(ByVal sender As ZedGraph.ZedGraphControl, ByVal oldState As ZedGraph.ZoomState, ByVal newState As ZedGraph.ZoomState) Handles RtChartIV.ZoomEvent
        Dim xExtent, yExtent, xyRatio, minXyRatio As Double
        xExtent = RtChartIV.GraphPane.XAxis.Scale.Max - RtChartIV.GraphPane.XAxis.Scale.Min
        yExtent = RtChartIV.GraphPane.YAxis.Scale.Max - RtChartIV.GraphPane.YAxis.Scale.Min
        Dim tsl As BelmeRixLink
        tsl = ChannelsPool(CurrentChannel - 1) 'Load tsl from current channel
        minXyRatio = xExtent / tsl.VcurveTrans(0)
        yExtent = yExtent / tsl.IcurveTrans(LAST_POINT)
        xyRatio = minXyRatio
        If (xyRatio < 0.2) Or (yExtent < 0.2) Then
            RtChartIV.ZoomOut(RtChartIV.GraphPane)
        End If
    End Sub

    ''' <summary>
    ''' Channels without a profile keep any zoom. Otherwise the visible time span must stay at least
    ''' 5% of the profile length: with 400 samples in T, a span under 20 is undone.
    ''' </summary>
    Private Sub RtChartET_ZoomEvent(ByVal sender As ZedGraph.ZedGraphControl, ByVal oldState As ZedGraph.ZoomState, ByVal newState As ZedGraph.ZoomState) Handles RtChartET.ZoomEvent
        Dim xExtent, minXExtent As Double
        xExtent = RtChartET.GraphPane.XAxis.Scale.Max - RtChartET.GraphPane.XAxis.Scale.Min
        Dim tsl As BelmeRixLink
        tsl = ChannelsPool(CurrentChannel - 1) 'Load tsl from current channel
        If tsl.ProfileId = 0 Then Exit Sub
        Dim tsp As oProfile
        tsp = ProfilePool(tsl.ProfileId - 1)
        minXExtent = xExtent / tsp.T.Length
        If minXExtent < 0.05 Then RtChartET.ZoomOut(RtChartET.GraphPane)
    End Sub

    'Show time marker
    Public Sub ShowTimeMarker(ByVal x As Double)
        ' Clearing first keeps a single marker; the two points form a vertical line at x running
        ' from -100 to 2000 on the Y axis.
        MarkerCurve.Clear()
        MarkerCurve.AddPoint(x, -100)
        MarkerCurve.AddPoint(x, 2000)
        RtChartET.Refresh()
    End Sub

    'Convert time expressed in timer ticks and display it on cell
    Public Sub UpdateTimerDisplay(ByVal chan As Integer)
        Dim tsl As BelmeRixLink
        ' chan is 1-based; "/" is floating division, so a Time of 605 with CurveTicks 10 shows
        ' 60.5.
        tsl = ChannelsPool(chan - 1)
        dgDynamic.Rows(chan).Cells(2).Value = tsl.Time / CurveTicks
    End Sub

    'Populate a datagridview with (profile) data from SAM database text file
    Function LoadSamDb(ByVal filename As String, dg As DataGridView, P1inx As Byte, P2inx As Byte, P3inx As Byte, P4inx As Byte, P5inx As Byte, P6inx As Byte) As Integer

        ' Reads the file as records: an "entry" line starts one and sets the name, lines starting
        ' with a digit and holding "index: ... = value" fill the value whose requested index
        ' matches, and a "!" line closes it by adding a row. Values are not reset between records,
        ' so a field missing from one record repeats the previous record's value.
        Dim line As String
        Dim parms As Integer = 0
        Dim f() As String
        Dim pp() As String
        Dim name As String = Nothing

        Dim name_value As Double
        Dim p1_value As Double
        Dim p2_value As Double
        Dim p3_value As Double
        Dim p4_value As Double
        Dim p5_value As Double


        Dim sr As StreamReader = Nothing
        Try
            sr = File.OpenText(filename)
            Do While Not sr.EndOfStream
                line = sr.ReadLine()
                ' Mid is 1-based and position 7 skips "entry" plus one separator, so "entry Alpha"
                ' yields "Alpha".
                If Microsoft.VisualBasic.Left(line, 5) = "entry" Then
                    name = Mid(line, 7)
                End If
                If Microsoft.VisualBasic.Left(line, 1) = "!" Then
                    ' VB compares a String with Nothing as with "", so an entry line with no name
                    ' text is never added as a row.
                    If name <> Nothing Then
                        dg.Rows.Add(name, name_value, p1_value, p2_value, p3_value, p4_value, p5_value)
                        name = Nothing
                        parms += 1
                    End If
                Else
                    If IsNumeric(Microsoft.VisualBasic.Left(line, 1)) Then
                        pp = Split(line, ":")
                        ' The value is the text after the first "="; a matched line without "="
                        ' throws and, through the Catch, makes the whole load return 0.
                        If pp.Length > 1 Then
                            f = Split(line, "=")
                            ' Example: with P2inx 3, the line "3: name = 1.5" sets p1_value to
                            ' 1.5, which lands in the grid's third column.
                            If CInt(pp(0)) = P1inx Then name_value = CDbl(f(1))
                            If CInt(pp(0)) = P2inx Then p1_value = CDbl(f(1))
                            If CInt(pp(0)) = P3inx Then p2_value = CDbl(f(1))
                            If CInt(pp(0)) = P4inx Then p3_value = CDbl(f(1))
                            If CInt(pp(0)) = P5inx Then p4_value = CDbl(f(1))
                            ' The sixth requested field has a " (E)" suffix removed before
                            ' conversion.
                            If CInt(pp(0)) = P6inx Then p5_value = CDbl(f(1).Replace(" (E)", ""))
                        End If
                    End If
                End If
            Loop
        Catch Ex As Exception
            ' A failure returns 0, the same as a file with no records, and rows added before the
            ' failure stay in the grid.
            Return 0
        Finally
            ' Finally runs even after the Return in Catch, so the reader is closed on every path.
            If sr IsNot Nothing Then sr.Close()
        End Try

        Return parms

    End Function

    'Populate a datagridview with (profile) data from SAM database csv file type
    Function LoadSamDbCsv(ByVal filename As String, dg As DataGridView, P1inx As Byte, P2inx As Byte, P3inx As Byte, P4inx As Byte, P5inx As Byte, P6inx As Byte) As Integer

        ' Skips three header lines, then adds one row per data line: column 0 is always the name
        ' and the six indices pick the other columns. numLines counts only added rows.
        Dim numLines As Integer = 0

        Using tfp As New Microsoft.VisualBasic.FileIO.TextFieldParser(filename) 'prepare parser directly from file, using is disposable
            tfp.TextFieldType = FileIO.FieldType.Delimited 'specify that sam database file is delimited
            tfp.SetDelimiters(",") 'specify delimiter
            tfp.ReadFields() 'Skip first line
            tfp.ReadFields() 'Skip second line
            tfp.ReadFields() 'Skip third line
            While Not tfp.EndOfData
                Try
                    Dim rawdata() As String = tfp.ReadFields() 'load all the fields of a line
                    ' Only MalformedLineException is caught per line; an index beyond the line's
                    ' field count throws IndexOutOfRangeException out of this function.
                    dg.Rows.Add(rawdata(0), rawdata(P1inx), rawdata(P2inx), rawdata(P3inx), rawdata(P4inx), rawdata(P5inx), rawdata(P6inx))
                    numLines += 1
                Catch ex As FileIO.MalformedLineException 'FileIO object will handle any delimiter or format error
                    MsgBox("Line " & ex.LineNumber & " is not valid and will be skipped.")
                End Try
            End While
        End Using

        Return numLines

    End Function

    'Stop the running threads and wait for them when closing the application
    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Each loop must observe its cleared flag before Join returns, and Join blocks the UI
        ' thread until then. ScpiThread is started on every Load and hw only with active channels,
        ' hence the Nothing checks.
        If ScpiThread IsNot Nothing Then
            ScpiThreadEnable = False
            ScpiThread.Join()
        End If
        If hw IsNot Nothing Then
            HwCommThreadEnable = False
            hw.Join()
        End If
    End Sub

    'Wrapper function: startup window form (splash screen) on loading
    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim res As Integer
        Dim settings As Boolean = False
        Dim settings2 As Boolean = False
        Dim stringer As Boolean = False
        Dim t As BelmeRixLink
        Dim active_channels As Integer = 0

        ' Sets en-US on the UI thread, so CDbl and IsNumeric in the loaders read "." as the
        ' decimal separator.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

        ' Shift alone opens the configuration selection with the main form hidden; Shift+Ctrl
        ' instead switches to simulation mode with the demo file names.
        If My.Computer.Keyboard.ShiftKeyDown And Not My.Computer.Keyboard.CtrlKeyDown Then 'Call simulation/real form
            Me.Visible = False
            FormSystemConfigSelection.lbMessage.Text = "Select the desired system configuration."
            FormSystemConfigSelection.ShowDialog()
            Me.Visible = True
        End If

        If My.Computer.Keyboard.ShiftKeyDown And My.Computer.Keyboard.CtrlKeyDown Then  'Enter in simulation mode holding SHIFT + CTRL at launch
            SimulationMode = True
            DefaultConfig = "Simulated system channels.txt"
            DefaultSettings = "Simulated system settings.txt"
            Me.Text = Me.Text + "  [ DEMO MODE ]"
        End If

        ' Load runs before the message loop paints, so Update forces the startup form to draw now.
        FormStartup.StartPosition = FormStartPosition.CenterScreen
        FormStartup.Show() 'Show startup form
        FormStartup.Update() 'Update startup form

        ' These delegates are assigned before the SCPI thread is started below.
        oUpdateStatusLine = New dUpdateStatusLine(AddressOf UpdateStatusLine) 'Create delegate to update the status bar
        oScpiMonitor = New dScpiMonitor(AddressOf ScpiMonitor) 'Create delegate to monitor SCPI rx/tx
        oScpiParseLine = New dScpiParseLine(AddressOf ScpiParseLine) 'Create delegate to execute SCPI parsed line
        oUpdateGui = New dUpdateGui(AddressOf UpdateGui) 'Create delegate to execute buttons

        'Init curve objects--------------------------------------------------------------------------------------------------

        Scalc.Points = POINTS
        ' The calculation object starts at the minimum Voc and Isc, the same lower limits given to
        ' the FormCreateCurve inputs.
        Scalc.Voc = MinVoc
        Scalc.Isc = MinIsc

        FormCreateCurve.udVoc.Minimum = MinVoc
        FormCreateCurve.udIsc.Minimum = MinIsc
        FormCreateCurve.udFF.Minimum = MinFF
        FormCreateCurve.udFF.Maximum = MaxFF
        FormCreateCurve.udVcoef.Maximum = MaxBeta 'MaxBeta
        FormCreateCurve.udVcoef.Minimum = MinBeta 'MinBeta
        FormCreateCurve.udPcoef.Maximum = MaxBeta 'MaxBeta
        FormCreateCurve.udPcoef.Minimum = MinBeta 'MinBeta

        'Start the SCPI parser thread
        ScpiThread = New Thread(New ThreadStart(AddressOf ScpiParserThread))
        ScpiThread.Priority = System.Threading.ThreadPriority.Normal
        ' The parser thread runs before InitScpiListener and InitScpiVectors are called.
        ScpiThread.Start()

        'Initialization and configuration-------------------------------------------------------------------------------

        Me.InitRealTimeGraphics() 'Initialize real time curve windows
        Me.InitDirectories() 'Initialize directories
        Me.InitScpiListener()
        Me.InitScpiVectors() 'Initialize SCPI query-response table
        FormEN50530coefs.LoadCoefs() 'Load IV and P temperature coefficients for EN50530 calculations


        'Search active network interfaces
        GetAdaptersInfo()

        ' Without an active adapter only simulation mode may continue; otherwise startup is
        ' aborted.
        If AdaptersCount = 0 And SimulationMode = False Then
            FormStartup.Close()
            FormStartup.Update()
            MsgBox("This computer has no active network connections." & Chr(10) & "Check network cables and network configuration. See user manual for details.", MsgBoxStyle.Critical, "BelmeRix Startup")
            ' Closed once Load has returned: Mono's run loop shows the form after Load, even a closed one.
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
            Exit Sub
        End If

        'Initialization and configuration-------------------------------------------------------------------------------

        res = LoadSystemConfig()
        ' Result codes: 2 marks the configuration dialog to open later, 5 only warns, and 6 ends
        ' startup; any value other than 0 skips settings loading.
        If res = 2 Then
            settings = True
            MsgBox("Missing system configuration table." & Chr(13) & Chr(10) & "Click OK to create a new system configuration table.", MsgBoxStyle.Information, "System initialization")
        ElseIf res = 5 Then
            MsgBox("Corrupted system configuration table." & Chr(13) & Chr(10) & "Click OK to create a new system configuration table.", MsgBoxStyle.Exclamation, "System initialization")
        ElseIf res = 6 Then
            MsgBox("One or more simulators need a firmware update to work with this software release." & Chr(13) & Chr(10) & "Click OK to close. Run the PV Firmware Updater utility and try again.", MsgBoxStyle.Critical, "System initialization")
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
            Exit Sub

        End If

        'Load system settings and channels settings
        If res = 0 Then
            ' A 2 here loads defaults and marks FormSettings to open at the end of Load, provided
            ' a channel is active.
            res = LoadSystemSettings()
            If res = 2 Then
                MsgBox("Missing or outdated system settings table. Loaded factory defaults." & Chr(13) & Chr(10) & "Click OK to view/modify the new settings, then save them as default.", MsgBoxStyle.Information, "System initialization")
                settings2 = True
            End If
        End If


        'Init IV curve after channels are loaded
        If ChannelsPool.Count > 0 Then

            ' Arrays dimensioned with Count have Count+1 elements for 1-based channel numbers,
            ' those with Count-1 have Count for 0-based ones: with 4 channels CurveTransfer spans
            ' 0..4 and LogEnabledChannels 0..3. ReDim without Preserve clears earlier contents.
            ReDim CurveTransfer(ChannelsPool.Count)
            ReDim ResetOvp(ChannelsPool.Count)
            ReDim ResetEmg(ChannelsPool.Count)
            ReDim ResetOvpFlag(ChannelsPool.Count)
            ReDim ResetEmgFlag(ChannelsPool.Count)
            ReDim ButtonStatus(ChannelsPool.Count)
            ReDim OutputStatus(ChannelsPool.Count)
            ReDim OutputDesiredStatus(ChannelsPool.Count)
            ReDim OutputTimer(ChannelsPool.Count)
            ReDim OutputShutdown(ChannelsPool.Count)
            ReDim GroupShutdown(ChannelsPool.Count)
            ReDim DynamicTime(ChannelsPool.Count)
            ReDim DynamicTimer(ChannelsPool.Count)
            ReDim LogEnabledChannels(ChannelsPool.Count - 1)
            ReDim LogEnabledParms(LogParametersList.Length - 1)
            ReDim ChannelList(ChannelsPool.Count - 1)
            ReDim MpptMeasSelectedChannels(ChannelsPool.Count - 1)
            ReDim MpptMeasStatus(ChannelsPool.Count - 1)
            ReDim MpptMeasTimer(ChannelsPool.Count - 1)
            ReDim MpptMeasRise(ChannelsPool.Count - 1)
            ReDim MpptMeasFall(ChannelsPool.Count - 1)
            ReDim EnergyJoules(ChannelsPool.Count - 1)
            ReDim EnergykWh(ChannelsPool.Count - 1)
            ReDim InverterNames(ChannelsPool.Count - 1)
            ReDim CommResume(ChannelsPool.Count - 1)
            ReDim CommFail(ChannelsPool.Count - 1)
            ReDim Me.SpeedId(ChannelsPool.Count)
            ' The setup forms are initialised only after every per-channel array has its size.
            Me.InitDynamicSimDataGrid()
            Me.InitDataLoggingForm()
            Me.InitChannelsGroupingForm()
            Me.InitMpptMeasureForm()
            Me.InitInverterSetupForm()
            Me.InitMeasEnergyForm()
            Me.InitShowErrorsForm()
            Me.InitExternalInputsForm()
            ' A channel counts as active when MaxVoc is above 0: curve 0 and profile 0 go to its
            ' 1-based number and CurveTransfer is flagged at its 0-based index. Inactive channels
            ' only get the names "C.0" and "P.0"; any model 4 sets stringer.
            For i As Integer = 0 To ChannelsPool.Count - 1
                t = ChannelsPool(i)
                If t.Model = 4 Then stringer = True
                If t.MaxVoc > 0 Then
                    active_channels += 1
                    Me.ExecuteCurve(0, i + 1, True)
                    Me.AssignProfile(0, i + 1)
                    CurveTransfer(i) = True
                Else
                    t.CurveName = "C.0"
                    t.ProfileName = "P.0"
                End If
            Next

            If active_channels > 0 Then
                ' The stopwatch is started just before the hardware thread, and HwCommEnable is
                ' set only after Start.
                st = New Stopwatch()
                st.Start()
                hw = New Thread(New ThreadStart(AddressOf HardwareComm))
                hw.Priority = ThreadPriority.Highest
                hw.Start()
                HwCommEnable = True
            Else
                ' With no active channel the first ChannelsPanel control is disabled and greyed
                ' out.
                ChannelsPanel.Controls.Item(0).Enabled = False
                ChannelsPanel.Controls.Item(0).BackColor = Color.LightGray
            End If

            'Remove scope button if no simulators are present
            If (active_channels = 1) Or stringer Then
                ' Hidden for exactly one active channel or whenever a model 4 channel exists.
                ChannelsPanel.Controls.Item(0).Visible = False
            End If

        End If

        ' The startup form closes before the DPI warning and dialogs below appear.
        FormStartup.Close() 'Close startup form


        Using g As Graphics = Me.CreateGraphics()
            ' Only 96 DPI passes this check; any other horizontal DPI shows the warning.
            If CInt(g.DpiX) <> 96 Then
                MsgBox("Text cannot be displayed correctly due to" & Chr(10) &
                       "non-standard DPI settings on this computer." & Chr(10) &
                       "Please click OK and follow the instructions to change DPI settings.", MsgBoxStyle.Exclamation, "Display resolution")
            End If
        End Using

        ' The configuration dialog opens only for a missing table, in the demo or real variant by
        ' mode.
        If settings = True Then
            If SimulationMode Then
                FormSystemConfigDemo.ShowDialog()
            Else
                FormSystemConfig.ShowDialog()
            End If
        End If

        ' Settings open only when the settings table was missing and at least one channel is
        ' active.
        If (active_channels > 0) And settings2 = True Then
            FormSettings.ShowDialog()
        End If
    End Sub

    'About PV ToolStripMenu click
    Private Sub AboutBelmeRixToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutBelmeRixToolStripMenuItem.Click
        AboutBox.ShowDialog()
    End Sub

    'Create a new curve
    Private Sub CreateItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateCurve.Click
        FormCreateCurve.ShowDialog()
    End Sub

    'Load existing curve file
    Private Sub LoadCurve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadCurve.Click
        ' Several files may be picked; they are processed in order, and the first failure stops
        ' the rest.
        Dim d As New OpenFileDialog
        d.InitialDirectory = DefaultCurveDir
        d.DefaultExt = ".crv"
        d.Filter = "Curve files (*.crv)|*.crv"
        d.Multiselect = True
        d.ShowDialog()

        Dim filename, path As String
        If d.SafeFileNames IsNot Nothing Then 'Otherwise user pressed Cancel

            dgCurves.Sort(dgCurves.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

            For i As Integer = 0 To d.SafeFileNames.Length - 1
                Dim c As New oCurve
                filename = d.SafeFileNames(i)
                path = d.FileNames(i)
                ' Drops the 4-character extension for the name and the file name from the path:
                ' "/data/panel.crv" yields name "panel" and directory "/data/".
                c.CurveName = Microsoft.VisualBasic.Left(filename, filename.Length - 4)
                path = Microsoft.VisualBasic.Left(path, path.Length - filename.Length)
                ' The check is case-sensitive, so "panel.CRV" is rejected.
                If Microsoft.VisualBasic.Right(filename, 4) <> ".crv" Then
                    MsgBox("File """ & d.SafeFileNames(i) & """ is not a curve file.", MsgBoxStyle.Critical, "Add Curve")
                    ' Files added before the failure stay loaded; the numbering is still
                    ' refreshed.
                    UpdateCurveNumbers(Me.IvCurvePanel)
                    Exit Sub
                End If
                ' LoadCurveFromDisk receives the directory and a curve holding only its name; 5
                ' marks an invalid file and any other result is accepted.
                If LoadCurveFromDisk(path, c) = 5 Then
                    MsgBox("File """ & c.CurveName & """ is invalid.", MsgBoxStyle.Critical, "Add Curve")
                    UpdateCurveNumbers(Me.IvCurvePanel)
                    Exit Sub
                End If
                ' A name already in CurvePool counts as a duplicate, whatever directory it came
                ' from.
                For Each o As oCurve In CurvePool
                    If o.CurveName = c.CurveName Then
                        MsgBox("Curve file """ & c.CurveName & """ was already loaded.", MsgBoxStyle.Exclamation, "Add Curve")
                        UpdateCurveNumbers(Me.IvCurvePanel)
                        Exit Sub
                    End If
                Next
                Me.AddCurveToFlowPanel(Me.IvCurvePanel, c, False)
            Next
            UpdateCurveNumbers(Me.IvCurvePanel)
        End If
    End Sub

    'Delete all curves
    Private Sub AllItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllItem.Click
        Me.RemoveAllCurves()
    End Sub

    'Delete selected curves
    Private Sub SelectedItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectedItem.Click
        ' After each removal the scan restarts, since RemoveCurve shifts the panel's control
        ' indices; with boxes 1 and 3 checked, 1 goes first and the old 3, now at 2, goes on the
        ' next pass. The loop ends when a full pass finds none.
        dgCurves.Sort(dgCurves.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        Dim i
        Dim found As Boolean
        Do
            found = False
            For i = 0 To Me.IvCurvePanel.Controls.Count - 1
                ' Each panel entry is expected to hold a check box named cbSelect; its Checked
                ' value is read late-bound.
                If Me.IvCurvePanel.Controls.Item(i).Controls("cbSelect").checked = True Then
                    Me.RemoveCurve(i)
                    found = True
                    Exit For
                End If
            Next
        Loop While found
        UpdateCurveNumbers(Me.IvCurvePanel)
    End Sub

End Class
