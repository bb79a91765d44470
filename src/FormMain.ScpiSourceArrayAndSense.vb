Imports System.IO
Imports System.Math
Imports ZedGraph
Imports SCPI
Imports System.Net.Sockets
Imports System.Threading

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    'SCPI syntactic parameters, returned by parser
    'Channel list parameters
    'Globals
    Public EmgGlobal As Boolean
    'Parameters
    'Irradiance parameters
    'real format
    'Logging vars
    ' MPPT vars
    'Array model vars
    'SCPI command functions
    Public Sub Cmd_SOUR_ARR_MOD_IRR()
        ' Sets irradiance on the array model of one channel, addressed by three numeric suffixes.
        ' Suffix 0 is the 1-based channel, suffix 1 the module (row) and suffix 2 the string. A
        ' zero module or string suffix means all of them, so one command can change a single
        ' module, a whole string, one module position across all strings, or the entire array.
        Dim oLocalChan As BelmeRixLink
        Dim Modules, Strings, r1, r2, c1, c2, r, c As Integer
        'Check irradiance value
        Dim ValIr As Double = ScpiParams(0)
        ' Irradiance must lie in 0..MaxIrradiance inclusive. Anything else is rejected with error
        ' 15 before the channel is looked up, so a bad value never reaches the model.
        If ValIr < 0.0# Or ValIr > MaxIrradiance Then
            ScpiAddError(15)
            Exit Sub
        End If
        'Check source address
        If ScpiSuffix(0) = 0 Or ScpiSuffix(0) > ChannelsPool.Count Then
            ScpiAddError(15)
            Exit Sub
        End If
        ' The channel suffix is 1-based: channel 3 maps to ChannelsPool index 2. Zero and values
        ' past the pool count were rejected just above.
        oLocalChan = ChannelsPool(ScpiSuffix(0) - 1)
        ' Check group mode
        If oLocalChan.GroupStatus <> 0 And Not oLocalChan.GroupMaster Then
            ' A channel that belongs to a group (GroupStatus not zero) may only be addressed
            ' through its master. Members get error 19.
            ScpiAddError(19)
            Exit Sub
        End If
        ' Checks for dynamic operation
        If oLocalChan.Dynamic Then
            ' Model values cannot be changed while the channel runs dynamically; the command is
            ' refused with error 16.
            ScpiAddError(16)
            Exit Sub
        End If
        ' Check array object
        If oLocalChan.ArrayModel Is Nothing Then
            ScpiAddError(18)
            Exit Sub
        End If
        With oLocalChan.ArrayModel
            ' Row 0 of CalcArray is never addressed. Modules are rows 1..GetLength(0)-1, while
            ' strings are zero-based columns reached as suffix minus one. For an 11 x 4 array,
            ' GetLength(0) is 11, so Modules is 10, and Length 44 divided by 11 gives Strings 4.
            Modules = .CalcArray.GetLength(0) - 1
            Strings = .CalcArray.Length / (Modules + 1)
            'Check arguments
            If ScpiSuffix(1) > Modules Then
                ' Only the upper bound is checked, because zero is a valid wildcard here; the
                ' query variants reject zero instead.
                ScpiAddError(15)
                Exit Sub
            End If
            If ScpiSuffix(2) > Strings Then
                ScpiAddError(15)
                Exit Sub
            End If
            'Select modules
            If ScpiSuffix(1) = 0 Then
                ' A zero module suffix covers rows 1..Modules; otherwise the inner loop runs once
                ' on the given row.
                r1 = 1
                r2 = Modules
            Else
                r1 = ScpiSuffix(1)
                r2 = r1
            End If
            'Select strings
            If ScpiSuffix(2) = 0 Then
                ' A zero string suffix covers strings 1..Strings, which the loop turns into
                ' columns 0..Strings-1.
                c1 = 1
                c2 = Strings
            Else
                c1 = ScpiSuffix(2)
                c2 = c1
            End If
            'Apply changes
            For c = c1 To c2
                For r = r1 To r2
                    ' Each selected module gets the value and then TranslateCurve, one module at a
                    ' time. With suffixes module 0, string 2 on an 11 x 4 array, this touches rows
                    ' 1..10 of column 1.
                    oLocalChan.ArrayModel.CalcArray(r, c - 1).E = ValIr
                    oLocalChan.ArrayModel.CalcArray(r, c - 1).TranslateCurve()
                Next
            Next
        End With
    End Sub
    Public Sub Cmd_SOUR_ARR_MOD_IRRq()
        ' Returns the irradiance of one module as text over ScpiSocket, terminated by CRLF. Unlike
        ' the setter, it skips the dynamic check. Zero module or string suffixes are errors here,
        ' because only a single value is returned.
        Dim oLocalChan As BelmeRixLink
        Dim Resp As String
        'Check source address
        If ScpiSuffix(0) = 0 Or ScpiSuffix(0) > ChannelsPool.Count Then
            ScpiAddError(15)
            Exit Sub
        End If
        oLocalChan = ChannelsPool(ScpiSuffix(0) - 1)
        ' Check group mode
        If oLocalChan.GroupStatus <> 0 And Not oLocalChan.GroupMaster Then
            ScpiAddError(19)
            Exit Sub
        End If
        ' Check array object
        If oLocalChan.ArrayModel Is Nothing Then
            ScpiAddError(18)
            Exit Sub
        End If
        With oLocalChan.ArrayModel
            Modules = .CalcArray.GetLength(0) - 1
            Strings = .CalcArray.Length / (Modules + 1)
            'Check arguments
            If ScpiSuffix(1) = 0 Or ScpiSuffix(1) > Modules Then
                ScpiAddError(15)
                Exit Sub
            End If
            If ScpiSuffix(2) = 0 Or ScpiSuffix(2) > Strings Then
                ScpiAddError(15)
                Exit Sub
            End If
            ' The module suffix is used directly as the row and the string suffix minus one as the
            ' column, matching the setter's addressing. RF is the format provider used for every
            ' numeric reply in this class.
            Resp = .CalcArray(ScpiSuffix(1), ScpiSuffix(2) - 1).E.ToString(RF)
            ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(Resp & vbCrLf), SocketFlags.None)
        End With
    End Sub
    Public Sub Cmd_SOUR_ARR_MOD_TEMP()
        ' Sets module temperature with the same addressing, wildcards and checks as the irradiance
        ' setter. The accepted range is MinTemp..MaxTemp inclusive.
        Dim oLocalChan As BelmeRixLink
        Dim Modules, Strings, r1, r2, c1, c2, r, c As Integer
        'Check temperature value
        Dim ValTemp As Double = ScpiParams(0)
        If ValTemp < MinTemp Or ValTemp > MaxTemp Then
            ScpiAddError(15)
            Exit Sub
        End If
        'Check source address
        If ScpiSuffix(0) = 0 Or ScpiSuffix(0) > ChannelsPool.Count Then
            ScpiAddError(15)
            Exit Sub
        End If
        oLocalChan = ChannelsPool(ScpiSuffix(0) - 1)
        ' Check group mode
        If oLocalChan.GroupStatus <> 0 And Not oLocalChan.GroupMaster Then
            ScpiAddError(19)
            Exit Sub
        End If
        ' Checks for dynamic operation
        If oLocalChan.Dynamic Then
            ScpiAddError(16)
            Exit Sub
        End If
        ' Check array object
        If oLocalChan.ArrayModel Is Nothing Then
            ScpiAddError(18)
            Exit Sub
        End If
        With oLocalChan.ArrayModel
            Modules = .CalcArray.GetLength(0) - 1
            Strings = .CalcArray.Length / (Modules + 1)
            'Check arguments
            If ScpiSuffix(1) > Modules Then
                ScpiAddError(15)
                Exit Sub
            End If
            If ScpiSuffix(2) > Strings Then
                ScpiAddError(15)
                Exit Sub
            End If
            'Select modules
            If ScpiSuffix(1) = 0 Then
                r1 = 1
                r2 = Modules
            Else
                r1 = ScpiSuffix(1)
                r2 = r1
            End If
            'Select strings
            If ScpiSuffix(2) = 0 Then
                c1 = 1
                c2 = Strings
            Else
                c1 = ScpiSuffix(2)
                c2 = c1
            End If
            'Apply changes
            For c = c1 To c2
                For r = r1 To r2
                    ' As with irradiance, the value is stored before TranslateCurve is called for
                    ' that module.
                    oLocalChan.ArrayModel.CalcArray(r, c - 1).T = ValTemp
                    oLocalChan.ArrayModel.CalcArray(r, c - 1).TranslateCurve()
                Next
            Next
        End With
    End Sub
    Public Sub Cmd_SOUR_ARR_MOD_TEMPq()
        ' Returns one module's temperature, with the same addressing and zero-suffix rejection as
        ' the irradiance query.
        Dim oLocalChan As BelmeRixLink
        Dim Resp As String
        'Check source address
        If ScpiSuffix(0) = 0 Or ScpiSuffix(0) > ChannelsPool.Count Then
            ScpiAddError(15)
            Exit Sub
        End If
        oLocalChan = ChannelsPool(ScpiSuffix(0) - 1)
        ' Check group mode
        If oLocalChan.GroupStatus <> 0 And Not oLocalChan.GroupMaster Then
            ScpiAddError(19)
            Exit Sub
        End If
        ' Check array object
        If oLocalChan.ArrayModel Is Nothing Then
            ScpiAddError(18)
            Exit Sub
        End If
        With oLocalChan.ArrayModel
            Modules = .CalcArray.GetLength(0) - 1
            Strings = .CalcArray.Length / (Modules + 1)
            'Check arguments
            If ScpiSuffix(1) = 0 Or ScpiSuffix(1) > Modules Then
                ScpiAddError(15)
                Exit Sub
            End If
            If ScpiSuffix(2) = 0 Or ScpiSuffix(2) > Strings Then
                ScpiAddError(15)
                Exit Sub
            End If
            Resp = .CalcArray(ScpiSuffix(1), ScpiSuffix(2) - 1).T.ToString(RF)
            ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(Resp & vbCrLf), SocketFlags.None)
        End With
    End Sub
    Public Sub Cmd_SOUR_ARR_MOD_DIO()
        ' Sets the Diode flag of the selected modules, using the same suffix addressing and
        ' wildcards as the other model setters.
        Dim oLocalChan As BelmeRixLink
        'remember that is reversed with Array model
        Dim DioOn As Boolean = Not CBool(ScpiParams(0))
        Dim Modules, Strings, r1, r2, c1, c2, r, c As Integer
        'Check source address
        If ScpiSuffix(0) = 0 Or ScpiSuffix(0) > ChannelsPool.Count Then
            ScpiAddError(15)
            Exit Sub
        End If
        oLocalChan = ChannelsPool(ScpiSuffix(0) - 1)
        ' Check group mode
        If oLocalChan.GroupStatus <> 0 And Not oLocalChan.GroupMaster Then
            ScpiAddError(19)
            Exit Sub
        End If
        ' Checks for dynamic operation
        If oLocalChan.Dynamic Then
            ScpiAddError(16)
            Exit Sub
        End If
        ' Check array object
        If oLocalChan.ArrayModel Is Nothing Then
            ScpiAddError(18)
            Exit Sub
        End If
        With oLocalChan.ArrayModel
            Modules = .CalcArray.GetLength(0) - 1
            Strings = .CalcArray.Length / (Modules + 1)
            'Check arguments
            If ScpiSuffix(1) > Modules Then
                ScpiAddError(15)
                Exit Sub
            End If
            If ScpiSuffix(2) > Strings Then
                ScpiAddError(15)
                Exit Sub
            End If
            'Select modules
            If ScpiSuffix(1) = 0 Then
                r1 = 1
                r2 = Modules
            Else
                r1 = ScpiSuffix(1)
                r2 = r1
            End If
            'Select strings
            If ScpiSuffix(2) = 0 Then
                c1 = 1
                c2 = Strings
            Else
                c1 = ScpiSuffix(2)
                c2 = c1
            End If
            'Apply changes
            For c = c1 To c2
                For r = r1 To r2
                    oLocalChan.ArrayModel.CalcArray(r, c - 1).Diode = DioOn
                Next
            Next
        End With
    End Sub
    Public Sub Cmd_SOUR_ARR_MOD_DIOq()
        ' Reports the Diode state of one module as YES or NO.
        Dim oLocalChan As BelmeRixLink
        Dim Resp As String
        'Check source address
        If ScpiSuffix(0) = 0 Or ScpiSuffix(0) > ChannelsPool.Count Then
            ScpiAddError(15)
            Exit Sub
        End If
        oLocalChan = ChannelsPool(ScpiSuffix(0) - 1)
        ' Check group mode
        If oLocalChan.GroupStatus <> 0 And Not oLocalChan.GroupMaster Then
            ScpiAddError(19)
            Exit Sub
        End If
        ' Check array object
        If oLocalChan.ArrayModel Is Nothing Then
            ScpiAddError(18)
            Exit Sub
        End If
        With oLocalChan.ArrayModel
            Modules = .CalcArray.GetLength(0) - 1
            Strings = .CalcArray.Length / (Modules + 1)
            'Check arguments
            If ScpiSuffix(1) = 0 Or ScpiSuffix(1) > Modules Then
                ScpiAddError(15)
                Exit Sub
            End If
            If ScpiSuffix(2) = 0 Or ScpiSuffix(2) > Strings Then
                ScpiAddError(15)
                Exit Sub
            End If
            ' Because the flag is stored inverted, a module holding False answers "YES". Setting 1
            ' and then querying therefore gives YES.
            If Not .CalcArray(ScpiSuffix(1), ScpiSuffix(2) - 1).Diode Then
                Resp = "YES"
            Else
                Resp = "NO"
            End If
            ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(Resp & vbCrLf), SocketFlags.None)
        End With
    End Sub
    Public Sub Cmd_SOUR_ARR_MOD_RES()
        ' Sets ForwardRes on the selected modules, using the usual addressing. The accepted range
        ' is 0..MaxForwardResistance. No TranslateCurve call follows the change.
        Dim oLocalChan As BelmeRixLink
        Dim Modules, Strings, r1, r2, c1, c2, r, c As Integer
        'Check resistance value
        Dim Valres As Double = ScpiParams(0)
        If Valres < 0.0# Or Valres > MaxForwardResistance Then
            ScpiAddError(15)
            Exit Sub
        End If
        'Check source address
        If ScpiSuffix(0) = 0 Or ScpiSuffix(0) > ChannelsPool.Count Then
            ScpiAddError(15)
            Exit Sub
        End If
        oLocalChan = ChannelsPool(ScpiSuffix(0) - 1)
        ' Check group mode
        If oLocalChan.GroupStatus <> 0 And Not oLocalChan.GroupMaster Then
            ScpiAddError(19)
            Exit Sub
        End If
        ' Checks for dynamic operation
        If oLocalChan.Dynamic Then
            ScpiAddError(16)
            Exit Sub
        End If
        ' Check array object
        If oLocalChan.ArrayModel Is Nothing Then
            ScpiAddError(18)
            Exit Sub
        End If
        With oLocalChan.ArrayModel
            Modules = .CalcArray.GetLength(0) - 1
            Strings = .CalcArray.Length / (Modules + 1)
            'Check arguments
            If ScpiSuffix(1) > Modules Then
                ScpiAddError(15)
                Exit Sub
            End If
            If ScpiSuffix(2) > Strings Then
                ScpiAddError(15)
                Exit Sub
            End If
            'Select modules
            If ScpiSuffix(1) = 0 Then
                r1 = 1
                r2 = Modules
            Else
                r1 = ScpiSuffix(1)
                r2 = r1
            End If
            'Select strings
            If ScpiSuffix(2) = 0 Then
                c1 = 1
                c2 = Strings
            Else
                c1 = ScpiSuffix(2)
                c2 = c1
            End If
            'Apply changes
            For c = c1 To c2
                For r = r1 To r2
                    oLocalChan.ArrayModel.CalcArray(r, c - 1).ForwardRes = Valres
                Next
            Next
        End With
    End Sub
    Public Sub Cmd_SOUR_ARR_MOD_RESq()
        ' Returns one module's ForwardRes, formatted with RF; zero suffixes are errors.
        Dim oLocalChan As BelmeRixLink
        Dim Resp As String
        'Check source address
        If ScpiSuffix(0) = 0 Or ScpiSuffix(0) > ChannelsPool.Count Then
            ScpiAddError(15)
            Exit Sub
        End If
        oLocalChan = ChannelsPool(ScpiSuffix(0) - 1)
        ' Check group mode
        If oLocalChan.GroupStatus <> 0 And Not oLocalChan.GroupMaster Then
            ScpiAddError(19)
            Exit Sub
        End If
        ' Check array object
        If oLocalChan.ArrayModel Is Nothing Then
            ScpiAddError(18)
            Exit Sub
        End If
        With oLocalChan.ArrayModel
            Modules = .CalcArray.GetLength(0) - 1
            Strings = .CalcArray.Length / (Modules + 1)
            'Check arguments
            If ScpiSuffix(1) = 0 Or ScpiSuffix(1) > Modules Then
                ScpiAddError(15)
                Exit Sub
            End If
            If ScpiSuffix(2) = 0 Or ScpiSuffix(2) > Strings Then
                ScpiAddError(15)
                Exit Sub
            End If
            Resp = .CalcArray(ScpiSuffix(1), ScpiSuffix(2) - 1).ForwardRes.ToString(RF)
            ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(Resp & vbCrLf), SocketFlags.None)
        End With
    End Sub
    Public Sub Cmd_SOUR_ARR_EXEC()
        ' Runs the same channel, group, dynamic and model checks as the setters, then hands the
        ' channel to OutputArrayUpdate.
        Dim oLocalChan As BelmeRixLink
        'Check source address
        If ScpiSuffix(0) = 0 Or ScpiSuffix(0) > ChannelsPool.Count Then
            ScpiAddError(15)
            Exit Sub
        End If
        oLocalChan = ChannelsPool(ScpiSuffix(0) - 1)
        ' Check group mode
        If oLocalChan.GroupStatus <> 0 And Not oLocalChan.GroupMaster Then
            ScpiAddError(19)
            Exit Sub
        End If
        ' Checks for dynamic operation
        If oLocalChan.Dynamic Then
            ScpiAddError(16)
            Exit Sub
        End If
        ' Check array object
        If oLocalChan.ArrayModel Is Nothing Then
            ScpiAddError(18)
            Exit Sub
        End If
        ' The 1-based suffix is passed here, not the zero-based pool index used to read
        ' ChannelsPool above.
        OutputArrayUpdate(ScpiSuffix(0), True)
    End Sub
    Public Sub Cmd_STAT_OPER_CONDq()
        ' Builds condition registers as decimal numbers. With no channel list, a single value is
        ' built from global flags. With a list, there is one value per selected channel, in pool
        ' order, separated by commas.
        Dim i As Integer
        Dim Resp As String = Nothing
        Dim Val1 As Integer = 0
        If Not ChannelListParm Then
            ' Global bits: &H1 EmgGlobal, &H2 OvpGlobal, &H4 FltGlobal, &H8 CommLossGlobal, &H10
            ' DeadGlobal, &H20 ClipGlobal, &H40 SystemDynamicMode, &H400 LogActive, &H800
            ' MpptMeasInProgress. For example, EmgGlobal together with LogActive gives 1 + 1024 =
            ' 1025.
            If EmgGlobal Then Val1 = Val1 Or &H1
            If OvpGlobal Then Val1 = Val1 Or &H2
            If FltGlobal Then Val1 = Val1 Or &H4
            If CommLossGlobal Then Val1 = Val1 Or &H8
            If DeadGlobal Then Val1 = Val1 Or &H10
            If ClipGlobal Then Val1 = Val1 Or &H20
            If SystemDynamicMode Then Val1 = Val1 Or &H40
            If LogActive Then Val1 = Val1 Or &H400
            If MpptMeasInProgress Then Val1 = Val1 Or &H800
            ' A trailing comma is appended here too, so the single final trim below works for both
            ' forms.
            Resp = Val1.ToString & ","
        Else
            'Use channel list
            If ChannelListCheck(ChannelList) Then
                ' ChannelListCheck returning True means the list is unusable; the query stops with
                ' error 19 and sends nothing.
                ScpiAddError(19)
                Exit Sub
            Else
                Dim oLocalChan As BelmeRixLink
                For i = 0 To ChannelsPool.Count - 1
                    If ChannelList(i) Then
                        oLocalChan = ChannelsPool(i)
                        ' Val1 restarts at zero for each channel. A channel whose MaxOvp is not
                        ' positive reports only &H10, and none of the other bits.
                        Val1 = 0
                        'Basic status
                        If Not oLocalChan.MaxOvp > 0 Then
                            ' Channel not initialized
                            Val1 = &H10
                        Else
                            ' Not binds tighter than And, so &H1 is set when bit 0 of Inputs is
                            ' clear. Bits &H20 and &H10 of Inputs are reported as &H2 and &H4
                            ' respectively.
                            If Not oLocalChan.Inputs And &H1 Then Val1 = Val1 Or &H1
                            If oLocalChan.Inputs And &H20 Then Val1 = Val1 Or &H2
                            If oLocalChan.Inputs And &H10 Then Val1 = Val1 Or &H4
                            ' Any nonzero Status sets &H8, whatever its value.
                            If oLocalChan.Status <> 0 Then Val1 = Val1 Or &H8
                            If oLocalChan.Clip Then Val1 = Val1 Or &H20
                            If oLocalChan.Dynamic Then Val1 = Val1 Or &H40
                            If oLocalChan.DynamicPause Then Val1 = Val1 Or &H80
                            'Advanced status
                            If oLocalChan.GroupStatus = 1 Then Val1 = Val1 Or &H100
                            ' GroupStatus 1 sets &H100 and 2 sets &H200; any other nonzero value
                            ' sets neither.
                            If oLocalChan.GroupStatus = 2 Then Val1 = Val1 Or &H200
                            ' The log and MPPT bits need both the channel's own selection and the
                            ' global activity flag. For example, a channel enabled for logging
                            ' while logging runs adds 1024.
                            If LogEnabledChannels(i) And LogActive Then Val1 = Val1 Or &H400
                            If MpptMeasSelectedChannels(i) And MpptMeasInProgress Then Val1 = Val1 Or &H800
                        End If
                        Resp = Resp & Val1.ToString & ","
                    End If
                Next
            End If
        End If
        ' Drops the final comma, so "3,0," becomes "3,0" before CRLF is appended.
        Resp = Microsoft.VisualBasic.Left(Resp, Resp.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(Resp & vbCrLf), SocketFlags.None)
    End Sub
    Public Sub Cmd_SENS_DLOG_TINT()
        ' Sets the datalog interval. T = HwCommInterval / StandardIrradiance is the smallest
        ' accepted value, and DatalogMaxInterval is the largest.
        Dim Val1 As Double
        ' Limit values between min and max values
        Val1 = ScpiParams(0)
        Dim T = HwCommInterval / StandardIrradiance
        If (Val1 < T) Or (Val1 > DatalogMaxInterval) Then
            ScpiAddError(15)
            Exit Sub
        End If
        ' The panel shows the interval rounded down to a whole multiple of T. With T = 0.1 and a
        ' request of 0.35, Floor gives 3, so the control gets 0.300001.
        FormDatalogging.udRate.Value = Floor(Val1 / T) * T + 0.000001
        ' LogInterval keeps the request in units of T, here 0.35 / 0.1 = 3.5, and the query
        ' multiplies it back by T.
        LogInterval = Val1 / T
    End Sub
    Public Sub Cmd_SENS_DLOG_TINTq()
        ' Reports LogInterval * T, which is the interval in the units the setter accepts.
        Dim T = HwCommInterval / StandardIrradiance
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes((LogInterval * T).ToString(RF) & vbCrLf), SocketFlags.None)
    End Sub
    Public Sub Cmd_SENS_DLOG_NAME()
        ' Names and opens a datalog file in DefaultDatalogDir. The name is refused with error 16
        ' while logging runs or while a file name is already set.
        Dim v As String
        'Check if datalogging is active
        If LogActive Then
            ScpiAddError(16)
            Exit Sub
        End If
        If Not LogFileName = Nothing Then
            ScpiAddError(16)
            Exit Sub
        End If
        ' Comparing a string with Nothing in VB also matches the empty string. An empty parameter
        ' therefore becomes "Data log " followed by GetTimeStamp().
        v = ScpiParams(0).ToString()
        'default name
        If v = Nothing Then v = "Data log " & GetTimeStamp()
        Try
            ' The resolved path must stay inside the datalog directory, so a name that climbs out
            ' with relative segments gets error 15. Any exception from this check or from
            ' File.CreateText gives error 17.
            If Not IsInDatalogDir(DefaultDatalogDir & v & ".txt") Then
                ScpiAddError(15)
                Exit Sub
            End If
            LogStream = File.CreateText(DefaultDatalogDir & v & ".txt")
        Catch ex As Exception
            ScpiAddError(17)
            Exit Sub
        End Try
        ' LogFileName is set only after the file is created. A failed attempt leaves it empty, and
        ' a later name command is still accepted.
        LogFileName = v
        WriteLogHeader()
        Thread.Sleep(200)
        ' Once a file is named, the start and stop buttons and the channel and parameter panels of
        ' FormDatalogging are disabled.
        FormDatalogging.btSTART.Enabled = False
        FormDatalogging.btSTOP.Enabled = False
        FormDatalogging.fpLogChannels.Enabled = False
        FormDatalogging.fpParms.Enabled = False
    End Sub

    Private Function IsInDatalogDir(ByVal LogPath As String) As Boolean
        ' Resolves the candidate path to an absolute path and checks that it starts with the
        ' datalog directory, ignoring case.
        Dim FullLogPath As String = Path.GetFullPath(LogPath)
        ' Appending "_" and taking its directory gives the directory itself when DefaultDatalogDir
        ' ends with a separator. For example, "C:\logs\" plus "_" resolves to "C:\logs\_", whose
        ' directory is "C:\logs".
        Dim LogDir As String = Path.GetDirectoryName(Path.GetFullPath(DefaultDatalogDir & "_"))
        ' The separator is added back so that a sibling such as "C:\logs2\x.txt" does not pass as
        ' being under "C:\logs".
        If Not LogDir.EndsWith(Path.DirectorySeparatorChar.ToString()) Then LogDir &= Path.DirectorySeparatorChar
        Return FullLogPath.StartsWith(LogDir, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Sub Cmd_SENS_DLOG_NAMEq()
        ' Replies with the current log name, or with the fixed string "D.0" when no name is set.
        Dim RespP As String
        If LogFileName = Nothing Then
            RespP = "D.0"
        Else
            RespP = LogFileName
        End If
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(RespP & vbCrLf), SocketFlags.None)
    End Sub
    Public Sub Cmd_SENS_DLOG_ENAB()
        ' Enables logging for the channels in the list. It is refused with error 16 while logging
        ' runs or a file is named, because the log configuration is locked then.
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        'Check if datalogging is active
        If LogActive Then
            ScpiAddError(16)
            Exit Sub
        End If
        'Check if there is a file open
        If Not LogFileName = Nothing Then
            ScpiAddError(16)
            Exit Sub
        End If
        Dim i As Integer
        Dim oCheckBox As CheckBox
        For i = 0 To ChannelsPool.Count - 1
            ' Checkbox i of fpLogChannels stands for channel i. Every channel is written, so
            ' channels missing from the list are unchecked, not left alone. StoreLogConfig runs
            ' only after all boxes are set.
            oCheckBox = FormDatalogging.fpLogChannels.Controls(i)
            oCheckBox.Checked = ChannelList(i)
        Next
        StoreLogConfig()
    End Sub
    Public Sub Cmd_SENS_DLOG_ENABq()
        ' Reports ON or OFF for each listed channel in pool order, read from LogEnabledChannels
        ' rather than from the checkboxes.
        Dim i As Integer
        Dim RespP As String = Nothing
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(i) Then
                If LogEnabledChannels(i) Then
                    RespP = RespP & "ON,"
                Else
                    RespP = RespP & "OFF,"
                End If
            End If
        Next
        'Remove last ","
        RespP = Microsoft.VisualBasic.Left(RespP, RespP.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(RespP & vbCrLf), SocketFlags.None)
    End Sub
    Public Sub Cmd_SENS_DLOG_DATA()
        ' Selects which parameters are logged. j is the number of known parameters, and NumList
        ' positions j..255 must all be off.
        Dim i As Integer
        Dim j As Integer = LogParametersList.Length
        ' For example, with 12 known parameters, any selection at index 12 or above gets error 15,
        ' and nothing is changed.
        For i = j To 255
            If NumList(i) Then
                ScpiAddError(15)
                Exit Sub
            End If
        Next
        'Check if datalogging is active
        If LogActive Then
            ScpiAddError(16)
            Exit Sub
        End If
        'Check if there is a file open
        If Not LogFileName = Nothing Then
            ScpiAddError(16)
            Exit Sub
        End If
        Dim oCheckBox As CheckBox
        ' Only the first j checkboxes of fpParms are written, each from the NumList entry at the
        ' same index, and then StoreLogConfig runs.
        For i = 0 To j - 1
            oCheckBox = FormDatalogging.fpParms.Controls(i)
            oCheckBox.Checked = NumList(i)
        Next
        StoreLogConfig()
    End Sub
    Public Sub Cmd_SENS_DLOG_DATAq()
        ' Lists enabled parameters as indices plus one. With positions 0 and 2 enabled, the reply
        ' is "1,3".
        Dim i As Integer
        Dim RespP As String = Nothing
        For i = 0 To LogParametersList.Length - 1
            If LogEnabledParms(i) Then
                RespP = RespP & CStr(i + 1) & ","
            End If
        Next
        ' With nothing enabled, the reply becomes "0" after the trailing comma is removed.
        If RespP = Nothing Then RespP = "0,"
        RespP = Microsoft.VisualBasic.Left(RespP, RespP.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(RespP & vbCrLf), SocketFlags.None)
    End Sub
    Public Sub Cmd_SENS_PROF_SP()
        ' Sets the profile speed for listed channels. The value must be an integer from 1 to
        ' MaxSpeed.
        Dim i As Integer
        ' check the slow rate
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim SP As Integer = ScpiParams(0)
        If SP < 1 Or SP > MaxSpeed Then
            ScpiAddError(15)
            Exit Sub
        End If
        Dim oLocalChan As BelmeRixLink
        ' Every listed channel is checked for dynamic operation before any row is edited, so one
        ' running channel blocks the whole command with error 16.
        For i = 0 To ChannelsPool.Count - 1
            oLocalChan = ChannelsPool.Item(i)
            'Check current profile
            If ChannelList(i) And oLocalChan.Dynamic Then
                ScpiAddError(16)
                Exit Sub
            End If
        Next
        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(i) Then
                ' Grid row i+1 holds channel i, and column 4 takes the speed. This command edits
                ' only the grid, while the query reads the channel's Speed property.
                dgDynamic.Rows(i + 1).Cells(4).Value = SP
            End If
        Next
    End Sub
    Public Sub Cmd_SENS_PROF_SPq()
        ' Reports each listed channel's Speed in pool order, comma separated.
        Dim i As Integer
        Dim RespP As String = Nothing
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim oLocalChan As BelmeRixLink
        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(i) Then
                oLocalChan = ChannelsPool(i)
                RespP = RespP & oLocalChan.Speed.ToString(RF) & ","
            End If
        Next
        'Remove last ","
        RespP = Microsoft.VisualBasic.Left(RespP, RespP.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(RespP & vbCrLf), SocketFlags.None)
    End Sub
    Public Sub Cmd_SENS_PROF_LOOP()
        ' Sets loop mode for listed channels by writing a marker string, or Nothing, into column
        ' 11 of their dgDynamic row (row i+1 for channel i).
        Dim strLoopModePad As String
        Dim i As Integer
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        If CBool(ScpiParams(0)) Then
            strLoopModePad = "ï"
        Else
            strLoopModePad = Nothing
        End If
        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(i) Then
                dgDynamic.Rows(i + 1).Cells(11).Value = strLoopModePad
            End If
        Next
    End Sub
    Public Sub Cmd_SENS_PROF_LOOPq()
        ' Reports ON or OFF for each listed channel from its LoopMode property, not from the grid
        ' cell the setter writes.
        Dim i As Integer
        Dim RespP As String = Nothing
        Dim strLoopModePad As String
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(i) Then
                If CType(ChannelsPool(i), BelmeRixLink).LoopMode Then
                    strLoopModePad = "ON,"
                Else
                    strLoopModePad = "OFF,"
                End If
                RespP = RespP & strLoopModePad
            End If
        Next
        'Remove last ","
        RespP = Microsoft.VisualBasic.Left(RespP, RespP.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(RespP & vbCrLf), SocketFlags.None)
    End Sub
    Public Sub Cmd_SENS_AVER()
        ' Sets the averaging filter. The parameter is an index into AvgValuesSG and must lie
        ' within that table.
        Dim i As Integer
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim oLocalChan As BelmeRixLink
        Dim AverageEx As Integer = ScpiParams(0)
        If AverageEx < 0 Or AverageEx > AvgValuesSG.Length - 1 Then
            ScpiAddError(15)
            Exit Sub
        End If
        ' Every listed channel is checked before any of them is changed.
        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(i) Then
                oLocalChan = ChannelsPool(i)
                ' Channels whose MaxVoc is not positive are skipped both here and in the apply
                ' loop. A DCS model accepts only indices 0..5, and one DCS channel over the limit
                ' rejects the whole command before any change.
                If oLocalChan.MaxVoc > 0 Then
                    If oLocalChan.Model = BelmeRixLink.Models.DCS Then
                        If AverageEx > 5 Then
                            ScpiAddError(15)
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Next
        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(i) Then
                oLocalChan = ChannelsPool(i)
                If oLocalChan.MaxVoc > 0 Then
                    ' SetGroupAVG and the settings grid receive the table entry
                    ' AvgValuesSG(AverageEx), not the index.
                    SetGroupAVG(i, AvgValuesSG(AverageEx))
                    FormSettings.dgSettings.Rows(i).Cells("Avg").Value = AvgValuesSG(AverageEx)
                End If
            End If
        Next
    End Sub
    Public Sub Cmd_SENS_AVERq()
        ' Maps each listed channel's AvgFilter back through AvgValuesSG. The entry "NONE" is
        ' reported as "OFF".
        Dim i As Integer
        Dim RespP As String = Nothing
        Dim t As String
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim oLocalChan As BelmeRixLink
        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(i) Then
                oLocalChan = ChannelsPool(i)
                t = AvgValuesSG(oLocalChan.AvgFilter)
                If t = "NONE" Then t = "OFF"
                RespP = RespP & t & ","
            End If
        Next
        'Remove last ","
        RespP = Microsoft.VisualBasic.Left(RespP, RespP.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(RespP & vbCrLf), SocketFlags.None)
    End Sub
    Public Sub Cmd_SENS_P()
        ' Sets the P gain of listed channels. The value must be in 0..0.9999, and channels with
        ' MaxVoc not positive are skipped.
        Dim i As Integer
        'Check the current profile
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim oLocalChan As BelmeRixLink
        Dim P As Double = ScpiParams(0)
        If P < 0.0# Or P > 0.9999 Then
            ScpiAddError(15)
            Exit Sub
        End If
        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(i) Then
                oLocalChan = ChannelsPool.Item(i)
                If oLocalChan.MaxVoc > 0 Then
                    ' The value goes to SetGroupPID_P and is mirrored into the PgainI column of
                    ' the settings grid row for that channel.
                    SetGroupPID_P(i, P)
                    FormSettings.dgSettings.Rows(i).Cells("PgainI").Value = P
                End If
            End If
        Next
    End Sub
    Public Sub Cmd_SENS_Pq()
        ' Reports PID_P divided by 32768 for every listed channel, including channels the setter
        ' skips. A stored 16384 reads back as 0.5.
        Dim i As Integer
        Dim RespP As String = Nothing
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim oLocalChan As BelmeRixLink
        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(i) Then
                oLocalChan = ChannelsPool.Item(i)
                RespP = RespP & (oLocalChan.PID_P / 32768).ToString(RF) & ","
            End If
        Next
        'Remove last ","
        RespP = Microsoft.VisualBasic.Left(RespP, RespP.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(RespP & vbCrLf), SocketFlags.None)
    End Sub

    Public Sub Cmd_SENS_I()
        Dim i As Integer
        'Check the current profile
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim oLocalChan As BelmeRixLink
        Dim P As Double = ScpiParams(0)
        If P < 0.0# Or P > 0.9999 Then
            ScpiAddError(15)
            Exit Sub
        End If
        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(i) Then
                oLocalChan = ChannelsPool.Item(i)
                If oLocalChan.MaxVoc > 0 Then
                    SetGroupPID_I(i, P)
                    FormSettings.dgSettings.Rows(i).Cells("IgainI").Value = P
                End If
            End If
        Next
    End Sub
    Public Sub Cmd_SENS_Iq()
        ' Reports PID_I divided by 32768 for each listed channel in pool order.
        Dim i As Integer
        Dim RespP As String = Nothing
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim oLocalChan As BelmeRixLink
        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(i) Then
                oLocalChan = ChannelsPool.Item(i)
                RespP = RespP & (oLocalChan.PID_I / 32768).ToString(RF) & ","
            End If
        Next
        'Remove last ","
        RespP = Microsoft.VisualBasic.Left(RespP, RespP.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(RespP & vbCrLf), SocketFlags.None)
    End Sub
    Public Sub Cmd_SENS_D()
        ' Sets the D gain with the same range and skip rule, through SetGroupPID_D and the DgainI
        ' column.
        Dim i As Integer
        'Check the current profile
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim oLocalChan As BelmeRixLink
        Dim P As Double = ScpiParams(0)
        If P < 0.0# Or P > 0.9999 Then
            ScpiAddError(15)
            Exit Sub
        End If
        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(i) Then
                oLocalChan = ChannelsPool.Item(i)
                If oLocalChan.MaxVoc > 0 Then
                    SetGroupPID_D(i, P)
                    FormSettings.dgSettings.Rows(i).Cells("DgainI").Value = P
                End If
            End If
        Next
    End Sub
    Public Sub Cmd_SENS_Dq()
        ' Reports PID_D divided by 32768 for each listed channel; for example, 8192 reads back as
        ' 0.25.
        Dim i As Integer
        Dim RespP As String = Nothing
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim oLocalChan As BelmeRixLink
        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(i) Then
                oLocalChan = ChannelsPool.Item(i)
                RespP = RespP & (oLocalChan.PID_D / 32768).ToString(RF) & ","
            End If
        Next
        'Remove last ","
        RespP = Microsoft.VisualBasic.Left(RespP, RespP.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(RespP & vbCrLf), SocketFlags.None)
    End Sub
End Class
