Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports ZedGraph

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form


#Region "SYSTEM VARIABLES"

    ''' <summary>
    ''' Limits, timing, ports and tables of the system, set before the form's controls are made.
    ''' </summary>
    Private Sub InitSystemVariables()
        ' Pools, queues and buffers
        CurvePool = New ArrayList : ProfilePool = New ArrayList : ArrayPool = New ArrayList : ChannelsPool = New ArrayList
        ScpiVectorTable = New ArrayList : ErrorQueue = New ArrayList : ScpiParserBuffer = New ArrayList
        ReDim AdaptersIPaddrs(1), AdaptersIPmasks(1), AdaptersNames(1), DiscoverySendEndpoints(1)
        ReDim NumList(255), ScpiParams(1), ScpiSuffix(15), ScpiBuffer(32767), ScpiPeek(255)
        Scalc = New SolarCurve
        scpi = New SCPIClass.SCPIparser
        ScpiThreadEnable = True : ScpiParserEnable = True : HwCommThreadEnable = True
        SimulationTraffic = False

        ' Hardware cycle of 250 ms: CurveTicks cycles make one second of a profile, the tiles are
        ' refreshed every GuiTicks cycles. Reset, relay and suspend times are counted in cycles.
        HwCommInterval = 250 : CurveTicks = 4 : GuiTicks = 2
        ResetOvpTimeDCS = 8 : ResetOvpTimeSG = 4
        RelayTimeLPW = 5 : RelayTimeHPWOFF = 8 : RelayTimeHPWON = 12 : SdLeadTime = 3
        SuspendTime = 4
        RtProfileMaxPoints = 1000

        ' Grouping rules
        MaxSeriesGroupSize = 4
        AllowMixedVoltages = False : AllowMixedCurrents = False
        SeriesModeSlavesCurrentMult = 1.1
        GroupingText = {"Independent", "Parallel", "Series"}

        ' Curve, profile and array limits
        MinVoc = 1 : MinIsc = 0.1 : MinFF = 0.5 : MaxFF = 0.9 : MinBeta = -2 : MaxBeta = 2
        DefaultKfactor = 0.3 : DefaultForwardResistance = 0.01 : MaxForwardResistance = 1
        MaxIrradiance = 1999 : MinTemp = -100 : MaxTemp = 100
        MaxSpeed = 100 : MaxArrayModules = 100
        WarningTemp = 60 : MaxEnergy = 100

        ' EN 50530 dynamic MPPT test: cSi (slots 0 to 7) and thin film (8 to 15), FFU, FFI, CG,
        ' CV, CR, vL2H, alpha, beta, scaled as CreateENcurve reads them (CG x1000, CV x100, CR
        ' x10000, alpha and beta x100).
        En50530_DefaultCoefs = {0.8, 0.9, 1.252, 8.419, 1.476, 0.98, 0.04, -0.4, 0.72, 0.8, 1.252, 8.419, 1.476, 0.95, 0.02, -0.2}
        En50530_Coefs = En50530_DefaultCoefs.Clone
        En50530_CurveName = "EN50530"

        ' Channel settings: averaging and slew lists, default gains by Model (SG, DCS) and by
        ' ModelVariant (0 to 13), minimum current for module bypass.
        AvgValuesSG = {"1", "2", "4", "8", "16", "32", "64", "128"}
        AvgValuesDCS = {"1", "2", "4", "8", "16", "32"}
        AvgValuesSlew = {"0", "1", "2", "5", "10", "20", "50", "100"}
        DefaultAvg = 2 : DefaultSlew = 0 : DefaultMinI = 0.02
        DefaultPgain = {0.3, 0.3} : DefaultIgain = {0.05, 0.05} : DefaultDgain = {0, 0}
        DefaultPgain3G = Enumerable.Repeat(0.25, 14).ToArray : DefaultIgain3G = Enumerable.Repeat(0.02, 14).ToArray
        DefaultDgain3G = Enumerable.Repeat(0.0, 14).ToArray : DefaultVPgain3G = Enumerable.Repeat(0.2, 14).ToArray
        DefaultVIgain3G = Enumerable.Repeat(0.01, 14).ToArray : DefaultVDgain3G = Enumerable.Repeat(0.0, 14).ToArray

        ' Simulator units: UDP ports, discovery requests, oldest firmware per device ("Mxxx:rev")
        PvSimUdpDataPort = 50000 : PvSimDiscoveryPort = 50001
        DiscoveryCommand1 = Encoding.ASCII.GetBytes("PVSIM?")
        DiscoveryCommand2 = Encoding.ASCII.GetBytes("PVSIM??")
        DiscoveryListEndpoint = New IPEndPoint(IPAddress.Any, 0)
        MinimumFirmware = {"M001:2.00", "M002:2.00", "M003:2.00", "M004:2.00", "M005:2.00", "M006:2.00", "M007:2.00"}

        ' SCPI server: port, listening address, terminators, reply number format and the
        ' messages of the error queue (0 no error, 1 to 12 the parser's codes, 13 to 20 DataErrors)
        ScpiPort = 5025 : ScpiIP = IPAddress.Any
        ScpiTerminators = {Chr(10), Chr(13), " "c, Chr(9)}
        RF = "G6"
        ScpiErrorMessages = {"0,""No error""", "-113,""Undefined header""", "-114,""Header suffix out of range""", "-109,""Missing parameter""",
            "-108,""Parameter not allowed""", "-104,""Data type error""", "-141,""Invalid character data""", "-120,""Numeric data error""",
            "-131,""Invalid suffix""", "-150,""String data error""", "-171,""Invalid expression""", "-102,""Syntax error""",
            "-110,""Command header error""", "-256,""File name not found""", "-257,""File name already exists""", "-222,""Data out of range""",
            "-221,""Operation not allowed""", "-101,""Invalid character""", "-200,""Execution error""", "-224,""Invalid channel""", "-224,""Invalid group"""}

        ' Data logging: parameters by column (0 is the time stamp), number format, intervals in s
        LogParametersList = {"Time stamp", "Voltage", "Current", "Power", "Voltage ripple", "Current ripple", "MPPT efficiency", "Energy", "MPP power", "MPP voltage", "MPP current"}
        LogParametersListShort = {"TIME", "V[V]", "I[A]", "P[W]", "Vrip[V]", "Irip[A]", "EFF[%]", "E[kWh]", "Pmpp[W]", "Vmpp[V]", "Impp[A]"}
        DF = "F3"
        DatalogMaxInterval = 3600
    End Sub

#End Region
#Region "USER ENVIRONMENT VARIABLES DEFAULTS"

    ''' <summary>
    ''' Folders and files of the user's data, chart and array look, data log interval.
    ''' </summary>
    Private Sub InitUserEnvironmentDefaults()
        Dim sep As String = Path.DirectorySeparatorChar
        RootDrive = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "BelmeRix") & sep
        DefaultCurveDir = RootDrive & "Curves" & sep
        DefaultProfileDir = RootDrive & "Profiles" & sep
        DefaultSessionsDir = RootDrive & "Sessions" & sep
        DefaultDatalogDir = RootDrive & "Datalog" & sep
        DefaultConfigDir = RootDrive & "Config" & sep
        DefaultConfig = "System channels.txt"
        DefaultSettings = "System settings.txt"
        DefaultSerial = "Serial.txt"
        EN50530CoefsFile = "EN50530 coefficients.txt"

        ChartsFontSize = 10 : ChartsTitleFontSize = 12 : MaxChartTitleLength = 20
        CellColor = Color.LightSteelBlue : CellColorSelected = Color.Gold
        ArrayColor = Color.Gainsboro : ArrayColorSelected = Color.LightSkyBlue
        DatalogDefaultInterval = 1
    End Sub

