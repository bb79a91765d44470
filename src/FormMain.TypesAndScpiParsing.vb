' Defines the error codes, channel bit masks, curve, array and profile containers, and SCPI
' command handling used by the main form. An oCurve is built by CreateENcurve into Vcurve, Icurve
' and Pcurve. TranslateCurve then scales that curve to the current E, T and StringMultiplier in
' the Trans arrays, and CurrentToVoltage and VoltageToCurrent read those arrays, so translation
' must run before the lookups. ScpiParseLine hands a command line to the scpi parser and copies up
' to two parameters into ScpiParams, NumList or ChannelList. It then calls the handler found in
' ScpiVectorTable, and faults are reported through ScpiAddError, which feeds ErrorQueue and
' ESRreg.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Logging
Imports System.Data.Odbc
Imports ZedGraph
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32

Partial Public Class FormMain
    Inherits Form

#Region "enums"

    ''' <summary>
    ''' Defines types of File error messages
    ''' </summary>
    Enum FileErrors
        NO_ERROR
        FOLDER_NOT_FOUND
        FILE_NOT_FOUND
        FILE_EXISTS
        WRITE_ERROR
        READ_ERROR
        INVALID_DATA
    End Enum

    ''' <summary>
    ''' Defines types of Data Entry errors
    ''' </summary>
    Enum DataErrors
        ''' <summary>
        ''' Numbering continues from 13 so these codes share one index space with parser errors in
        ''' ScpiAddError, e.g. OUTOFRANGE is 15 and INVALID_CHANNEL is 19, the codes raised by the
        ''' SCPI routines below.
        ''' </summary>
        FILE_NOT_FOUND = 13
        FILE_EXISTS
        OUTOFRANGE
        OP_NOT_ALLOWED
        INVALID_CHAR
        CANNOT_EXEC
        INVALID_CHANNEL
        INVALID_GROUP
    End Enum

    ''' <summary>
    ''' Defines types of MPPT error messages
    ''' </summary>
    Enum MpptErrors
        NO_ERROR
        INVALID_CURVE
        INVALID_PROFILE
        NO_CHANNELS_SELECTED
        INVALID_TRIGGER_RAISE
        INVALID_TRIGGER_FALL
        INVALID_MAX_TIME_RAISE
        INVALID_MAX_TIME_FALL
        CHANNELS_BUSY
        CHANNELS_DEAD
    End Enum

    ''' <summary>
    ''' Defines states of the MPPT measurement
    ''' </summary>
    Enum MpptMeas
        IDLE
        WAITING_FOR_TRIG_RISE
        WAITING_FOR_MEAS_RISE
        WAITING_FOR_TRIG_FALL
        WAITING_FOR_MEAS_FALL
        DONE
    End Enum

    ''' <summary>
    ''' Defines the channel DIP switch bits
    ''' </summary>
    Enum PvDipSwitch As Byte
        ''' <summary>
        ''' Each member is a single bit of a Byte, so several flags can be combined with Or and
        ''' tested with And.
        ''' </summary>
        RELAY_OPTION = 1
        LIMIT_600V = 2
        SDNOVR = 4
        NU_1 = 8
        FWFLASH3 = 16
        V600 = 32
        OPT2 = 64
        OPT3 = 128
    End Enum

    ''' <summary>
    ''' Defines the channel input bits
    ''' </summary>
    Enum PvIn As Byte
        IN4 = 1
        IN3 = 2
        IN2 = 4
        IN1 = 8
        FLT = 16
        OVP = 32
        NU1 = 64
        NU2 = 128
    End Enum

    ''' <summary>
    ''' Defines the channel output bits
    ''' </summary>
    Enum PvOut As Byte
        OUT1 = 1
        OUT2 = 2
        OUT3 = 4
        OUT4 = 8
        SDN = 16
        DPGM = 32
        PAUSE = 64
        MAN = 128
    End Enum

    ''' <summary>
    ''' Defines the channel status bits
    ''' </summary>
    Enum PvStat As Byte
        BAD_CRC_TX = 1
        SYNTX_ERR = 2
        FLASH_ERR = 4
        RAM_ERR = 8
        NU1 = 16
        NU2 = 32
        TIMEOUT = 64
        BAD_CRC_RX = 128
    End Enum

    ''' <summary>
    ''' Defines errors during session restore
    ''' </summary>
    Enum SessionErrors
        RESTORE_OK
        FILE_READ_ERROR
        CHANNEL_COUNT_MISMATCH
        CHANNEL_RATING_MISMATCH
        CURVE_READ_ERROR
        PROFILE_READ_ERROR
        ARRAY_READ_ERROR
        GROUP_READ_ERROR
    End Enum

    ''' <summary>
    ''' Defines errors during grouping of channels
    ''' </summary>
    Enum GroupingErrors
        NO_ERROR
        VOLTAGE_MISMATCH
        CURRENT_MISMATCH
        GROUP_TOO_SMALL
        GROUP_TOO_BIG
        MODE_MISMATCH
    End Enum

#End Region

#Region "classes"

    ''' <summary>
    ''' Holds a single I-V curve and its translation to actual irradiance and temperature
    ''' </summary>
    Public Class oCurve
        ''' <summary>
        ''' The reference point for TranslateCurve; with E and T left at these defaults, Vfactor and
        ''' Ifactor both come out as 1 and the translated curve equals the base curve times
        ''' StringMultiplier.
        ''' </summary>
        Private Tref As Double = StandardTemperature
        Private Eref As Double = StandardIrradiance
        Public CurveName As String
        Public CurveID As Integer
        Public ProfileName As String
        Public ProfileID As Integer
        Public E As Double = Eref
        Public T As Double = Tref
        ''' <summary>
        ''' Base curve filled by CreateENcurve; the Trans arrays hold the same points after
        ''' TranslateCurve.
        ''' </summary>
        Public Vcurve(POINTS - 1) As Double
        Public Icurve(POINTS - 1) As Double
        Public Pcurve(POINTS - 1) As Double
        Public VcurveTrans(POINTS - 1) As Double
        Public IcurveTrans(POINTS - 1) As Double
        Public PcurveTrans(POINTS - 1) As Double
        Public Vcoef As Double
        Public Pcoef As Double
        Public Kcoef As Double
        Public Diode As Boolean = True
        ''' <summary>
        ''' Used only by CurrentToVoltage when Diode is False, to give a negative voltage for
        ''' currents above the curve.
        ''' </summary>
        Public ForwardRes As Double = My.Forms.FormMain.DefaultForwardResistance
        Public StringMultiplier As Integer = 1
        Private EN_ffu As Double
        Private EN_ffi As Double
        Private EN_cg As Double
        Private EN_cv As Double
        Private EN_cr As Double
        Private EN_vl2h As Double
        Private EN_alpha As Double
        Private EN_beta As Double
        Public EN_flag As Boolean = False
        Public EN_Static As Boolean
        Public EN_Prated As Double
        Public EN_Plevel As Double
        Public EN_Vmax As Double
        Public EN_Vrated As Double
        Public EN_Vmin As Double
        Public EN_Vsel As Integer
        Public EN_TF As Boolean
        Private EN_Pmp As Double
        Private EN_Vmp As Double

        ''' <summary>
        ''' Builds the curve from the EN 50530 model. Returns True on error
        ''' </summary>
        Public Function CreateENcurve() As Boolean
            ' Any exception in the calculation is caught and reported as a True result, leaving
            ' the curve arrays as far as they had been filled.
            Try
                Dim CoefOffset As Integer = 0
                If EN_TF Then
                    ' The second set of eight coefficients in En50530_Coefs is used when EN_TF is
                    ' set, the first set otherwise.
                    CoefOffset = 8
                End If
                EN_Vmp = EN_Vrated
                If EN_Vsel = EN_V_sel.MIN Then
                    EN_Vmp = EN_Vmin
                End If
                If EN_Vsel = EN_V_sel.RATED Then
                    EN_Vmp = EN_Vrated
                End If
                If EN_Vsel = EN_V_sel.MAX Then
                    EN_Vmp = EN_Vmax
                End If
                EN_Pmp = EN_Prated * EN_Plevel
                ' Static mode runs at standard conditions with power scaled by EN_Plevel and the
                ' chosen voltage; dynamic mode ignores both and forces rated power and voltage,
                ' also resetting EN_Vsel to RATED.
                If EN_Static Then
                    E = StandardIrradiance
                    T = StandardTemperature
                Else
                    EN_Pmp = EN_Prated
                    EN_Vmp = EN_Vrated
                    EN_Vsel = EN_V_sel.RATED
                End If
                EN_ffu = My.Forms.FormMain.En50530_Coefs(CoefOffset)
                EN_ffi = My.Forms.FormMain.En50530_Coefs(CoefOffset + 1)
                ' Coefficients are stored in scaled form: cg is divided by standard irradiance,
                ' cv, alpha and beta by 100 and cr by 10000 before use.
                EN_cg = My.Forms.FormMain.En50530_Coefs(CoefOffset + 2) / StandardIrradiance
                EN_cv = My.Forms.FormMain.En50530_Coefs(CoefOffset + 3) / 100
                EN_cr = My.Forms.FormMain.En50530_Coefs(CoefOffset + 4) / 10000
                EN_vl2h = My.Forms.FormMain.En50530_Coefs(CoefOffset + 5)
                EN_alpha = My.Forms.FormMain.En50530_Coefs(CoefOffset + 6) / 100
                EN_beta = My.Forms.FormMain.En50530_Coefs(CoefOffset + 7) / 100
                Dim Isc, Voc, VocStc As Double
                Dim CurveShape As Double = (EN_ffu - 1) / Math.Log(1 - EN_ffi)
                ' Open-circuit voltage and short-circuit current at standard conditions follow
                ' from the MPP point and fill factors, e.g. Vmp 400 V with ffu 0.8 gives VocStc
                ' 500 V.
                VocStc = EN_Vmp / EN_ffu
                Dim IscStc As Double = EN_Pmp / EN_Vmp / EN_ffi
                If EN_Static Then
                    Voc = VocStc
                Else
                    ' In dynamic mode Voc is corrected linearly for temperature through beta and
                    ' for irradiance through the logarithmic cg, cv term minus the linear cr term.
                    Voc = VocStc * (1 + EN_beta * (T - StandardTemperature)) * (Math.Log(E / EN_cg + 1) * EN_cv - EN_cr * E)
                End If
                Isc = IscStc * E / StandardIrradiance * (1 + EN_alpha * (T - StandardTemperature))
                Dim Io As Double = IscStc * (1 - EN_ffi) ^ (1 / (1 - EN_ffu)) * E / StandardIrradiance
                For PointNo = 0 To LAST_POINT
                    ' Voltage runs linearly from Voc at point 0 down to 0 V at the last point,
                    ' where the exponential term vanishes and the current equals Isc.
                    Vcurve(PointNo) = Voc - Voc * PointNo / LAST_POINT
                    Icurve(PointNo) = Isc - Io * (Math.E ^ (Vcurve(PointNo) / (Voc * CurveShape)) - 1)
                    Pcurve(PointNo) = Vcurve(PointNo) * Icurve(PointNo)
                Next
            Catch ex As Exception
                Return True
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Translates the curve to the actual irradiance and temperature
        ''' </summary>
        Public Sub TranslateCurve()
            ' Voltage scales with the temperature coefficient Vcoef in percent per degree and with
            ' Kcoef times the log ratio of E to Eref; current scales with Pcoef and E/Eref,
            ' divided by Vfactor so power follows the Pcoef and irradiance terms.
            Dim Vfactor As Double = (T - Tref) * Vcoef / 100 + 1
            Vfactor *= 1 + Kcoef * (Math.Log(E) / Math.Log(Eref) - 1)
            Dim Ifactor As Double = ((T - Tref) * Pcoef / 100 + 1) * E / Eref / Vfactor
            For PointNo = 0 To LAST_POINT
                VcurveTrans(PointNo) = Vcurve(PointNo) * Vfactor
                ' StringMultiplier scales only the current, so parallel strings raise current
                ' without changing voltage.
                IcurveTrans(PointNo) = Icurve(PointNo) * Ifactor * StringMultiplier
                PcurveTrans(PointNo) = VcurveTrans(PointNo) * IcurveTrans(PointNo)
            Next
        End Sub

        ''' <summary>
        ''' Returns the voltage of the translated curve at the given current
        ''' </summary>
        Public Function CurrentToVoltage(ByVal I As Double) As Double
            Dim Result As Double
            ' Array.BinarySearch needs IcurveTrans in ascending order; a negative result is the
            ' bitwise complement of the insertion point.
            Dim Index As Integer = Array.BinarySearch(IcurveTrans, I)
            If Index > 0 Then
                Result = VcurveTrans(Index)
            ElseIf Index = 0 Then
                Result = VcurveTrans(0)
            Else
                Index = Not Index
                If Index = POINTS Then
                    ' Above the largest current the result is 0 V with Diode set, otherwise a
                    ' negative drop: last current 8 A, I 9 A, ForwardRes 0.1 and multiplier 2 give
                    ' -0.05 V.
                    If Diode Then
                        Result = 0
                    Else
                        Result = (IcurveTrans(LAST_POINT) - I) * ForwardRes / StringMultiplier
                    End If
                ElseIf Index = 0 Then
                    Result = VcurveTrans(0)
                Else
                    Dim DistIndex As Double = Math.Abs(IcurveTrans(Index) - I)
                    Dim DistPrev As Double = Math.Abs(IcurveTrans(Index - 1) - I)
                    Dim VatIndex As Double = VcurveTrans(Index)
                    Dim VatPrev As Double = VcurveTrans(Index - 1)
                    ' Linear interpolation by distance, e.g. currents 4 A at 30 V and 6 A at 20 V
                    ' with I 5 A give 30 + (20 - 30) * 1 / 2 = 25 V.
                    Result = VatPrev + (VatIndex - VatPrev) * DistPrev / (DistIndex + DistPrev)
                End If
            End If
            Return Result
        End Function

        ''' <summary>
        ''' Returns the current of the translated curve at the given voltage
        ''' </summary>
        Public Function VoltageToCurrent(ByVal V As Double) As Double
            Dim Result As Double
            ' Searches the untranslated Vcurve and reads IcurveTrans at the mirrored index
            ' LAST_POINT - Index; a voltage past the last point returns 0 A.
            Dim Index As Integer = Array.BinarySearch(Vcurve, V)
            If Index > 0 Then
                Result = IcurveTrans(LAST_POINT - Index)
            ElseIf Index = 0 Then
                Result = IcurveTrans(LAST_POINT)
            Else
                Index = Not Index
                If Index = POINTS Then
                    Result = 0
                ElseIf Index = 0 Then
                    Result = IcurveTrans(LAST_POINT)
                Else
                    Dim IatIndex, IatPrev As Double
                    Dim DistIndex As Double = Math.Abs(Vcurve(Index) - V)
                    Dim DistPrev As Double = Math.Abs(Vcurve(Index - 1) - V)
                    IatIndex = IcurveTrans(LAST_POINT - Index)
                    IatPrev = IcurveTrans(LAST_POINT - Index + 1)
                    ' Interpolates between the two mirrored current points using the voltage
                    ' distances, as CurrentToVoltage does for voltage.
                    Result = IatPrev + (IatIndex - IatPrev) * DistPrev / (DistIndex + DistPrev)
                End If
            End If
            Return Result
        End Function

        Public Enum EN_V_sel
            MIN = 0
            RATED = 1
            MAX = 2
        End Enum
    End Class

    ''' <summary>
    ''' Holds a calculated array of curves
    ''' </summary>
    Public Class oArray
        Public ArrayName As String
        ''' <summary>
        ''' Two-dimensional grid of curves; each element is an oCurve.
        ''' </summary>
        Public CalcArray(,) As oCurve
    End Class

    ''' <summary>
    ''' Holds an irradiance and temperature profile
    ''' </summary>
    Public Class oProfile
        Public Name As String
        ''' <summary>
        ''' Irradiance, temperature, time and speed are separate arrays read by step index.
        ''' </summary>
        Public E() As Double
        Public T() As Double
        Public Time() As Double
        Public Speed() As Integer
    End Class

#End Region

    '*******************************************************
    '*** Scpi command server stuffs  ***********************

    Delegate Sub dScpiMonitor(ByVal cmd As String)
    ''' <summary>
    ''' Matches the signature of ScpiParseLine.
    ''' </summary>
    Delegate Sub dScpiParseLine(ByVal cmd As String, ByVal ResetTree As Boolean)
    Delegate Sub dUpdateGui()
    Delegate Sub dUpdateStatusLine()

    '*******************************************************
    '*** Scpi parser *************************************

    Delegate Sub dCmd()

