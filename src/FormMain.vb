' Holds the shared state of the main form as fields and constants only, with no methods. The
' fields cover network adapters and discovery endpoints, a SCPI server's socket, callbacks,
' buffers and error state, and flags and per-channel arrays polled by a hardware-communication
' thread and the GUI. They also cover chart curves, data-logging choices, MPPT measurement
' settings, and fixed limits and defaults. Each field holds only its default (Nothing, False or
' zero) until assigned, so its meaning and size come from wherever it is set.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data.SqlTypes
Imports ZedGraph
Imports System.Xml.XPath
Imports System.Xml.Serialization


<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FormMain


    Inherits System.Windows.Forms.Form

#Region "Global Declarations"

    Public SystemSerialNumber As String

    '  Available network addresses descriptions
    Public AdaptersIPaddrs() As String
    ''' <summary>
    ''' Declared without bounds, so each of these arrays is Nothing until assigned or sized with
    ''' ReDim, and indexing it before that raises NullReferenceException.
    ''' </summary>
    Public AdaptersIPmasks() As String
    Public AdaptersNames() As String
    Public AdaptersCount As Integer

    Public DiscoverySendEndpoints() As IPEndPoint
    Public DiscoveryListEndpoint As IPEndPoint
    ''' <summary>
    ''' Dim at class level makes these Private. An AsyncCallback runs on a thread-pool thread when
    ''' its Begin call completes, and the IAsyncResult from that call must be handed to the matching
    ''' End call to finish the operation and collect its result.
    ''' </summary>
    Dim oScpiReceive, oAccept As AsyncCallback
    Dim iScpiReceive, iAccept As IAsyncResult
    ''' <summary>
    ''' Both byte arrays stay Nothing until allocated, so a socket receive or peek into either needs
    ''' it sized first.
    ''' </summary>
    Dim ScpiBuffer(), ScpiPeek() As Byte
    Dim pcmd As String
    Dim ScpiSocket As Socket

    Dim oUpdateStatusLine As dUpdateStatusLine
    Dim oScpiMonitor As dScpiMonitor
    Dim oScpiParseLine As dScpiParseLine
    Dim GlobalLoopMode As Boolean
    Dim tsl As BelmeRixLink
    Dim tslg As BelmeRixLink
    Dim til As Object
    Dim tilz As TileControlZero
    Dim och As Integer

#End Region

#Region "System Functions and Monitors"

    Public oUpdateGui As dUpdateGui
    Public st As Stopwatch
    Public hw As Thread
    Public FltGlobal As Boolean
    Public OvpGlobal As Boolean
    Public CommLossGlobal As Boolean
    Public DeadGlobal As Boolean
    Public ClipGlobal As Boolean
    Public MpptMeasDoneFlag, MpptMeasInProgress As Boolean
    Public SpeedId() As Integer
    Public CurrentChannel As Integer
    Public CurrentChannelChanged As Boolean
    Public SetPointMode As Boolean
    Public CurveTransfer() As Boolean
    Public ResetOvp(), ResetEmg() As Integer
    Public ResetOvpFlag(), ResetEmgFlag() As Boolean
    Public UpdateTimeMarker As Boolean
    Public SuspendIVP, SuspendET As Boolean
    Public SuspendTimer As Integer
    Public FreezeGraphics As Boolean
    Public SystemDynamicMode As Boolean
    Public SystemResetRequest As Boolean
    Public SystemResetInProgress As Boolean
    Public ResetInProgressTimer As Integer
    Public ButtonStatus() As Integer
    Public OutputStatus() As Boolean
    Public OutputDesiredStatus() As Boolean
    Public OutputTimer() As Integer
    Public OutputShutdown() As Boolean
    Public GroupShutdown() As Boolean
    Public DynamicTimer() As Integer
    Public DynamicTime() As Long
    Public HwCommEnable As Boolean
    Public HwCommThreadEnable As Boolean
    Public GuiRefreshTimer As Integer
    Public MaxCommTime, MaxCycleTime As Integer
    ''' <summary>
    ''' VB applies the trailing As Long to every name in the list, so all six here are 64-bit, and
    ''' Stopwatch tick counts fit without overflow.
    ''' </summary>
    Public CycleTime, time1, time2, TimeCnt, CommTime, SleepTime As Long
    Public CycleCounter As Integer
    Public BlinkTimer As Integer
    Public EnergyJoules() As Double
    Public EnergykWh() As Double
    Public InverterNames() As String
    Public CommResume() As Boolean
    Public CommFail() As Boolean
    Public InterleaveFlag As Boolean
    Dim MaxPowerPercent, pw As Double

#End Region

#Region "Declarations for controls and objects"

    Public RDBKcurve, IVcurve, VPcurve As LineItem
    Public MPPbar As BarItem
    Public ETcurve, TTcurve, MarkerCurve As LineItem

#End Region

#Region "Scpi Communication Threads"

    '************************************
    ' SCPI SERVER STUFF
    '************************************
    Dim ScpiThread As Thread
    Dim ScpiThreadEnable, ScpiParserEnable As Boolean
    ''' <summary>
    ''' ArrayList is not generic, so each item comes back as Object and must be cast to its real
    ''' type on the way out.
    ''' </summary>
    Public CurvePool, ProfilePool, ArrayPool, ChannelsPool As ArrayList

#End Region

#Region "Main Form Controls Declarations"

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these menu items, and assigning a different object
    ''' to one of these fields moves its handlers to the new object.
    ''' </summary>
    Friend WithEvents ILEnergyMonitorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EN50530ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateCurveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CoefficientsToolStripMenuItem As ToolStripMenuItem
#End Region

#Region "Public Global Parameters and definitions"

    Public MinimumFirmware() As String

    Public En50530_DefaultCoefs() As Double
    Public En50530_Coefs() As Double
    Public En50530_CurveName As String

    Public SimulationMode As Boolean
    Public SimulationTraffic As Boolean

    ''' <summary>
    ''' Curves hold a fixed number of samples; with LAST_POINT = 1024 - 1 = 1023, ReDim
    ''' a(LAST_POINT) gives indices 0 to 1023, exactly POINTS elements, because VB sizes arrays by
    ''' upper bound.
    ''' </summary>
    Public Const POINTS As Integer = 1024 ' Total number of curve points
    Public Const LAST_POINT As Integer = POINTS - 1

    ''' <summary>
    ''' Const True, so any If on it is settled at compile time and its False branch is never taken.
    ''' </summary>
    Public Const MppMeasLimit As Boolean = True

    '  Global variables

    Public RtProfileMaxPoints As Integer
    Public HwCommInterval As Integer
    Public CurveTicks, GuiTicks As Integer
    Public ResetOvpTimeDCS, ResetOvpTimeSG As Integer
    Public RelayTimeLPW, RelayTimeHPWOFF, RelayTimeHPWON As Integer
    Public SdLeadTime As Integer
    Public SuspendTime As Integer
    Public MaxSeriesGroupSize As Integer
    Public AllowMixedVoltages, AllowMixedCurrents As Boolean
    Public SeriesModeSlavesCurrentMult As Double
    Public Scalc As SolarCurve
    Public BetaVolt, BetaPow, Kfactor, Vfactor, Efactor As Double
    Public MinVoc, MinIsc, MinFF, MaxFF, MinBeta, MaxBeta, DefaultKfactor, DefaultForwardResistance As Double
    Public MaxIrradiance, MaxTemp, MinTemp, MaxForwardResistance As Double
    Public MaxSpeed As Integer
    ''' <summary>
    ''' Const values are copied into each place they are used, so changing 1000 or 25 takes effect
    ''' only after a rebuild.
    ''' </summary>
    Public Const StandardIrradiance As Double = 1000, StandardTemperature As Double = 25
    Public MaxArrayModules As Integer
    Public WarningTemp As Single
    Public MaxEnergy As Single
    ''' <summary>
    ''' VB gives each name in a list the next As type, so all seven names here are Object, and
    ''' numbers or Colors stored in them are boxed.
    ''' </summary>
    Public ChartsFontSize, ChartsTitleFontSize, CellColor, CellColorSelected As Object, ArrayColor, ArrayColorSelected As Object, MaxChartTitleLength As Object
    ''' <summary>
    ''' Each is a single character from the Unicode Private Use Area, so it shows a glyph only in a
    ''' font that maps that code point.
    ''' </summary>
    Private Const SIM_BEGIN As String = ChrW(&HF039)
    Private Const SIM_PLAY As String = ChrW(&HF034)
    Private Const SIM_PAUSE As String = ChrW(&HF03B)
    Private Const SIM_BACKW As String = ChrW(&HF037)
    Private Const SIM_FORW As String = ChrW(&HF038)
    Private Const SIM_STOP As String = ChrW(&HF03C)
    Private Const SIM_LOOP As String = "ï"
    Public RootDrive As String
    Public DefaultCurveDir As String
    Public DefaultProfileDir As String
    Public DefaultSessionsDir As String
    Public DefaultDatalogDir As String
    Public DefaultConfigDir As String
    Public DefaultConfig As String
    Public DefaultSettings As String
    Public DefaultSerial As String
    Public EN50530CoefsFile As String
    Public AvgValuesSlew() As String
    Public AvgValuesSG() As String
    Public AvgValuesDCS() As String
    ''' <summary>
    ''' The shared As clause makes DefaultAvg and DefaultSlew Integer, while DefaultMinI is Double.
    ''' </summary>
    Public DefaultAvg, DefaultSlew As Integer, DefaultMinI As Double
    Public DefaultPgain() As Double, DefaultIgain() As Double, DefaultDgain() As Double
    Public DefaultPgain3G() As Double, DefaultIgain3G() As Double, DefaultDgain3G() As Double
    Public DefaultVPgain3G() As Double, DefaultVIgain3G() As Double, DefaultVDgain3G() As Double

    Public PvSimUdpDataPort As Integer
    Public PvSimDiscoveryPort As Integer
    Public DiscoveryCommand1() As Byte
    Public DiscoveryCommand2() As Byte

    '************************************
    ' SCPI SERVER STUFF
    '************************************
    Public ScpiPort As Integer
    Public ScpiIP As IPAddress
    Public OnlineStatus, RemoteStatus As Boolean
    Public ScpiParserBuffer As ArrayList
    Public ScpiTerminators() As Char
    Public ScpiVectorTable As ArrayList
    ''' <summary>
    ''' UInt32 spans 0 to 4294967295, so setting bit 31 leaves the value positive, which a signed
    ''' Integer would not.
    ''' </summary>
    Public ESRreg As UInt32
    Public ErrorQueue As ArrayList
    Public RF As String
    Public ScpiBusy, ScpiOpcFlag, ScpiOpcQueryFlag, ScpiWaiActive As Boolean

    '************************************
    ' System data logging PARAMETERS
    '************************************

    Public LogParametersList() As String
    Public LogParametersListShort() As String
    Public LogEnabledParms() As Boolean
    Public LogEnabledChannels() As Boolean
    Public LogActive As Boolean
    ''' <summary>
    ''' StreamWriter buffers its text, so written lines reach the file only after Flush, Close or
    ''' Dispose, or when the buffer fills; text still buffered when the process ends is lost.
    ''' </summary>
    Public LogStream As StreamWriter
    Public LogTimer As Integer
    Public LogInterval As Integer
    Public DF As String
    ''' <summary>
    ''' Both are Double, so a logging interval can be fractional, unlike LogTimer and LogInterval
    ''' above, which are Integer.
    ''' </summary>
    Public DatalogMaxInterval, DatalogDefaultInterval As Double
    Public LogFileName As String

    '************************************
    ' MPPT RECOVERY MEASUREMENT PARAMETERS
    '************************************

    Public MpptMeasSelectedChannels() As Boolean
    Public MpptMeasCurveName As String
    Public MpptMeasCurveId As Integer
    Public MpptMeasProfileName As String
    Public MpptMeasProfileId As Integer
    Public MpptMeasStatus() As Byte
    Public MpptMeasTimer() As Integer
    Public MpptMeasRise() As Single
    Public MpptMeasFall() As Single
    ''' <summary>
    ''' Trigger and maximum values here are Integer, while the high and low levels next to them are
    ''' Single, so comparisons between the two kinds widen the Integer to Single.
    ''' </summary>
    Public MpptMeasTrigRise, MpptMeasMaxRise As Integer
    Public MpptMeasHighRise, MpptMeasLowRise As Single
    Public MpptMeasTrigFall, MpptMeasMaxFall As Integer
    Public MpptMeasHighFall, MpptMeasLowFall As Single

    '************************************
    ' PARAMETERS
    '************************************

    Public GroupingText() As String
    Public oCmd As dCmd
    Public CurrentArray As String
    Public Modules, Strings As Integer

#End Region

    ''' <summary>
    ''' Private, so the parser object is reachable only from inside FormMain.
    ''' </summary>
    Private scpi As SCPIClass.SCPIparser
    Private ErrCode As Integer
    Private ScpiParams() As Object
    Private ScpiSuffix() As Integer

#Region "SCPI Globals"
    ' SCPI Globals
    Private ChannelList(), NumList() As Boolean
    Private ChannelListParm As Boolean
    Private ScpiCmdCode As Integer
    Private ScpiErrorMessages() As String
#End Region


End Class