#End Region
#Region "DATASTORAGE FUNCTIONS"


    ''' <summary>
    ''' Saves a curve as a tab-separated text file and returns a status code: 0 written, 1 folder
    ''' missing, 3 a file of that name already exists, 4 writing failed. dir must end with a path
    ''' separator, because names are joined by plain concatenation; the folder defaults from
    ''' InitUserEnvironmentDefaults all do.
    ''' </summary>
    Public Function StoreCurve(ByVal dir As String, ByVal filename As String, ByVal curve As oCurve) As Integer

        Dim curve_file As StreamWriter = Nothing
        If Not Directory.Exists(dir) Then Return 1
        If File.Exists(dir & filename & ".crv") Then Return 3
        Try
            ' The file holds LAST_POINT + 1 lines of voltage and current, then one line of three
            ' coefficients. LoadCurveFromDisk reads this same layout back. Each value is
            ' right-aligned in 11 characters with six decimals, so 12.5 is written as "
            ' 12.500000".
            curve_file = File.CreateText(dir & curve.CurveName & ".crv")
            For n = 0 To LAST_POINT
                curve_file.WriteLine("{0,11:###0.000000}" & vbTab & "{1,11:###0.000000}", curve.Vcurve(n), curve.Icurve(n))
            Next
            ' Power is not stored. The loader rebuilds it as V times I, so the coefficient line is
            ' the only extra data.
            curve_file.WriteLine("{0,11:#0.000000}" & vbTab & "{1,11:#0.000000}" & vbTab & "{2,11:#0.000000}", curve.Vcoef, curve.Pcoef, curve.Kcoef)
            curve_file.Close()
        Catch err As Exception
            ' Closing here releases the handle when the write fails part way. The partly written
            ' file is left on disk.
            If curve_file IsNot Nothing Then curve_file.Close()
            Return 4
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Fills the arrays of an existing oCurve from dir &amp; CurveName &amp; ".crv". It returns 0
    ''' on success, 2 if the file cannot be opened and 5 on any format or number error. On error 5
    ''' the arrays may already be partly overwritten.
    ''' </summary>
    Public Function LoadCurveFromDisk(ByVal dir As String, ByVal curve As oCurve) As Integer

        Dim curve_file As StreamReader
        Dim res() As String
        Try
            curve_file = File.OpenText(dir & curve.CurveName & ".crv")
        Catch err As Exception
            Return 2
        End Try
        Try
            For n = 0 To LAST_POINT
                ' Each point line must split into exactly two tab-separated fields. A short or
                ' extra-field line stops the load with code 5, and the Finally block still closes
                ' the file.
                res = Split(curve_file.ReadLine, Chr(9))
                If res.Count <> 2 Then Return 5
                curve.Vcurve(n) = CDbl(res(0))
                curve.Icurve(n) = CDbl(res(1))
                ' Power is rebuilt from each pair. For example, 30 V and 8 A gives 240 W.
                curve.Pcurve(n) = curve.Vcurve(n) * curve.Icurve(n)
            Next
            res = Split(curve_file.ReadLine, vbTab)
            curve.Vcoef = CDbl(res(0))
            curve.Pcoef = CDbl(res(1))
            ' Files with only two coefficients still load. Kcoef then falls back to
            ' DefaultKfactor, which InitSystemVariables sets to 0.3.
            If res.Count = 3 Then
                curve.Kcoef = CDbl(res(2))
            Else
                curve.Kcoef = DefaultKfactor
            End If
        Catch err As Exception
            Return 5
        Finally
            curve_file.Close()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Renumbers the curve tiles and grid rows 1..N after curves are added or removed. It then
    ''' relinks each channel and array cell to its curve's new position in CurvePool, matching by
    ''' name.
    ''' </summary>
    Public Sub UpdateCurveNumbers(ByVal panel As FlowLayoutPanel)

        Dim n As Integer
        Dim curve As oCurve
        Dim a As Integer
        Dim suffix As String
        Dim chan As BelmeRixLink
        Dim Np As Object
        Dim array As oArray
        Dim CellControl As CellControl

        'Private controls arranged by rows
        For a = 0 To (panel.Controls.Count - 1)
            ' Tile a and grid row a are assumed to be in the same order, so both get the number a
            ' + 1.
            panel.Controls(a).Controls("lbNumber").Text = CStr(a + 1)
            dgCurves.Rows(a).Cells(0).Value = (a + 1)
        Next
        Select Case panel.Controls.Count
            Case 1
                suffix = " CURVE"
            Case Else
                suffix = " CURVES"
        End Select
        slbCurves.Text = CStr(panel.Controls.Count) & suffix

        For a = 0 To ChannelsPool.Count - 1
            chan = ChannelsPool(a)
            ' Channel a of ChannelsPool is paired with control a + 1 of ChannelsPanel. Np is late
            ' bound, so CurveNum, Update and TileSelected are resolved at run time.
            Np = ChannelsPanel.Controls(a + 1)
            For n = 0 To CurvePool.Count - 1
                curve = CurvePool(n)
                ' Curve numbers shown on tiles are 1-based positions in CurvePool. A name match at
                ' index 2 shows curve 3.
                If curve.CurveName = chan.CurveName Then
                    Np.CurveNum = n + 1
                    Np.Update()
                    Exit For
                End If
            Next
            'Chech if curve popped out; reset if yes
            If n = CurvePool.Count And chan.CurveName <> "C.0" Then
                ExecuteCurve(0, a + 1, True)
                Np.CurveNum = 0
                Np.Update()
                If Np.TileSelected Then
                    IVcurve.Clear()
                    VPcurve.Clear()
                    RtChartIV.Refresh()
                End If
            End If
        Next
        If ArrayPool.Count > 0 Then
            For Each ArrayControl As ArrayControl In ArrayPanel.Controls
                ' Each ArrayControl's TabIndex is used as its index into ArrayPool, so the two
                ' must stay aligned.
                array = ArrayPool(ArrayControl.TabIndex)
                For Each CellControl In ArrayControl.pnArray.Controls
                    ' n is reset before each cell. Cells with Cnum 0 then never reach the
                    ' not-found test with a stale value.
                    n = 0
                    If CellControl.Cnum > 0 Then
                        curve = array.CalcArray(CellControl.N, CellControl.Snum - 1)
                        For n = 0 To CurvePool.Count - 1
                            If CurvePool(n).CurveName = curve.CurveName Then
                                CellControl.Cnum = n + 1
                                CellControl.UpdateCell()
                                Exit For
                            End If
                        Next
                        ' A cell whose curve name is no longer in CurvePool is cleared. Its slot
                        ' in the array's CalcArray is replaced by a new empty oCurve.
                        If n = CurvePool.Count Then
                            CellControl.Cnum = 0
                            CellControl.UpdateCell()
                            array.CalcArray(CellControl.N, CellControl.Snum - 1) = New oCurve
                        End If
                    End If
                Next
                ' The results chart is redrawn only when its title names this array.
                If array.ArrayName = ChartResults.zdGraph.GraphPane.Title.Text Then UpdatePreview(ArrayControl.TabIndex)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Reads a profile from dir &amp; Name &amp; ".irtp". Each line holds two tab-separated
    ''' numbers, stored into E and T. It returns 0, 2 if the file cannot be opened, or 5 on any bad
    ''' line. The profile's arrays are replaced only after the whole file has parsed.
    ''' </summary>
    Public Function LoadProfile(ByVal dir As String, ByVal profile As oProfile) As Integer
        Dim profile_file As StreamReader
        Dim res() As String
        Dim E As New ArrayList
        Dim T As New ArrayList

        Try
            profile_file = File.OpenText(dir & profile.Name & ".irtp")
        Catch err As Exception
            Return 2
        End Try

        Try
            Do While Not profile_file.EndOfStream
                res = Split(profile_file.ReadLine, Chr(9))
                If res.Count <> 2 Then Return 5
                E.Add(CDbl(res(0)))
                T.Add(CDbl(res(1)))
            Loop
        Catch err As Exception
            Return 5
        Finally
            profile_file.Close()
        End Try

        ' All four arrays get one slot per line. An empty file gives zero-length arrays, because
        ' ReDim with upper bound -1 makes an empty array. Speed is sized here but not filled.
        ReDim profile.E(E.Count - 1), profile.T(E.Count - 1), profile.Time(E.Count - 1), profile.Speed(E.Count - 1)
        E.CopyTo(profile.E)
        T.CopyTo(profile.T)
        ' Time is the line index. The third line gets time 2, so consecutive samples are one time
        ' step apart.
        For n = 0 To E.Count - 1
            profile.Time(n) = n
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Renumbers the profile tiles and grid rows. It then relinks each channel to its profile's
    ''' 1-based position in ProfilePool by name. A channel whose profile has gone is reset to "P.0".
    ''' </summary>
    Public Sub UpdateProfileNumbers(ByVal panel As FlowLayoutPanel)

        Dim n As Integer
        Dim a As Integer
        Dim suffix As String
        Dim chan As BelmeRixLink
        Dim Np As Object

        'Private controls arranged by rows
        For a = 0 To (panel.Controls.Count - 1)
            panel.Controls(a).Controls("lbNumber").Text = CStr(a + 1)
            dgProfiles.Rows(a).Cells(0).Value = (a + 1)
        Next
        Select Case panel.Controls.Count
            Case 1
                suffix = " PROFILE"
            Case Else
                suffix = " PROFILES"
        End Select
        slbProfiles.Text = CStr(panel.Controls.Count) & suffix

        For a = 0 To ChannelsPool.Count - 1
            chan = ChannelsPool(a)
            Np = ChannelsPanel.Controls(a + 1)
            For n = 0 To ProfilePool.Count - 1
                ' ProfileId, the tile number and the "P" label in the dynamic grid are updated
                ' together. For example, a match at index 0 shows "P1".
                If CType(ProfilePool(n), oProfile).Name = chan.ProfileName Then
                    chan.ProfileId = n + 1
                    Np.ProfNum = n + 1
                    Np.Update()
                    dgDynamic.Rows(a + 1).Cells(1).Value = "P" & Np.ProfNum
                    dgDynamic.Rows(a + 1).Cells(4).Value = SpeedId(a)
                    Exit For
                End If
            Next
            'Chech if profile popped out; reset if yes
            If n = ProfilePool.Count And chan.ProfileName <> "P.0" Then
                ' The reset puts the channel back to profile 0, time 0, offset 0 and speed 1. It
                ' writes the same values into grid row a + 1 and SpeedId(a), so the grid and the
                ' channel agree.
                chan.ProfileId = 0
                chan.ProfileName = "P.0"
                chan.Time = 0
                chan.Offset = 0
                Np.ProfNum = 0
                Np.Update()
                dgDynamic.Rows(a + 1).Cells(1).Value = Nothing
                dgDynamic.Rows(a + 1).Cells(3).Value = 0
                dgDynamic.Rows(a + 1).Cells(4).Value = 1
                SpeedId(a) = 1
                UpdateTimerDisplay(a + 1)
                If Np.TileSelected Then
                    ETcurve.Clear()
                    TTcurve.Clear()
                    MarkerCurve.Clear()
                    RtChartET.Refresh()
                End If

            End If
        Next
    End Sub
    ''' <summary>
    ''' Creates the user folders and copies the bundled curves, profiles and configuration files
    ''' from the Resources folder. Files the user already has are left untouched. Any access error
    ''' ends with a message and closes the form.
    ''' </summary>
    Public Sub InitDirectories()
        Dim filename() As String
        Dim a As Integer
        Dim n As Integer

        ' Resources is a relative path. Setting the current directory to the program's folder
        ' makes it resolve there, whatever folder the program was started from.
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        Try
            If Not Directory.Exists(DefaultCurveDir) Then Directory.CreateDirectory(DefaultCurveDir)
            If Not Directory.Exists(DefaultProfileDir) Then Directory.CreateDirectory(DefaultProfileDir)
            If Not Directory.Exists(DefaultDatalogDir) Then Directory.CreateDirectory(DefaultDatalogDir)
            If Not Directory.Exists(DefaultSessionsDir) Then Directory.CreateDirectory(DefaultSessionsDir)

            Try
                filename = Directory.GetFiles("Resources", "*.crv", SearchOption.TopDirectoryOnly)
            Catch err As Exception
                MessageBox.Show(err.Message)
            End Try
            For a = 0 To filename.Length - 1
                ' Keeps only the text after the last backslash, so "Resources\Sun.crv" becomes
                ' "Sun.crv" before it is joined to the target folder.
                n = filename(a).LastIndexOf("\")
                filename(a) = filename(a).Substring(n + 1, filename(a).Length - n - 1)
                ' Copying only missing files keeps any curve the user has edited or replaced under
                ' the same name.
                If Not File.Exists(DefaultCurveDir & filename(a)) Then
                    Try
                        File.Copy("Resources\" & filename(a), DefaultCurveDir & filename(a))
                    Catch err As Exception
                        MessageBox.Show(err.Message)
                    End Try
                End If
            Next

            ' Profile files of both extensions, .irtp and .irtt, go into the same profile folder.
            filename = Directory.GetFiles("Resources", "*.irtp", SearchOption.TopDirectoryOnly)
            For a = 0 To filename.Length - 1
                n = filename(a).LastIndexOf("\")
                filename(a) = filename(a).Substring(n + 1, filename(a).Length - n - 1)
                If Not File.Exists(DefaultProfileDir & filename(a)) Then File.Copy("Resources\" & filename(a), DefaultProfileDir & filename(a))
            Next

            filename = Directory.GetFiles("Resources", "*.irtt", SearchOption.TopDirectoryOnly)
            For a = 0 To filename.Length - 1
                n = filename(a).LastIndexOf("\")
                filename(a) = filename(a).Substring(n + 1, filename(a).Length - n - 1)
                If Not File.Exists(DefaultProfileDir & filename(a)) Then File.Copy("Resources\" & filename(a), DefaultProfileDir & filename(a))
            Next

            If Not Directory.Exists(DefaultConfigDir) Then Directory.CreateDirectory(DefaultConfigDir)


            If Not File.Exists(DefaultConfigDir & "dhcpsrv.exe") Then File.Copy("Resources\dhcpsrv.exe", DefaultConfigDir & "dhcpsrv.exe")
            If Not File.Exists(DefaultConfigDir & "dhcpsrv.ini") Then File.Copy("Resources\dhcpsrv.ini", DefaultConfigDir & "dhcpsrv.ini")

            If Not File.Exists(DefaultConfigDir & "Simulated system channels.txt") Then File.Copy("Resources\Simulated system channels.txt", DefaultConfigDir & "Simulated system channels.txt")
            If Not File.Exists(DefaultConfigDir & "Simulated system settings.txt") Then File.Copy("Resources\Simulated system settings.txt", DefaultConfigDir & "Simulated system settings.txt")
            If Not File.Exists(DefaultConfigDir & DefaultSerial) Then File.Copy("Resources\Serial.txt", DefaultConfigDir & DefaultSerial)
            If Not File.Exists(DefaultConfigDir & EN50530CoefsFile) Then File.Copy("Resources\" & EN50530CoefsFile, DefaultConfigDir & EN50530CoefsFile)

        Catch err As Exception
            MsgBox("Access to the system disk was denied.", MsgBoxStyle.Critical, "Creating default directories")
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Starts the TCP server of the SCPI interface on ScpiIP:ScpiPort, port 5025 by default. It
    ''' then waits for a client without blocking. No further accept is issued while a client is
    ''' connected, so only one client is served at a time.
    ''' </summary>
    Public Sub InitScpiListener()
        oScpiReceive = AddressOf ScpiReceive
        oAccept = AddressOf ScpiAccept
        ScpiListener = New TcpListener(ScpiIP, ScpiPort)
        ' A backlog of 0 lets the system choose its minimum queue for pending connections.
        ScpiListener.Start(0)
        iAccept = ScpiListener.Server.BeginAccept(oAccept, Nothing)
    End Sub


    ''' <summary>
    ''' Completes a peek receive. The peek only watches the connection; the bytes stay queued for
    ''' ScpiParserThread to read. Zero bytes, or an exception, which also leaves rxBytes at 0, means
    ''' the client has gone.
    ''' </summary>
    Public Sub ScpiReceive(ByVal ar As IAsyncResult)
        Dim rxBytes As Integer = 0
        Try
            rxBytes = ScpiSocket.EndReceive(ar)
        Catch err As Exception

        End Try

        ' On disconnect the status line is updated through the UI thread, and accepting is started
        ' again so the next client can connect.
        If rxBytes = 0 Then
            OnlineStatus = False
            Me.BeginInvoke(oUpdateStatusLine)
            iAccept = ScpiListener.Server.BeginAccept(oAccept, Nothing)
        Else
            ' The peek saw data the parser thread has still to read: look again once it has.
            Threading.Thread.Sleep(20)
            iScpiReceive = ScpiSocket.BeginReceive(ScpiPeek, 0, 255, SocketFlags.Peek, oScpiReceive, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Takes the new client socket and marks the status ONLINE. It then starts the peek loop that
    ''' watches for the client closing the connection.
    ''' </summary>
    Public Sub ScpiAccept(ByVal ar As IAsyncResult)
        ' The callback can run before BeginAccept has returned its result to iAccept: End takes
        ' the result it is handed.
        ScpiSocket = ScpiListener.Server.EndAccept(ar)
        ' 32768 matches the size of ScpiBuffer, ReDim 32767, so one Receive by the parser thread
        ' can take everything the socket buffers.
        ScpiSocket.ReceiveBufferSize = 32768
        OnlineStatus = True
        Me.BeginInvoke(oUpdateStatusLine)
        iScpiReceive = ScpiSocket.BeginReceive(ScpiPeek, 0, 255, SocketFlags.Peek, oScpiReceive, Nothing)
    End Sub

    ''' <summary>
    ''' Writes the ONLINE and REMOTE states to the status bar. The socket callbacks call it through
    ''' BeginInvoke, because the labels belong to the UI thread.
    ''' </summary>
    Public Sub UpdateStatusLine()
        If OnlineStatus Then
            slbOnline.Text = "ONLINE"
        Else
            slbOnline.Text = "OFFLINE"
        End If
        If RemoteStatus Then
            slbRemote.Text = "REMOTE"
        Else
            slbRemote.Text = "LOCAL"
        End If
    End Sub
    ''' <summary>
    ''' Text reaches the traffic window only while it is shown. Nothing is buffered while it is
    ''' hidden.
    ''' </summary>
    Public Sub ScpiMonitor(ByVal cmd As String)
       If ScpiTrafficForm.Visible = True Then ScpiTrafficForm.rtbScpiTraffic.AppendText(cmd)
    End Sub
    ''' <summary>
    ''' Background loop, run about every 10 ms until ScpiThreadEnable is cleared. It reads raw SCPI
    ''' text from the socket and splits it into commands, queued in ScpiParserBuffer. It hands them
    ''' one at a time to oScpiParseLine on the UI thread. The next command is sent only after
    ''' ErrCode leaves -1 and while no *WAI, *OPC? wait or system reset holds it back.
    ''' </summary>
    Public Sub ScpiParserThread()
        Dim rxBytes As Integer
        Dim RemMode As Boolean = True
        Dim msg As String = Nothing
        Dim cmdRx As String = Nothing
        Dim a As String
        Dim del() As Char = {Chr(10)}

        Dim index As Integer
        Dim N As Integer

        ErrCode = -1
        Do While ScpiThreadEnable
            If ScpiSocket IsNot Nothing Then
                If ScpiSocket.Available Then
                    rxBytes = ScpiSocket.Receive(ScpiBuffer, SocketFlags.None)
                    ' pcmd carries the unfinished tail of the previous read. It is put in front of
                    ' the new bytes so that a command split across two reads is rejoined.
                    a = pcmd & Encoding.ASCII.GetString(ScpiBuffer, 0, rxBytes)
                    pcmd = Nothing
                    ' Commands end with carriage return. The trailing line feed of a final CR LF
                    ' is trimmed first, so it does not leave an extra empty field.
                    If a.Contains(vbCr) Then
                        a = a.TrimEnd(del)
                        Dim cmds() As String = a.Split(vbCr)
                        N = cmds.Length
                        For index = 0 To N - 1
                            ' Leading terminators are stripped, so the LF of a CR LF pair starts
                            ' no command. For example, "A\r\nB\r\n" becomes "A\r\nB\r", which
                            ' splits into "A", "B" and "".
                            cmds(index) = cmds(index).TrimStart(ScpiTerminators)
                        Next
                        ' Empty entries at the end, like the "" above, are dropped from the count
                        ' N.
                        Do Until N = 0 OrElse cmds(N - 1) <> Nothing
                            N -= 1
                        Loop
                        index = a.LastIndexOf(vbCr)
                        ' Text after the last CR is an incomplete command and is kept in pcmd for
                        ' the next read. For "A\rB", the last CR is at index 1 and the length is
                        ' 3. Since 3 - 1 = 2 > 1, "B" waits. For "A\r", 2 - 1 = 1, so nothing is
                        ' held.
                        If a.Length - index > 1 AndAlso N > 0 Then
                            pcmd = cmds(N - 1)
                            N -= 1
                        End If
                        cmdRx = Nothing
                        For index = 0 To N - 1
                            ' Empty commands and lines starting with an apostrophe are not queued.
                            ' Only the queued ones are echoed to the traffic monitor.
                            If cmds(index) <> Nothing And (Not cmds(index).StartsWith("'")) Then
                                ScpiParserBuffer.Add(cmds(index))
                                cmdRx &= cmds(index) & Chr(10)
                            End If
                        Next
                        Me.BeginInvoke(oScpiMonitor, cmdRx)
                    End If
                End If
            End If

            ' ErrCode is set to -1 by this loop at each dispatch. The checks below fire only after
            ' another writer sets it. A value of 0 clears RemMode and a positive value sets it;
            ' either one lets the parser take the next step.
            If ErrCode = 0 Then
                ScpiParserEnable = True
                RemMode = False
            End If
            If ErrCode > 0 Then
                ScpiParserEnable = True
                RemMode = True
            End If


            ' While a reset is in progress, ResetInProgressTimer counts loop passes. It restarts
            ' whenever ScpiBusy or SystemDynamicMode is set. The reset flag clears after more than
            ' 100 quiet passes, that is at least about one second at 10 ms per pass.
            If SystemResetInProgress Then
                ResetInProgressTimer += 1

                If ScpiBusy Then
                    ResetInProgressTimer = 0
                End If
                If SystemDynamicMode Then
                    ResetInProgressTimer = 0
                End If
                If ResetInProgressTimer > 100 Then
                    SystemResetInProgress = False
                    ResetInProgressTimer = 0

                End If
            End If

            ' Nothing is dispatched while a *WAI wait, a pending *OPC? or a reset is active.
            ' Commands keep queuing in ScpiParserBuffer until the block clears.
            If ScpiParserEnable And (Not ScpiWaiActive) And (Not ScpiOpcQueryFlag) And (Not SystemResetInProgress) Then

                ' With RemMode cleared, the parser is called with the previous msg and RemMode
                ' False. ErrCode returns to -1, so this runs once per completion.
                If Not RemMode Then
                    ScpiParserEnable = False
                    ErrCode = -1
                    Me.BeginInvoke(oScpiParseLine, msg, RemMode)
                End If

                ' In remote mode, the oldest queued command is taken first. ScpiParserEnable is
                ' then cleared, so only one command at a time is being parsed.
                If ScpiParserBuffer.Count > 0 And RemMode Then
                    msg = ScpiParserBuffer.Item(0)
                    ScpiParserBuffer.RemoveAt(0)
                    ScpiParserEnable = False
                    ErrCode = -1
                    Me.BeginInvoke(oScpiParseLine, msg, RemMode)
                End If
            End If
            ' The 10 ms pause sets the pace of polling and of the reset counter.
            Threading.Thread.Sleep(10)
        Loop
    End Sub

#End Region

End Class