#Region "ScpiRoutines"

    Public Sub Cmd_SYST_CCq() 'Gets the CC hardware jumpers status
        DefaultChannel()
        ' A True result from ChannelListCheck raises error 19, INVALID_CHANNEL, and no reply is
        ' sent.
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If

        Dim Reply As String = Nothing
        Dim Stringttmp As String
        ' Builds one ON or OFF entry per selected channel in pool order, e.g. channels 1 and 3
        ' selected with flags True and False give "ON,OFF,".
        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(i) Then
                If DirectCast(ChannelsPool(i), BelmeRixLink).cc_flag Then
                    Stringttmp = "ON,"
                Else
                    Stringttmp = "OFF,"
                End If
                Reply += Stringttmp
            End If
        Next
        ' Drops the trailing comma left by the loop before the reply is sent as ASCII with CRLF.
        Reply = Microsoft.VisualBasic.Left(Reply, Reply.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(Reply + vbCrLf), SocketFlags.None)
    End Sub

    Public Sub ScpiParseLine(ByVal CommandLine As String, ByVal ResetTree As Boolean)
        Dim retVal As Byte
        Dim ParNo As Byte
        scpi.ResetTree = ResetTree
        retVal = scpi.Parse(CommandLine)
        ' Cleared on every line and set again only when a channel-list parameter is read.
        ChannelListParm = False
        If retVal Then
            ' A nonzero parse result skips parameter extraction and dispatch; only codes below 13
            ' are queued here.
            If retVal < 13 Then
                ScpiAddError(retVal)
            End If
        Else
            ' At most two parameters are read; the numeric cases follow the SCPIClass.ParType
            ' values noted beside each one.
            For ParNo = 0 To 1
                scpi.ReturnParameterType(ParNo)
                Select Case scpi.ParType
                    Case 0 ' SCPIClass.ParType.MISSING
                        ScpiParams(ParNo) = Nothing
                    Case 3 'SCPIClass.ParType.CHARDATAITEM
                        scpi.ReturnCharDataItem(ParNo)
                        ScpiParams(ParNo) = scpi.ValueCharDataItem
                    Case 1 'SCPIClass.ParType.DOUBLE
                        scpi.ReturnDouble(ParNo)
                        ScpiParams(ParNo) = scpi.ValueDouble
                    Case 4 'SCPIClass.ParType.STRING
                        scpi.ReturnString(ParNo)
                        ScpiParams(ParNo) = scpi.ValueString
                    Case 2 'SCPIClass.ParType.BOOLEAN
                        scpi.ReturnBoolean(ParNo)
                        ScpiParams(ParNo) = scpi.ValueBool
                    Case 5 'SCPIClass.ParType.UNIT
                        scpi.ReturnString(ParNo)
                        ScpiParams(ParNo) = scpi.ParUnits
                    Case 7 'SCPIClass.ParType.NUMERICLIST
                        Dim ListIndx As Integer = 0
                        Dim RetListVal As Byte
                        Dim Direction As Integer
                        ' All 256 flags are cleared first, so only entries from this command stay
                        ' set.
                        For i = 0 To 255
                            NumList(i) = False
                        Next
                        ' Entries are fetched by increasing index until GetNumericList returns
                        ' nonzero; each entry is a single value or a range.
                        Do
                            RetListVal = scpi.GetNumericList(ParNo, CByte(ListIndx))
                            If RetListVal = 0 Then
                                scpi.ReturnListInt(0)
                                If scpi.ListIsRange Then
                                    ' List values must lie between 1 and 255; anything else raises
                                    ' error 15 (OUTOFRANGE) and returns without running the
                                    ' command.
                                    If scpi.ListRangeFirst = 0 Or scpi.ListRangeFirst > 255 Then
                                        ScpiAddError(15)
                                        ErrCode = retVal
                                        Exit Sub
                                    End If
                                    If scpi.ListRangeLast = 0 Or scpi.ListRangeLast > 255 Then
                                        ScpiAddError(15)
                                        ErrCode = retVal
                                        Exit Sub
                                    End If
                                    If scpi.ListRangeFirst <= scpi.ListRangeLast Then
                                        Direction = 1
                                    Else
                                        Direction = -1
                                    End If
                                    ' Ranges may run in either direction and are stored
                                    ' zero-based, e.g. 5:3 sets NumList(4), NumList(3) and
                                    ' NumList(2).
                                    For j As Integer = scpi.ListRangeFirst To scpi.ListRangeLast Step Direction
                                        NumList(j - 1) = True
                                    Next
                                Else
                                    If scpi.ListRangeFirst = 0 Or scpi.ListRangeFirst > 255 Then
                                        ScpiAddError(15)
                                        ErrCode = retVal
                                        Exit Sub
                                    End If
                                    NumList(scpi.ListRangeFirst - 1) = True
                                End If
                            End If
                            ListIndx += 1
                        Loop Until RetListVal <> 0
                    Case 8 ' SCPIClass.ParType.CHANLIST
                        Dim ListIndx As Integer
                        Dim RetListVal As Byte
                        Dim Direction As Integer
                        ListIndx = 0
                        For i = 0 To ChannelsPool.Count - 1
                            ChannelList(i) = False
                        Next
                        Do
                            RetListVal = scpi.GetChannelList(ParNo, CByte(ListIndx))
                            If RetListVal = 0 Then
                                scpi.ReturnListInt(0)
                                If scpi.ListIsRange Then
                                    ' Channel numbers are 1-based and limited to the pool size,
                                    ' e.g. with 4 channels the range 2:5 fails on its last value.
                                    If scpi.ListRangeFirst = 0 Or scpi.ListRangeFirst > ChannelsPool.Count Then
                                        ScpiAddError(15)
                                        ErrCode = retVal
                                        Exit Sub
                                    End If
                                    If scpi.ListRangeLast = 0 Or scpi.ListRangeLast > ChannelsPool.Count Then
                                        ScpiAddError(15)
                                        ErrCode = retVal
                                        Exit Sub
                                    End If
                                    If scpi.ListRangeFirst <= scpi.ListRangeLast Then
                                        Direction = 1
                                    Else
                                        Direction = -1
                                    End If
                                    For j As Integer = scpi.ListRangeFirst To scpi.ListRangeLast Step Direction
                                        ChannelList(j - 1) = True
                                    Next
                                    ChannelListParm = True
                                Else
                                    If scpi.ListRangeFirst = 0 Or scpi.ListRangeFirst > ChannelsPool.Count Then
                                        ScpiAddError(15)
                                        ErrCode = retVal
                                        Exit Sub
                                    End If
                                    ChannelList(scpi.ListRangeFirst - 1) = True
                                    ChannelListParm = True
                                End If
                            End If
                            ListIndx += 1
                        Loop Until RetListVal <> 0
                End Select
                If scpi.SuffixCount > 0 Then
                    For i = 0 To scpi.SuffixCount - 1
                        ' Header suffix numbers are copied into ScpiSuffix for the handler to
                        ' read.
                        ScpiSuffix(i) = CInt(SCPIClass.SCPIparser.SuffixNumbers(i))
                    Next
                End If
            Next
            ' The parsed CommandSpec indexes ScpiVectorTable, and the handler runs synchronously
            ' on this thread only after a clean parse.
            Dim MyCmd As dCmd = CType(ScpiVectorTable(scpi.CommandSpec), dCmd)
            MyCmd.Invoke()
        End If
        ' Records the parser result of this line; it stays 0 when the parse succeeded.
        ErrCode = retVal
    End Sub
#End Region

    '*** SCPI string handling
    Public Sub ScpiAddError(ByVal errNumber As Integer)
        Dim ESRcode As Integer
        ' Each error number sets its own ESR bit, e.g. error 15 sets bit value 32768; repeated
        ' errors leave the bit set but add a queue message each time.
        ESRcode = 1 << errNumber
        ErrorQueue.Add(ScpiErrorMessages(errNumber))
        ESRreg = ESRreg Or ESRcode
    End Sub

End Class
