' Drives one unit over UDP and computes the curve it must follow. An EN50530 model, or a stored
' curve scaled for temperature and irradiance, is translated, clipped to the group limits and
' turned into a table of current codes indexed by measured voltage. Each exchange starts with a
' Begin method that drains stale datagrams, sends a frame (two length bytes, address, command,
' little-endian payload, CRC16) and records itself in LastCall. CallLast or the matching End
' method then reads one reply and decodes it through the calibration offsets and gains that
' ReadCalConstants loads. LogErrors counts nonzero Status bytes.
Imports System.Net.Sockets
Imports System.Net

Public Class BelmeRixLink

    ''' <summary>
    ''' Shared by all exchanges; New sets a 100 ms receive timeout, which bounds the blocking
    ''' Receive calls in the calibration methods. The End methods check Available first, so they
    ''' return at once when no reply has arrived.
    ''' </summary>
    Public uc As New UdpClient
    ''' <summary>
    ''' Destination of every request; it must be set before any Begin or calibration call.
    ''' </summary>
    Public send_ep As IPEndPoint
    ''' <summary>
    ''' Passed ByRef to Receive, so it is overwritten with the sender of each datagram read.
    ''' </summary>
    Public recv_ep As IPEndPoint

    Public MACaddress As String
    Public CurveName As String
    Public ProfileName As String
    Public ProfileId As Integer

    Public SpeedId() As Integer
    Public Dynamic As Boolean = False
    Public StopRequest As Boolean = False
    Public DynamicPause As Boolean = False
    Public Time As Integer = 0
    Public Offset As Integer = 0
    Public Speed As Integer = 1
    Public TimeZero As Integer = 0 'The zero point of time at which to start transitioning between the different curves
    Public LoopMode As Boolean = False

    Enum Models
        SG    '0
        DCS   '1
        ETS   '2
        ETS_LIN   '3
        HPW   '4
    End Enum

    Enum Grouping
        GROUP_NONE
        GROUP_PARALLEL
        GROUP_SERIES
    End Enum

    Enum EN_V_sel
        MIN '0
        RATED   '1
        MAX '2
    End Enum

    Public MaxVoc As Single
    Public MaxIsc As Single
    Public MaxOvp As Single
    Public MinOvp As Single
    Public MaxOip As Single
    Public MaxPower As Single
    Public SerialNumber As String
    Public FirmwareVersion As String
    Public Model As Byte
    Public ModelVariant As Byte

    Public VadcOffset As Single
    Public VadcGain As Single
    Public IadcOffset As Single
    Public IadcGain As Single
    Public VdacOffset As Single
    Public VdacGain As Single
    Public IdacOffset As Single
    Public IdacGain As Single
    Public OVdacOffset As Single
    Public OVdacGain As Single
    Public OIdacOffset As Single
    Public OIdacGain As Single

    Public OutputVoltage As Single
    Public OutputCurrent As Single
    Public OutputPower As Single
    Public VRippleHigh As Single
    Public VRippleLow As Single
    Public IRippleHigh As Single
    Public IRippleLow As Single
    Public Inputs As Byte
    Public DipSwitch As Byte
    Public Status As Byte
    Public ILenergyMeas As Single '<- Energy ratio at the end of every trace (measured by the unit)

    ''' <summary>
    ''' Setpoints in engineering units. The Begin methods convert them to 16-bit codes with the DAC
    ''' offsets and gains and keep only the low 16 bits, so a code above 65535 wraps instead of
    ''' saturating.
    ''' </summary>
    Public SetVoltage As Single
    Public SetCurrent As Single
    Public SetOvervoltage As Single
    Public SetOvercurrent As Single
    ''' <summary>
    ''' Only bits 1 to 3 (mask 14) go on the wire. Bits 0 and 4 of the same flag byte come from
    ''' ILenable and SetShutdown.
    ''' </summary>
    Public SetRelays As Byte
    Public SetShutdown As Boolean
    Public SetManual As Boolean
    Public SetPause As Boolean

    Public _AvgFilter As Byte
    Public _SlewRate As Byte

    ''' <summary>
    ''' When PID_P and PID_I are both zero, the current setpoint and the curve table are sent as DAC
    ''' codes. If either is nonzero, they are sent as ADC counts instead.
    ''' </summary>
    Public PID_P As Short
    Public PID_I As Short
    Public PID_D As Short
    Public PID_VP As Short
    Public PID_VI As Short
    Public PID_VD As Short

    Public MIN_I As Double = 0.02
    Public PSmode As Boolean = False
    Public DisSlope As Boolean = False
    Public ILenable As Boolean = False
    Public _ILenergy As Single = 0
    Public ILenergyQ15 As Short

    Public Tref As Double = 25.0
    Public Eref As Double = 1000.0
    ''' <summary>
    ''' Temperature and irradiance start at the reference values, which makes both classic scaling
    ''' factors 1.
    ''' </summary>
    Public T As Double = Tref
    Public E As Double = Eref

    ''' <summary>
    ''' These arrays start with two elements and are resized together by the Points setter.
    ''' CreateENcurve fills Vcurve from its highest voltage at index 0 down to 0 V, and the lookup
    ''' in CreateIcurveBuffer relies on that descending order. The Trans arrays hold the same points
    ''' after scaling and clipping.
    ''' </summary>
    Public Vcurve() As Double = New Double(1) {}
    Public Icurve() As Double = New Double(1) {}
    Public Pcurve() As Double = New Double(1) {}
    Public VcurveTrans() As Double = New Double(1) {}
    Public IcurveTrans() As Double = New Double(1) {}
    Public PcurveTrans() As Double = New Double(1) {}
    Public ArrayModel As FormMain.oArray
    Public IntMppPower As Double
    Public IntMppVoltage As Double
    Public IntMppCurrent As Double

    ''' <summary>
    ''' Used only by the classic branch of TranslateCurve. Vcoef and Pcoef are percent per degree
    ''' away from Tref, and Kcoef weights the log-irradiance term.
    ''' </summary>
    Public Vcoef As Double
    Public Pcoef As Double
    Public Kcoef As Double

    ''' <summary>
    ''' Current codes sent by BeginIcurveTransfer, one per voltage step, built by
    ''' CreateIcurveBuffer.
    ''' </summary>
    Public IcurveInt() As UShort = New UShort(1) {}
    Public _points As Integer
    ''' <summary>
    ''' Rebuilt by init_crc16_tab on every CRC16 call; only indexes 0 to 255 are written.
    ''' </summary>
    Public crc_tab16() As UShort = New UShort(256) {}

    ''' <summary>
    ''' Selects which End method CallLast runs. Each Begin sets it and nothing in this class resets
    ''' it, so a second CallLast repeats the same End.
    ''' </summary>
    Public LastCall As Integer = 0
    Enum LastCallId
        NONE
        END_REFRESH
        END_CURVE
        END_MONITOR
    End Enum

    ''' <summary>
    ''' True after the last translation or clip pass limited at least one point.
    ''' </summary>
    Public Clip As Boolean = False

    ''' <summary>
    ''' Holds a Grouping value; TranslateCurve and CreateIcurveBuffer branch on it.
    ''' </summary>
    Public GroupStatus As Integer
    Public GroupNumber As Integer
    ''' <summary>
    ''' Fraction this channel carries: of the open-circuit voltage in series mode, of the current in
    ''' parallel mode.
    ''' </summary>
    Public GroupShare As Double
    Public GroupMaster As Boolean
    Public GroupChannelList As ArrayList
    Public GroupOutputVoltage As Double
    Public GroupOutputCurrent As Double
    Public GroupOutputPower As Double
    Public GroupVripHigh As Double
    Public GroupVripLow As Double
    Public GroupIripHigh As Double
    Public GroupIripLow As Double
    Public GroupEmergency As Boolean
    Public GroupOvp As Boolean
    Public GroupFlt As Boolean
    Public GroupOtp As Boolean
    Public GroupOcp As Boolean
    Public GroupOpp As Boolean
    Public GroupPowerSupplyOn As Boolean
    Public GroupCommFail As Boolean
    ''' <summary>
    ''' Group limits used for all clipping. ReadCalConstants copies this channel's own limits into
    ''' them.
    ''' </summary>
    Public GroupMaxVoc As Double
    Public GroupMaxIsc As Double
    Public GroupMaxOvp As Double
    Public GroupMaxOip As Double
    Public GroupMaxPower As Double
    Public GroupSetVoltage As Double 'Added for Group Charging
    Public GroupSetCurrent As Double
    Public HPWGroupShutdown As Boolean

    Public ErrorsCount As Integer
    Public LastError As Byte

    ''' <summary>
    ''' Latched by EndCurveModeMonitor for SG units; this class only ever sets it to True.
    ''' </summary>
    Public VirtualOvpTrip As Boolean
    Public VirtualOvpTimer As Integer
    ''' <summary>
    ''' Open-circuit voltage of the latest translated curve, VcurveTrans(0). The virtual overvoltage
    ''' check compares output voltage against it.
    ''' </summary>
    Public RealTimeVoc As Double
    Public AnalogE As Integer
    Public AnalogT As Integer
    Public PrevE As Double
    Public PrevT As Double
    Public StoredE As Double
    Public StoredT As Double

    Public ExternalSim As Boolean = False

    ''' <summary>
    ''' Capacity of ScopeV and ScopeI, which are indexed 0 to 199.
    ''' </summary>
    Public Const ScopeSamples As Integer = 200
    Public _ScopeSampling As Integer
    Public ScopeV(ScopeSamples - 1) As Double
    Public ScopeI(ScopeSamples - 1) As Double
    Public ScopeTrigger As Double

    Public HeatsinkTemp As Single

    Public TransPmp As Double
    Public TransVmp As Double
    Public TransImp As Double

    ''' <summary>
    ''' Setting Points clamps it to at least 10 and reallocates all seven curve arrays without
    ''' Preserve, which clears their contents. Curves must therefore be regenerated and translated
    ''' afterwards. For example, setting 5 gives 10-element arrays.
    ''' </summary>
    Property Points As Integer
        Get
            Return _points
        End Get
        Set(value As Integer)
            _points = value
            If _points < 10 Then
                _points = 10
            End If
            ReDim IcurveInt(_points - 1)
            ReDim Vcurve(_points - 1)
            ReDim Icurve(_points - 1)
            ReDim Pcurve(_points - 1)
            ReDim VcurveTrans(_points - 1)
            ReDim IcurveTrans(_points - 1)
            ReDim PcurveTrans(_points - 1)
        End Set
    End Property

    ''' <summary>
    ''' Clamps the setting to 0..5 on the DCS model (Model = 1) and to 0..7 on every other model, so
    ''' 9 becomes 5 or 7 and -2 becomes 0. The check uses Model as it is at the time of setting and
    ''' is not repeated when ReadCalConstants changes Model.
    ''' </summary>
    Property AvgFilter As Integer
        Get
            Return _AvgFilter
        End Get
        Set(ByVal value As Integer)
            If Model <> 1 And value > 7 Then
                value = 7
            End If
            If Model = 1 And value > 5 Then
                value = 5
            End If
            If value < 0 Then
                value = 0
            End If
            _AvgFilter = CByte(value)
        End Set
    End Property

    ''' <summary>
    ''' Negative values become 0. Values above 255 make CByte throw OverflowException.
    ''' </summary>
    Property SlewRate As Integer
        Get
            Return _SlewRate
        End Get
        Set(ByVal value As Integer)
            If value < 0 Then
                value = 0
            End If
            _SlewRate = CByte(value)
        End Set
    End Property

    ''' <summary>
    ''' Clamped to 0..15, so 20 is stored as 15.
    ''' </summary>
    Property ScopeSampling As Integer
        Get
            Return _ScopeSampling
        End Get
        Set(ByVal value As Integer)
            If value > 15 Then
                value = 15
            End If
            If value < 0 Then
                value = 0
            End If
            _ScopeSampling = value
        End Set
    End Property

    ''' <summary>
    ''' Caps the energy at FormMain.MaxEnergy and keeps a Q15 copy, so MaxEnergy maps to 32767 and 0
    ''' maps to 0. Negative values are not clamped and give negative codes, down to -32767 at
    ''' -MaxEnergy. CShort rounds halves to even.
    ''' </summary>
    Property ILenergy As Single
        Get
            Return _ILenergy
        End Get
        Set(ByVal value As Single)
            If value > FormMain.MaxEnergy Then
                value = FormMain.MaxEnergy
            End If
            _ILenergy = value
            ILenergyQ15 = CShort(value / FormMain.MaxEnergy * 32767)
        End Set
    End Property

    ''' <summary>
    ''' Completes the exchange the last Begin method started by calling its End method. With
    ''' LastCall at NONE it does nothing.
    ''' </summary>
    Public Sub CallLast(ByVal addr As Short)
        Select Case LastCall
            Case LastCallId.END_REFRESH
                Me.EndRefreshAll(addr)
            Case LastCallId.END_CURVE
                Me.EndIcurveTransfer(addr)
            Case LastCallId.END_MONITOR
                Me.EndCurveModeMonitor(addr)
        End Select
    End Sub



    '********************************************************************
    '*                                                                  *
    '*                     Generate EN50530 Curve                       *
    '*                                                                  *
    '********************************************************************
    '
    '
    Public Sub CreateENcurve()

        ' Builds the EN50530 curve into Vcurve, Icurve and Pcurve and stores the chosen
        ' coefficient set in the private EN_ fields, which TranslateCurve reuses when EN_flag is
        ' set, so this must run first. A static test uses the power level and the voltage EN_Vsel
        ' picks. Otherwise rated values are used.
        Dim s As Integer
        Dim Kdiv As Double, a As Double, Vk As Double
        Dim Vmp As Double, Imp As Double, Io As Double

        s = 0                                                           ' No offset to coefficient table
        ' The coefficient table holds two sets of eight values; EN_TF selects the second set,
        ' starting at index 8.
        If EN_TF Then s = 8                                             ' Applying TRUSTED setting:
        EN_Vmp = EN_Vrated                                              ' define VMPP (to pick the correct of ffu and ffi out of the same list)
        If EN_Vsel = BelmeRixLink.EN_V_sel.MIN Then EN_Vmp = EN_Vmin
        If EN_Vsel = BelmeRixLink.EN_V_sel.RATED Then EN_Vmp = EN_Vrated
        If EN_Vsel = BelmeRixLink.EN_V_sel.MAX Then EN_Vmp = EN_Vmax
        EN_Pmp = EN_Prated * EN_Plevel                                  ' define PMPP

        If EN_Static Then                                                  ' For STATIC test, if necessary:
            E = 1000                                                    ' Force irradiation to 1000 W/m²
            T = 25                                                      ' Force temperature to 25 °C
        Else
            ' Dynamic tests ignore EN_Plevel and EN_Vsel, and EN_Vsel is overwritten with 1
            ' (RATED).
            EN_Pmp = EN_Prated
            EN_Vmp = EN_Vrated
            EN_Vsel = 1
        End If

        EN_ffu = FormMain.En50530_Coefs(s)                          ' Choose coefficients for the right VMPP location
        EN_ffi = FormMain.En50530_Coefs(s + 1)
        EN_cg = FormMain.En50530_Coefs(s + 2) / 1000
        EN_cv = FormMain.En50530_Coefs(s + 3) / 100
        EN_cr = FormMain.En50530_Coefs(s + 4) / 10000
        EN_vl2h = FormMain.En50530_Coefs(s + 5)
        EN_alpha = FormMain.En50530_Coefs(s + 6) / 100
        EN_beta = FormMain.En50530_Coefs(s + 7) / 100

        ' Kdiv sets the voltage scale of the exponential. In a static test it makes the current at
        ' ffu times the top voltage equal a·ffi plus Io, which puts the power at EN_Vmp close to
        ' EN_Pmp.
        Kdiv = (EN_ffu - 1) / Math.Log(1 - EN_ffi)

        ' The top voltage at index 0 is the MPP voltage divided by the voltage fill factor; for
        ' example, 400 V with ffu 0.8 gives 500 V.
        Vk = EN_Vmp / EN_ffu 'Vmp is the parameter Vmo

        a = EN_Pmp / EN_Vmp / EN_ffi

        'Compute Vmp taking into account actual Temperature
        If EN_Static Then
            Vmp = Vk
        Else
            ' Outside static tests, the top voltage follows temperature linearly through beta and
            ' irradiance through the log and resistive terms.
            Vmp = Vk * (1 + EN_beta * (T - 25)) * (Math.Log(E / EN_cg + 1) * EN_cv - EN_cr * E)
        End If

        ' At 0 V the exponential term is zero, so Imp is the current at the 0 V end. It scales
        ' linearly with E and by alpha per degree away from 25.
        Imp = a * E / 1000 * (1 + EN_alpha * (T - 25))
        ' In a static test, Io is the current left at the top voltage.
        Io = a * (1 - EN_ffi) ^ (1 / (1 - EN_ffu)) * E / 1000

        ' The points are spaced in equal voltage steps; with Points 10 and a 500 V top, each step
        ' is about 55.6 V.
        For r As Integer = 0 To Points - 1
            Vcurve(r) = Vmp - Vmp * r / (Points - 1) ' Voltage values from Voc down to 0 for x points
            Icurve(r) = Imp - Io * (Math.E ^ (Vcurve(r) / (Vmp * Kdiv)) - 1)
            Pcurve(r) = Vcurve(r) * Icurve(r)
        Next
    End Sub

    ''' <summary>
    ''' Records any nonzero Status as LastError and counts it, saturating at Integer.MaxValue. A
    ''' zero Status changes neither field, so LastError keeps the most recent fault.
    ''' </summary>
    Public Sub LogErrors()
        If Status Then
            LastError = Status
            If ErrorsCount < Integer.MaxValue Then ErrorsCount += 1
        End If
    End Sub

    Public Function CurrentToVoltage(I As Double, ByRef xval() As Double, ByRef yval() As Double) As Double
        Dim pos As Integer
        Dim low_dist As Double
        Dim high_dist As Double
        Dim low_y As Double
        Dim high_y As Double
        Dim ret As Double

        pos = Array.BinarySearch(yval, I)
        If pos > 0 Then
            ret = xval(pos)
        ElseIf pos = 0 Then
            ret = xval(0)
        Else
            pos = pos Xor -1
            If pos = Points Then
                ret = 0
            ElseIf pos = 0 Then
                ret = xval(0)
            Else
                low_dist = Math.Abs(yval(pos) - I)
                high_dist = Math.Abs(yval(pos - 1) - I)
                low_y = xval(pos)
                high_y = xval(pos - 1)
                ret = high_y + (low_y - high_y) * high_dist / (low_dist + high_dist)
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Finds the current at voltage V. asc_xval holds the voltages in ascending order, the reverse
    ''' of yval's order, so an index pos maps to yval(Points - 1 - pos); with Points 10, an exact
    ''' hit at 3 returns yval(6). Below the lowest voltage it returns yval(Points - 1), the current
    ''' at the lowest voltage. Above the highest voltage it returns 0.
    ''' </summary>
    Public Function VoltageToCurrent(V As Double, ByRef xval() As Double, ByRef yval() As Double, ByRef asc_xval() As Double) As Double
        Dim pos As Integer
        Dim low_dist As Double
        Dim high_dist As Double
        Dim low_y As Double
        Dim high_y As Double
        Dim ret As Double

        pos = Array.BinarySearch(asc_xval, V)
        If pos > 0 Then
            ret = yval(Points - 1 - pos)
        ElseIf pos = 0 Then
            ret = yval(Points - 1)
        Else
            pos = pos Xor -1
            If pos = Points Then
                ret = 0
            ElseIf pos = 0 Then
                ret = yval(Points - 1)
            Else
                low_dist = Math.Abs(asc_xval(pos) - V)
                high_dist = Math.Abs(asc_xval(pos - 1) - V)
                low_y = yval(Points - 1 - pos)
                ' yval(Points - pos) is the current paired with asc_xval(pos - 1), the lower
                ' voltage neighbour.
                high_y = yval(Points - 1 - pos + 1)
                ret = high_y + (low_y - high_y) * high_dist / (low_dist + high_dist)
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Sends command 1, the full setpoint frame, and arms CallLast for EndRefreshAll. Draining
    ''' first discards late replies, so the next Receive pairs with this request. 22 bytes go out:
    ''' length, address and command, four 16-bit codes, the flag byte, the filter, PID P and I, the
    ''' Q15 energy, then the CRC of bytes 0 to 19.
    ''' </summary>
    Public Overridable Sub BeginRefreshAll(ByVal addr As Short)
        Dim snd_buf(22) As Byte '1+1+1+1+2+2+2+2+1+1+1+1+2+2+2 = 22 bytes
        Dim tmp As Integer
        Dim i As UShort

        While uc.Available
            uc.Receive(recv_ep)
        End While

        snd_buf(0) = 22
        snd_buf(1) = 0
        snd_buf(2) = CByte(addr)
        snd_buf(3) = 1
        ' Example: VdacOffset 100, VdacGain 50 and SetVoltage 10 give 600, sent low byte first as
        ' &H58, &H02.
        tmp = CInt(VdacOffset + VdacGain * SetVoltage)
        tmp = tmp And 65535
        snd_buf(4) = CByte(tmp And 255)
        snd_buf(5) = CByte((tmp >> 8) And 255)
        ' With either PID term nonzero, the setpoint is sent as the ADC count that would read
        ' SetCurrent, the inverse of the conversion in EndRefreshAll, rather than as a DAC code.
        ' CUShort throws OverflowException if that count falls outside 0 to 65535.
        If (PID_P Or PID_I) = 0 Then
            tmp = CInt(IdacOffset + IdacGain * SetCurrent)
            tmp = tmp And 65535
            snd_buf(6) = CByte(tmp And 255)
            snd_buf(7) = CByte((tmp >> 8) And 255)
        Else
            i = CUShort((SetCurrent - IadcOffset) / IadcGain)
            snd_buf(6) = CByte(i And 255)
            snd_buf(7) = CByte((i >> 8) And 255)
        End If
        tmp = CInt(OVdacOffset + OVdacGain * SetOvervoltage)
        tmp = tmp And 65535

        snd_buf(8) = CByte(tmp And 255)
        snd_buf(9) = CByte((tmp >> 8) And 255)
        ' On SG units a shutdown also sends the overvoltage code as &HFFFF.
        If (Model = Models.SG) And (SetShutdown = True) Then
            snd_buf(8) = 255
            snd_buf(9) = 255
        End If

        tmp = CInt(OIdacOffset + OIdacGain * SetOvercurrent)
        tmp = tmp And 65535
        snd_buf(10) = CByte(tmp And 255)
        snd_buf(11) = CByte((tmp >> 8) And 255)
        ' Flag byte layout: bits 1 to 3 from SetRelays, bit 4 shutdown, bit 7 manual, bit 0 IL
        ' enable.
        snd_buf(12) = CByte(SetRelays And 14)
        If SetShutdown Then
            snd_buf(12) = CByte(snd_buf(12) Or 16)
        End If
        If SetManual Then
            snd_buf(12) = CByte(snd_buf(12) Or 128)
        End If
        If ILenable Then
            snd_buf(12) = snd_buf(12) Or 1
        End If
        snd_buf(13) = CByte(AvgFilter)
        snd_buf(14) = CByte(PID_P And 255)
        snd_buf(15) = CByte((PID_P >> 8) And 255)
        snd_buf(16) = CByte(PID_I And 255)
        snd_buf(17) = CByte((PID_I >> 8) And 255)
        snd_buf(18) = CByte(ILenergyQ15 And 255)
        snd_buf(19) = CByte((ILenergyQ15 >> 8) And 255)
        i = CRC16(snd_buf, 0, 20)
        snd_buf(20) = CByte(i And 255)
        snd_buf(21) = CByte((i >> 8) And 255)

        uc.Send(snd_buf, 22, send_ep)
        LastCall = LastCallId.END_REFRESH
    End Sub

    ''' <summary>
    ''' Reads the reply to BeginRefreshAll without blocking. If no datagram is waiting, or it is
    ''' shorter than 9 bytes, Status becomes &amp;H40 and is logged, and the measurements keep their
    ''' previous values.
    ''' </summary>
    Public Overridable Sub EndRefreshAll(ByVal addr As Short)
        Dim rcv_buf((21) - 1) As Byte
        Dim tmp As UShort

        If uc.Available = 0 Then
            Status = &H40
            Me.LogErrors()
            Exit Sub
        End If
        rcv_buf = uc.Receive(recv_ep)
        If rcv_buf.Length < 9 Then
            Status = &H40
            Me.LogErrors()
            Exit Sub
        End If

        ' Counts arrive low byte first; for example, &H10, &H27 is 10000 counts, which with
        ' VadcOffset 0 and VadcGain 0.01 is 100 V.
        tmp = CUShort(rcv_buf(2) + rcv_buf(3) * &H100)
        OutputVoltage = VadcOffset + VadcGain * tmp
        tmp = CUShort(rcv_buf(4) + rcv_buf(5) * &H100)
        OutputCurrent = IadcOffset + IadcGain * tmp
        OutputPower = OutputCurrent * OutputVoltage
        Inputs = rcv_buf(6)
        DipSwitch = CByte(rcv_buf(7) And &HFF)         '<- byte 7 is now dip switches (low 8 bits only)
        Status = rcv_buf(8)
        ' Only a 12-byte reply carries the measured energy, in bytes 10-11; other lengths leave
        ' ILenergyMeas unchanged.
        If rcv_buf.Length = 12 Then
            ILenergyMeas = (rcv_buf(10) + rcv_buf(11) * 256) / 1.5625 / MaxIsc
        End If

        Me.LogErrors()
    End Sub

    ''' <summary>
    ''' Sends command 6 and arms CallLast for EndCurveModeMonitor. The frame carries no voltage or
    ''' current setpoint, only the flags, filter, PID P and I, energy, and the overvoltage and
    ''' overcurrent codes. The flag byte matches BeginRefreshAll except that bit 6 carries SetPause
    ''' and no manual bit is sent. The CRC covers bytes 0 to 15.
    ''' </summary>
    Public Overridable Sub BeginCurveModeMonitor(ByVal addr As Short)
        Dim snd_buf(18) As Byte '1+1+1+1+1+1+2+2+2+2+2 = 18 bytes
        Dim i As UShort
        Dim Tmp As Integer

        While uc.Available
            uc.Receive(recv_ep)
        End While

        snd_buf(0) = 18
        snd_buf(1) = 0
        snd_buf(2) = CByte(addr)
        snd_buf(3) = 6

        snd_buf(4) = CByte(SetRelays And 14)
        If SetShutdown Then
            snd_buf(4) = CByte(snd_buf(4) Or 16)
        End If
        If SetPause Then
            snd_buf(4) = CByte(snd_buf(4) Or &H40)
        End If
        If ILenable Then
            snd_buf(4) = snd_buf(4) Or 1
        End If

        snd_buf(5) = AvgFilter
        snd_buf(6) = CByte(PID_P And 255)
        snd_buf(7) = CByte((PID_P >> 8) And 255)
        snd_buf(8) = CByte(PID_I And 255)
        snd_buf(9) = CByte((PID_I >> 8) And 255)
        snd_buf(10) = CByte(ILenergyQ15 And 255)
        snd_buf(11) = CByte((ILenergyQ15 >> 8) And 255)
        Tmp = CInt(OVdacOffset + OVdacGain * SetOvervoltage)
        Tmp = Tmp And &HFFFFI
        snd_buf(12) = CByte(Tmp And 255)
        snd_buf(13) = CByte((Tmp >> 8) And 255)
        If (Model = Models.SG) And (SetShutdown = True) Then
            snd_buf(12) = 255
            snd_buf(13) = 255
        End If
        Tmp = CInt(OIdacOffset + OIdacGain * SetOvercurrent)
        Tmp = Tmp And &HFFFFI
        snd_buf(14) = CByte(Tmp And 255)
        snd_buf(15) = CByte((Tmp >> 8) And 255)

        i = CRC16(snd_buf, 0, 16)
        snd_buf(16) = CByte(i And 255)
        snd_buf(17) = CByte((i >> 8) And 255)

        uc.Send(snd_buf, 18, send_ep)
        LastCall = LastCallId.END_MONITOR
    End Sub

    ''' <summary>
    ''' Decodes a monitor reply of at least 21 bytes: voltage and current counts, inputs, DIP
    ''' switches, a 32-bit voltage-current product, four ripple extremes and the status. It then
    ''' runs SG virtual overvoltage detection. A missing or short reply sets Status to &amp;H40 and
    ''' returns before that logic, so its timer neither advances nor resets on that tick.
    ''' </summary>
    Public Overridable Sub EndCurveModeMonitor(ByVal addr As Short)
        Dim rcv_buf((31) - 1) As Byte
        Dim tmp As UShort
        Dim tmp32 As Long
        Dim vip_factor As Integer
        Dim Vout As UShort
        Dim VirtualOvpBeginning As Boolean = False

        If Model = Models.SG Then
            vip_factor = 16384 '2^14 for DC Source (VIP in 2 parts with 14 bits each)
        Else
            vip_factor = 2048 '2^11 for Solar Array (VIP in 2 parts with 11 bits each)
        End If

        If uc.Available = 0 Then
            Status = &H40
            Me.LogErrors()
            Exit Sub
        End If
        rcv_buf = uc.Receive(recv_ep)
        If rcv_buf.Length < 21 Then
            Status = &H40
            Me.LogErrors()
            Exit Sub
        End If

        tmp = CUShort(rcv_buf(2) + rcv_buf(3) * &H100)
        OutputVoltage = VadcOffset + VadcGain * tmp
        Vout = tmp
        tmp = CUShort(rcv_buf(4) + rcv_buf(5) * &H100)
        OutputCurrent = IadcOffset + IadcGain * tmp
        Inputs = rcv_buf(6)
        DipSwitch = CByte(rcv_buf(7) And &HFF)
        ' Bytes 8-11 form a little-endian 32-bit value; Long holds it without a sign problem.
        tmp32 = rcv_buf(8) + rcv_buf(9) * &H100 + rcv_buf(10) * &H10000 + rcv_buf(11) * &H1000000

        ' Power is the expansion of (VadcOffset + VadcGain·v)(IadcOffset + IadcGain·i), with v·i
        ' taken from tmp32 times vip_factor instead of the product of the two samples. tmp must
        ' still hold the current count here, which is why the ripple decoding that reuses tmp
        ' comes after.
        OutputPower = VadcOffset * IadcOffset
        OutputPower += VadcOffset * IadcGain * tmp
        OutputPower += VadcGain * Vout * IadcOffset
        OutputPower += VadcGain * IadcGain * tmp32 * vip_factor

        tmp = CUShort(rcv_buf(12) + rcv_buf(13) * &H100)
        VRippleHigh = VadcOffset + VadcGain * tmp
        tmp = CUShort(rcv_buf(14) + rcv_buf(15) * &H100)
        VRippleLow = VadcOffset + VadcGain * tmp
        tmp = CUShort(rcv_buf(16) + rcv_buf(17) * &H100)
        IRippleHigh = IadcOffset + IadcGain * tmp
        tmp = CUShort(rcv_buf(18) + rcv_buf(19) * &H100)
        IRippleLow = IadcOffset + IadcGain * tmp

        Status = rcv_buf(20)
        ' Only a 24-byte reply carries the energy, in bytes 22-23.
        If rcv_buf.Length = 24 Then
            ILenergyMeas = (rcv_buf(22) + rcv_buf(23) * 256) / 1.5625 / MaxIsc
        End If

        Me.LogErrors()

        If Model = Models.SG Then
            'Creating a virtual OVP trip based on detecting large power spikes at the beginning of the trace (when the unit voltage search for the correct V)
            If (SetVoltage / MaxVoc > 0.05) And ((SetRelays And 8) <> 0) And (SetShutdown = False) And ((Inputs And 1) <> 0) Then
                ' A suspect tick has current under 1% of MaxIsc while the voltage is below 95% of
                ' the curve's open-circuit voltage.
                If (OutputCurrent / MaxIsc < 0.01) And ((OutputVoltage / RealTimeVoc) < 0.95) Then
                    VirtualOvpBeginning = True
                End If

                ' Consecutive suspect ticks accumulate. Any armed tick that is not suspect
                ' restarts the count, and once the trip is latched the count stays 0.
                If (VirtualOvpBeginning = True) And (VirtualOvpTrip = False) Then
                    VirtualOvpTimer += 1
                Else
                    VirtualOvpTimer = 0
                End If
            End If

            ' Example: with CurveTicks 5, the trip latches on the 16th consecutive suspect reply.
            If VirtualOvpTimer > (3 * FormMain.CurveTicks) Then 'Detect an OVP trip at the beginning of the trace for longer than 3 times the CurveTicks value selected in the setup menu.
                VirtualOvpTrip = True
                VirtualOvpTimer = 0
            End If

            ' Inputs is rewritten from each reply first, so the latched trip is re-reported
            ' through bit 5 on every later reply.
            If VirtualOvpTrip = True Then
                Inputs = Inputs Or &H20
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends the table as two datagrams: command 4 with the first half of IcurveInt and command 5
    ''' with the second, each with the voltage DAC code in bytes 4-5 and a CRC in the last two
    ''' bytes. It then arms CallLast for EndIcurveTransfer, which reads a single reply. With even
    ''' Points, each frame is 6 header bytes, two bytes per code for Points / 2 codes, and 2 CRC
    ''' bytes; Points 100 gives 108-byte frames of 50 codes. CreateIcurveBuffer must fill IcurveInt
    ''' first.
    ''' </summary>
    Public Overridable Sub BeginIcurveTransfer(ByVal addr As Short)
        Dim snd_buf1((_points + 8) - 1) As Byte
        Dim snd_buf2((_points + 8) - 1) As Byte
        Dim len As Integer = (_points + 8)
        Dim hlen As Integer = CInt(_points / 2)
        Dim i As Integer, tmp As Integer, crc As UShort

        While uc.Available
            uc.Receive(recv_ep)
        End While

        '
        'Transfer the first part of the IcurveInt
        snd_buf1(0) = CByte(len And 255)
        snd_buf1(1) = CByte((len >> 8) And 255)
        snd_buf1(2) = CByte(addr)
        snd_buf1(3) = 4
        tmp = CInt(VdacOffset + VdacGain * SetVoltage)
        tmp = tmp And 65535
        snd_buf1(4) = CByte(tmp And 255)
        snd_buf1(5) = CByte((tmp >> 8) And 255)
        For i = 0 To hlen - 1
            snd_buf1(6 + 2 * i) = CByte(IcurveInt(i) And 255)
            snd_buf1(7 + 2 * i) = CByte((IcurveInt(i) >> 8) And 255)
        Next
        crc = CRC16(snd_buf1, 0, 255)
        snd_buf1(len - 2) = CByte(crc And 255)
        snd_buf1(len - 1) = CByte((crc >> 8) And 255)
        '
        'Transfer the second part of the IcurveInt
        snd_buf2(0) = CByte(len And 255)
        snd_buf2(1) = CByte((len >> 8) And 255)
        snd_buf2(2) = CByte(addr)
        snd_buf2(3) = 5
        ' The second frame reuses the voltage code computed for the first.
        snd_buf2(4) = CByte(tmp And 255)
        snd_buf2(5) = CByte((tmp >> 8) And 255)
        For i = 0 To hlen - 1
            snd_buf2(6 + 2 * i) = CByte(IcurveInt(i + hlen) And 255)
            snd_buf2(7 + 2 * i) = CByte((IcurveInt(i + hlen) >> 8) And 255)
        Next
        crc = CRC16(snd_buf2, 0, 255)
        snd_buf2(len - 2) = CByte(crc And 255)
        snd_buf2(len - 1) = CByte((crc >> 8) And 255)

        uc.Send(snd_buf1, len, send_ep)
        uc.Send(snd_buf2, len, send_ep)
        LastCall = LastCallId.END_CURVE
    End Sub

    ''' <summary>
    ''' Handles the reply to the curve upload the same way EndRefreshAll does. It decodes voltage,
    ''' current, inputs, DIP switches and status, but not power or energy, so OutputPower keeps its
    ''' last value.
    ''' </summary>
    Public Overridable Sub EndIcurveTransfer(ByVal addr As Short)
        Dim rcv_buf((21) - 1) As Byte
        Dim tmp As UShort

        If uc.Available = 0 Then
            Status = &H40
            Me.LogErrors()
            Exit Sub
        End If
        rcv_buf = uc.Receive(recv_ep)
        If rcv_buf.Length < 9 Then
            Status = &H40
            Me.LogErrors()
            Exit Sub
        End If

        tmp = CUShort(rcv_buf(2) + rcv_buf(3) * &H100)
        OutputVoltage = VadcOffset + VadcGain * tmp
        tmp = CUShort(rcv_buf(4) + rcv_buf(5) * &H100)
        OutputCurrent = IadcOffset + IadcGain * tmp
        Inputs = rcv_buf(6)
        DipSwitch = CByte(rcv_buf(7) And &HFF)         '<- byte 7
        Status = rcv_buf(8)

        Me.LogErrors()
    End Sub

    ''' <summary>
    ''' Turns the translated curve into IcurveInt, a table of currents indexed by measured voltage.
    ''' Entry i-1 holds the current at the raw ADC count i·65536/Points, converted to volts. Codes
    ''' are ADC counts when either PID term is nonzero and DAC codes otherwise, matching
    ''' BeginRefreshAll. Each current is floored at imin, which is 1% of MaxIsc but at least 0.1.
    ''' TranslateCurve or ClipTransCurve must run first.
    ''' </summary>
    Public Overridable Sub CreateIcurveBuffer()
        Dim i As Integer, j As Integer
        Dim tot_v As Double, tot_i As Double

        Dim VtCurve(Points - 1) As Double
        Dim rVtCurve(Points - 1) As Double
        Dim aScIsc(Points - 1) As Double
        Dim rScIsc(Points - 1) As Double

        Dim vt As Double
        Dim it As Double

        ' Converting the Short result to Boolean makes it True for any nonzero PID term.
        Dim Current_Loop As Boolean = (PID_P Or PID_I)
        Dim imin As Single = MaxIsc * 0.01
        If imin < 0.1 Then
            imin = 0.1
        End If

        'IF the BelmeRixLink is a SERIES SLAVE, then it is ignoring ALL the voltage array stuff and just use the current curve from Voc to Imp !!
        If GroupStatus = Grouping.GROUP_SERIES And Not GroupMaster Then         'Group Charging
            If (Current_Loop) Then
                i = (CInt((FormMain.SeriesModeSlavesCurrentMult * IcurveTrans(_points - 1) - IadcOffset) / IadcGain))
            Else
                i = CInt(IdacOffset + FormMain.SeriesModeSlavesCurrentMult * IcurveTrans(_points - 1) * IdacGain)
            End If
            If i > 65535 Then
                i = 65535
            End If
            For j = 0 To Points - 1
                IcurveInt(j) = CUShort(i)
            Next
            Exit Sub
        End If

        vt = 0                  'Removing any requirement for VicurveTrans() to start from 0V now -added here (Group Charging)
        it = 1
        ' A series master subtracts the part of the open-circuit voltage carried by the other
        ' channels; with VcurveTrans(0) 600 V and GroupShare 0.25 the shift is 450 V, and points
        ' below it become 0 V. In parallel mode, currents are scaled by GroupShare instead.
        If GroupStatus = Grouping.GROUP_SERIES And GroupMaster Then
            vt = VcurveTrans(0) * (1 - GroupShare)
        End If
        If GroupStatus = Grouping.GROUP_PARALLEL Then
            it = GroupShare
        End If

        ' VtCurve keeps the descending voltage order, rVtCurve holds the same voltages reversed
        ' into ascending order for the binary search in VoltageToCurrent, and aScIsc holds the
        ' matching currents.
        For i = 0 To Points - 1
            j = Points - 1 - i
            VtCurve(i) = (VcurveTrans(i) - vt)
            If VtCurve(i) < 0 Then
                VtCurve(i) = 0
            End If
            rVtCurve(i) = (VcurveTrans(j) - vt)
            If rVtCurve(i) < 0 Then
                rVtCurve(i) = 0
            End If
            aScIsc(i) = IcurveTrans(i) * it
            rScIsc(i) = VtCurve(i) * aScIsc(i)
        Next

        ' Sampling starts at i = 1, so the first entry is one step above zero counts and the last
        ' is count 65536; with Points 100 the step is 655.36 counts. Voltages that fall below zero
        ' after the offset are treated as 0 V.
        For i = 1 To Points
            tot_v = VadcOffset + VadcGain * (i * 65536 / Points)
            If tot_v < 0 Then
                tot_v = 0
            End If
            tot_i = VoltageToCurrent(tot_v, VtCurve, aScIsc, rVtCurve)
            If tot_i < imin Then
                tot_i = imin
            End If

            If Current_Loop Then
                ' CUShort throws OverflowException if a code falls outside 0 to 65535, so the
                ' scaled curve must stay within the calibrated range.
                IcurveInt(i - 1) = CUShort((tot_i - IadcOffset) / IadcGain)
            Else
                IcurveInt(i - 1) = CUShort(IdacOffset + tot_i * IdacGain)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the voltage and current ADC and DAC conversions to identity (offset 0, gain 1), so
    ''' codes equal engineering values. The overvoltage and overcurrent constants are left to
    ''' ResetOVOICalConstants.
    ''' </summary>
    Public Sub ResetVICalConstants()
        VadcOffset = 0
        VadcGain = 1
        IadcOffset = 0
        IadcGain = 1
        VdacOffset = 0
        VdacGain = 1
        IdacOffset = 0
        IdacGain = 1
    End Sub

    ''' <summary>
    ''' Sets the overvoltage and overcurrent DAC conversions to identity (offset 0, gain 1).
    ''' </summary>
    Public Sub ResetOVOICalConstants()
        OVdacOffset = 0
        OVdacGain = 1
        OIdacOffset = 0
        OIdacGain = 1
    End Sub

    ''' <summary>
    ''' Sends command 7 with a 128-byte block that ReadCalConstants decodes the same way. Bytes 0-71
    ''' hold 18 Singles (the twelve conversion constants, then the six limits), bytes 72-91 hold the
    ''' serial number in ASCII, and the rest is zero. Unlike the Begin/End pairs, it waits for the
    ''' reply itself for up to the 100 ms receive timeout and takes Status from reply byte 1.
    ''' </summary>
    Public Overridable Sub WriteCalConstants(ByVal addr As Short)
        Dim sw As New Stopwatch
        Dim snd_buf(134) As Byte
        Dim rcv_buf(10) As Byte
        Dim crc As UShort
        Dim i As Integer
        Dim conf(127) As Byte

        'Empty the receive buffer
        While uc.Available
            uc.Receive(recv_ep)
        End While

        'Create buffer
        Array.ConstrainedCopy(BitConverter.GetBytes(VadcOffset), 0, conf, 0, 4)                 'Byte 0 - 3
        Array.ConstrainedCopy(BitConverter.GetBytes(VadcGain), 0, conf, 4, 4)                   'Byte 4 - 7
        Array.ConstrainedCopy(BitConverter.GetBytes(IadcOffset), 0, conf, 8, 4)                 'Byte 8 - 11
        Array.ConstrainedCopy(BitConverter.GetBytes(IadcGain), 0, conf, 12, 4)                  'Byte 12 - 15
        Array.ConstrainedCopy(BitConverter.GetBytes(VdacOffset), 0, conf, 16, 4)                'Byte 16 - 19
        Array.ConstrainedCopy(BitConverter.GetBytes(VdacGain), 0, conf, 20, 4)                  'Byte 20 - 23
        Array.ConstrainedCopy(BitConverter.GetBytes(IdacOffset), 0, conf, 24, 4)                'Byte 24 - 27
        Array.ConstrainedCopy(BitConverter.GetBytes(IdacGain), 0, conf, 28, 4)                  'Byte 28 - 31
        Array.ConstrainedCopy(BitConverter.GetBytes(OVdacOffset), 0, conf, 32, 4)               'Byte 32 - 35
        Array.ConstrainedCopy(BitConverter.GetBytes(OVdacGain), 0, conf, 36, 4)                 'Byte 36 - 39
        Array.ConstrainedCopy(BitConverter.GetBytes(OIdacOffset), 0, conf, 40, 4)               'Byte 40 - 43
        Array.ConstrainedCopy(BitConverter.GetBytes(OIdacGain), 0, conf, 44, 4)                 'Byte 44 - 47
        Array.ConstrainedCopy(BitConverter.GetBytes(MaxVoc), 0, conf, 48, 4)                    'Byte 48 - 51
        Array.ConstrainedCopy(BitConverter.GetBytes(MaxIsc), 0, conf, 52, 4)                    'Byte 52 - 55
        Array.ConstrainedCopy(BitConverter.GetBytes(MaxOvp), 0, conf, 56, 4)                    'Byte 56 - 59
        Array.ConstrainedCopy(BitConverter.GetBytes(MinOvp), 0, conf, 60, 4)                    'Byte 60 - 63
        Array.ConstrainedCopy(BitConverter.GetBytes(MaxOip), 0, conf, 64, 4)                    'Byte 64 - 67
        Array.ConstrainedCopy(BitConverter.GetBytes(MaxPower), 0, conf, 68, 4)                  'Byte 68 - 71
        ' ConstrainedCopy needs at least 20 source bytes, so SerialNumber must be set and hold at
        ' least 20 ASCII characters, or this throws. Longer serial numbers are cut to 20
        ' characters.
        Array.ConstrainedCopy(System.Text.Encoding.ASCII.GetBytes(SerialNumber), 0, conf, 72, 20)    'Byte 72 - 91

        snd_buf(0) = 134
        snd_buf(1) = 0
        snd_buf(2) = CByte(addr)
        snd_buf(3) = 7

        For i = 0 To 127
            snd_buf(i + 4) = conf(i)                                                               'Byte 4 - 131
        Next

        crc = CRC16(snd_buf, 0, 132)
        snd_buf(132) = CByte(crc And 255)
        snd_buf(133) = CByte((crc >> 8) And 255)

        uc.Send(snd_buf, 134, send_ep)

        ' A timeout or socket error becomes a 1-byte buffer, so the length check below flags it
        ' with &H40 while keeping any Status bits already set. Leftover datagrams are drained so
        ' they cannot pair with a later request.
        Try
            rcv_buf = uc.Receive(recv_ep)
        Catch ex As Exception
            While uc.Available
                uc.Receive(recv_ep)
            End While
            ReDim rcv_buf(0)
        End Try

        If rcv_buf.Length < 2 Then
            Status = Status Or &H40
            LogErrors()
            Exit Sub
        End If

        Status = rcv_buf(1)
        LogErrors()
    End Sub

    ''' <summary>
    ''' Sends command 8 and decodes the 128-byte block from a reply of at least 132 bytes, with
    ''' status at byte 129 and the block CRC at bytes 130-131. A short reply, nonzero status or CRC
    ''' mismatch (&amp;H80) returns with every constant unchanged, and DummyRead stops right after
    ''' those checks. On success it loads calibration and limits, mirrors the limits into the Group
    ''' fields, reads the firmware text and variant, and derives Model.
    ''' </summary>
    Public Overridable Sub ReadCalConstants(Addr As Short, DummyRead As Boolean)
        Dim conf(127) As Byte
        Dim snd_buf(6) As Byte
        Dim crc As UShort
        Dim MNUMBER As String
        Dim rcv_buf(250) As Byte

        While uc.Available
            uc.Receive(recv_ep)
        End While

        snd_buf(0) = 6                                          'LENGTH LSB
        snd_buf(1) = 0                                          'LENGTH MSB
        snd_buf(2) = CByte(Addr)                                'DEVICE ADDRESS
        snd_buf(3) = 8                                          'COMMAND
        crc = CRC16(snd_buf, 0, 4)
        snd_buf(4) = CByte(crc And 255)                         'CRC LSB
        snd_buf(5) = CByte((crc >> 8) And 255)                  'CRC MSB

        uc.Send(snd_buf, 6, send_ep)

        Try
            rcv_buf = uc.Receive(recv_ep)
        Catch ex As Exception
            While uc.Available
                uc.Receive(recv_ep)
            End While
            ReDim rcv_buf(0)
        End Try

        If rcv_buf.Length < 132 Then
            Status = Status Or &H40
            LogErrors()
            Exit Sub
        End If

        Status = rcv_buf(129)
        LogErrors()
        If Status Then Exit Sub

        ' The nine ASCII bytes at 92 decide the offset: on a match the block starts at byte 0,
        ' otherwise at byte 1.
        MNUMBER = System.Text.Encoding.ASCII.GetString(rcv_buf, 92, 9)
        If MNUMBER = "PVSIM32 M" Then
            For i As Integer = 0 To 127
                conf(i) = rcv_buf(i)                                                               'The 128 bytes config info start at byte 0
            Next
        Else
            For i As Integer = 1 To 128
                conf(i - 1) = rcv_buf(i)                                                               'The 128 bytes config info start at byte 1
            Next
        End If

        ' The CRC is recomputed over the extracted block only, not the header bytes.
        crc = CRC16(conf, 0, 128)
        If CUShort(rcv_buf(130) + rcv_buf(131) * 256) <> crc Then
            Status = Status Or &H80
            LogErrors()
            Exit Sub
        End If

        If DummyRead Then Exit Sub

        VadcOffset = BitConverter.ToSingle(conf, 0)
        VadcGain = BitConverter.ToSingle(conf, 4)
        IadcOffset = BitConverter.ToSingle(conf, 8)
        IadcGain = BitConverter.ToSingle(conf, 12)
        VdacOffset = BitConverter.ToSingle(conf, 16)
        VdacGain = BitConverter.ToSingle(conf, 20)
        IdacOffset = BitConverter.ToSingle(conf, 24)
        IdacGain = BitConverter.ToSingle(conf, 28)
        OVdacOffset = BitConverter.ToSingle(conf, 32)
        OVdacGain = BitConverter.ToSingle(conf, 36)
        OIdacOffset = BitConverter.ToSingle(conf, 40)
        OIdacGain = BitConverter.ToSingle(conf, 44)
        MaxVoc = BitConverter.ToSingle(conf, 48)
        GroupMaxVoc = MaxVoc
        MaxIsc = BitConverter.ToSingle(conf, 52)
        GroupMaxIsc = MaxIsc
        MaxOvp = BitConverter.ToSingle(conf, 56)
        GroupMaxOvp = MaxOvp
        MinOvp = BitConverter.ToSingle(conf, 60)
        MaxOip = BitConverter.ToSingle(conf, 64)
        GroupMaxOip = MaxOip
        MaxPower = BitConverter.ToSingle(conf, 68)
        GroupMaxPower = MaxPower
        SerialNumber = System.Text.Encoding.ASCII.GetString(conf, 72, 20)
        FirmwareVersion = System.Text.Encoding.ASCII.GetString(conf, 92, 20)
        ModelVariant = CByte(conf(112))

        If Single.IsNaN(MaxVoc) Then
            MaxVoc = 0
        End If

        ' Mid is 1-based, so characters 9 to 12 of the firmware text select the model. An
        ' unrecognised code leaves Model unchanged.
        MNUMBER = Mid(FirmwareVersion, 9, 4)
        If MNUMBER = "M001" Then Model = Models.DCS
        If MNUMBER = "M002" Then Model = Models.SG
        If MNUMBER = "M003" Then Model = Models.ETS
        If MNUMBER = "M007" Then Model = Models.ETS
        If MNUMBER = "M004" Then
            Model = Models.ETS_LIN
            ' For ETS_LIN, the variant comes from MaxVoc lying within 0.1 V of one of five
            ' ratings. Other values keep the variant byte read from the block.
            If Math.Abs(MaxVoc - 60) < 0.1 Then ModelVariant = 8
            If Math.Abs(MaxVoc - 80) < 0.1 Then ModelVariant = 9
            If Math.Abs(MaxVoc - 100) < 0.1 Then ModelVariant = 10
            If Math.Abs(MaxVoc - 150) < 0.1 Then ModelVariant = 11
            If Math.Abs(MaxVoc - 300) < 0.1 Then ModelVariant = 12
        End If
        ' HPW units keep MaxOip and MaxPower from the block and return here. Every other model
        ' clears MaxOip and derives MaxPower from MaxVoc and MaxIsc.
        If MNUMBER = "M005" Or MNUMBER = "M006" Then                'It is an ETSIND
            Model = Models.HPW
            ModelVariant = 13
            Exit Sub
        End If
        MaxOip = 0
        GroupMaxOip = 0
        ' MaxPower is in units of 1000 V·A because TranslateCurve clips at GroupMaxPower times
        ' 1000; 600 V and 10 A give 6 here and a 6000 V·A cap.
        MaxPower = MaxVoc * MaxIsc / 1000
        GroupMaxPower = MaxPower
    End Sub

    ''' <summary>
    ''' Computes a byte-wise, table-driven CRC-16 over length bytes starting at offset, with an
    ''' initial value of 0. The table is rebuilt on every call. Callers append the result low byte
    ''' first.
    ''' </summary>
    Function CRC16(ByVal bytes() As Byte, ByVal offset As UShort, ByVal length As UShort) As UShort
        Dim i As UShort
        Dim crc As UShort = 0
        init_crc16_tab()
        For i = offset To offset + length - 1
            crc = update_crc_16(crc, bytes(i))
        Next
        Return CUShort(crc)
    End Function

    ''' <summary>
    ''' Folds one byte in: the low byte of crc Xor c indexes the table, and the entry is Xor'ed with
    ''' crc shifted right 8.
    ''' </summary>
    Function update_crc_16(ByVal crc As UShort, ByVal c As Byte) As UShort
        Dim tmp As UShort
        Dim short_c As UShort = CUShort(0 Or (255 And c))
        tmp = crc Xor short_c
        crc = CUShort(crc >> 8) Xor crc_tab16(tmp And 255)
        Return crc
    End Function

    ''' <summary>
    ''' Fills entry n with the CRC of the single byte n. It makes eight right shifts and Xors in
    ''' &amp;HA001 whenever the low bit of crc Xor data is 1, so bits are taken least significant
    ''' first.
    ''' </summary>
    Sub init_crc16_tab()
        Dim i As Short
        For i = 0 To 255
            Dim j As Short
            Dim crc As UShort = 0
            Dim c As UShort = CUShort(i)

            For j = 0 To 7
                If (crc Xor c) And 1 Then
                    crc = CUShort((crc >> 1) Xor &HA001)
                Else
                    crc >>= 1
                End If
                c >>= 1
            Next
            crc_tab16(i) = crc
        Next
    End Sub

    ''' <summary>
    ''' The 100 ms timeout stops the calibration reads and writes from blocking indefinitely when a
    ''' unit does not answer.
    ''' </summary>
    Public Sub New()
        uc.Client.ReceiveTimeout = 100
        GroupChannelList = New ArrayList
    End Sub


    '********************************************************************
    '*                                                                  *
    '*                   Translate Fixed Point Curve to System        *
    '*                                                                  *
    '********************************************************************
    '
    '
    '   This routine translates the Vcurve and Icurve into System Volts and
    '   System Current.
    '
    '   Group mode handling added
    '
    Sub TranslateCurve(UpdateMppInterpolation As Boolean)

        ' Produces VcurveTrans, IcurveTrans and PcurveTrans for the current T and E, clips them to
        ' the group limits, finds the MPP and updates RealTimeVoc. With EN_flag it regenerates the
        ' EN50530 curve from the coefficients CreateENcurve stored and copies it unscaled;
        ' otherwise it scales the stored Vcurve and Icurve. UpdateMppInterpolation shifts the last
        ' MPP into the previous one for InterpolateMPP. PSmode copies the top voltage and the
        ' lowest-voltage current into SetVoltage and SetCurrent.
        Dim c As Double     'Temperature Coeficient
        Dim ce As Double    'Irradiance Coeficient
        Dim MppPower As Double
        Dim VmppTrans As Double = 0
        Dim ImppTrans As Double = 0
        Dim d As Integer

        If EN_flag = True Then                                          ' EN50530 curve generation
            Dim Kdiv As Double  'En50530 difference for imp equation
            Dim a As Double, Vk As Double
            Dim Vmp As Double, Imp As Double, Io As Double

            ' Same model as CreateENcurve, but it neither reloads coefficients nor forces E and T,
            ' so dynamic tests follow live irradiance and temperature.
            Kdiv = (EN_ffu - 1) / Math.Log(1 - EN_ffi)

            Vk = EN_Vmp / EN_ffu                                            'Vmp is the parameter Vmo

            a = EN_Pmp / EN_Vmp / EN_ffi

            'Compute Vmp taking into account actual Temperature
            If EN_Static Then
                Vmp = Vk
            Else
                Vmp = Vk * (1 + EN_beta * (T - 25)) * (Math.Log(E / EN_cg + 1) * EN_cv - EN_cr * E)
            End If

            Imp = a * E / 1000 * (1 + EN_alpha * (T - 25))
            Io = a * (1 - EN_ffi) ^ (1 / (1 - EN_ffu)) * E / 1000

            For y As Integer = 0 To Points - 1
                Vcurve(y) = Vmp - Vmp * y / (Points - 1)
                Icurve(y) = Imp - Io * (Math.E ^ (Vcurve(y) / (Vmp * Kdiv)) - 1)
                Pcurve(y) = Vcurve(y) * Icurve(y)
            Next

            ' If group charging, then the voltage of the series channel is scaled by its share
            If GroupStatus = Grouping.GROUP_SERIES Then
                RealTimeVoc *= GroupShare
            End If

            If RealTimeVoc > MaxVoc Then
                RealTimeVoc = MaxVoc
            End If
            If RealTimeVoc < 0 Then
                RealTimeVoc = 0
            End If

            ' Checks to make sure that the current and voltage values are within the range of the ADC.
            Clip = False
            MppPower = 0

            For d = 0 To _points - 1

                VcurveTrans(d) = Vcurve(d)    ' Copy The vector to be changed in the conditonals
                IcurveTrans(d) = Icurve(d)

                ' Limits apply in order: voltage to GroupMaxVoc, current to GroupMaxIsc, then
                ' power to GroupMaxPower·1000 by lowering the current at that voltage. Negative
                ' values become 0 without setting Clip.
                If VcurveTrans(d) > GroupMaxVoc Then
                    Clip = True
                    VcurveTrans(d) = GroupMaxVoc
                End If

                If VcurveTrans(d) < 0.0 Then
                    VcurveTrans(d) = 0.0
                End If
                If IcurveTrans(d) > GroupMaxIsc Then
                    Clip = True
                    IcurveTrans(d) = GroupMaxIsc
                End If
                If IcurveTrans(d) < 0.0 Then
                    IcurveTrans(d) = 0.0
                End If

                PcurveTrans(d) = VcurveTrans(d) * IcurveTrans(d)

                If PcurveTrans(d) > GroupMaxPower * 1000 Then
                    Clip = True
                    PcurveTrans(d) = GroupMaxPower * 1000
                    IcurveTrans(d) = PcurveTrans(d) / VcurveTrans(d)
                End If

                ' The MPP is the first point with the largest power. A later point with equal
                ' power does not replace it, so ties favour the higher-voltage end.
                If PcurveTrans(d) > MppPower Then
                    MppPower = PcurveTrans(d)
                    VmppTrans = VcurveTrans(d)
                    ImppTrans = IcurveTrans(d)
                End If

            Next
            TransPmp = MppPower
            TransVmp = VmppTrans
            TransImp = ImppTrans

            RealTimeVoc = VcurveTrans(0)

            'Keep both old and current MPP values to interpolate them when Ideal PPT mode is NOT selected
            If UpdateMppInterpolation = True Then
                MPPpowerPrev = MPPpowerLast
                MPPvoltagePrev = MPPvoltageLast
                MPPcurrentPrev = MPPcurrentLast
                MPPpowerLast = TransPmp
                MPPvoltageLast = TransVmp
                MPPcurrentLast = TransImp
            End If

            ' Solar Power Simulation
            If PSmode = True Then
                SetVoltage = CSng(VcurveTrans(0))
                SetCurrent = CSng(IcurveTrans(_points - 1))
            End If
        Else                                                            ' Classic PVSIM generator... assume that any garbage input will be detected by the SG
            ' Example: T 35 with Tref 25, Vcoef -0.4 and E equal to Eref gives c = 0.96. With
            ' Pcoef -0.5 the current factor is 0.95 / 0.96, so power scales by exactly 0.95. Kcoef
            ' shifts voltage with the log of E relative to the log of Eref.
            If E > 0 Then
                c = (T - Tref) * Vcoef / 100 + 1
                c *= (1 + Kcoef * ((Math.Log(E) / Math.Log(Eref)) - 1))
                ce = ((T - Tref) * Pcoef / 100 + 1) * E / Eref / c
            Else
                ' Irradiance of zero or below skips the logarithm and yields an all-zero curve.
                c = 0
                ce = 0
            End If

            ' If group charging, then the voltage of the series channel is scaled by its share
            If GroupStatus = Grouping.GROUP_SERIES Then
                RealTimeVoc *= GroupShare
            End If

            If RealTimeVoc > MaxVoc Then
                RealTimeVoc = MaxVoc
            End If
            If RealTimeVoc < 0 Then
                RealTimeVoc = 0
            End If

            ' Checks to make sure that the current and voltage values are within the range of the ADC.
            ' You cant put Voc and Isc that dont fit in the power supply ADC.
            Clip = False
            MppPower = 0

            For d = 0 To _points - 1

                VcurveTrans(d) = Vcurve(d) * c
                IcurveTrans(d) = Icurve(d) * ce

                If VcurveTrans(d) > GroupMaxVoc Then
                    Clip = True
                    VcurveTrans(d) = GroupMaxVoc
                End If

                If VcurveTrans(d) < 0.0 Then
                    VcurveTrans(d) = 0.0
                End If
                If IcurveTrans(d) > GroupMaxIsc Then
                    Clip = True
                    IcurveTrans(d) = GroupMaxIsc
                End If
                If IcurveTrans(d) < 0.0 Then
                    IcurveTrans(d) = 0.0
                End If

                PcurveTrans(d) = VcurveTrans(d) * IcurveTrans(d)

                If PcurveTrans(d) > GroupMaxPower * 1000 Then
                    Clip = True
                    PcurveTrans(d) = GroupMaxPower * 1000
                    IcurveTrans(d) = PcurveTrans(d) / VcurveTrans(d)
                End If

                If PcurveTrans(d) > MppPower Then
                    MppPower = PcurveTrans(d)
                    VmppTrans = VcurveTrans(d)
                    ImppTrans = IcurveTrans(d)
                End If

            Next
            TransPmp = MppPower
            TransVmp = VmppTrans
            TransImp = ImppTrans

            RealTimeVoc = VcurveTrans(0)

            'Keep both old and current MPP values to interpolate them when Ideal PPT mode is NOT selected
            If UpdateMppInterpolation = True Then
                MPPpowerPrev = MPPpowerLast
                MPPvoltagePrev = MPPvoltageLast
                MPPcurrentPrev = MPPcurrentLast
                MPPpowerLast = TransPmp
                MPPvoltageLast = TransVmp
                MPPcurrentLast = TransImp
            End If

            ' Solar Power Simulation
            If PSmode = True Then
                SetVoltage = CSng(VcurveTrans(0))
                SetCurrent = CSng(IcurveTrans(_points - 1))
            End If
        End If

    End Sub


    '********************************************************************
    '*                                                                  *
    '*                   Interpolate MPPT                               *
    '*                                                                  *
    '********************************************************************
    '
    '
    Public InterpIndex As Integer

    ''' <summary>
    ''' Blends the previous and last MPP linearly in steps of 1/20: index 0 gives the previous
    ''' values, 10 the midpoint and 20 the last values. Negative indexes are treated as 0. Indexes
    ''' above 20 are not clamped and extrapolate past the last values.
    ''' </summary>
    Sub InterpolateMPP(index As Integer)
        If index < 0 Then
            index = 0
        End If

        'MPP interpolation code for the Ideal PPT option when Radio Button is NOT selected in Pvsim setup form

        IntMppPower = ((index / 20) * (MPPpowerLast - MPPpowerPrev)) + MPPpowerPrev
        IntMppVoltage = ((index / 20) * (MPPvoltageLast - MPPvoltagePrev)) + MPPvoltagePrev
        IntMppCurrent = ((index / 20) * (MPPcurrentLast - MPPcurrentPrev)) + MPPcurrentPrev
    End Sub


    ''' <summary>
    ''' Reapplies the TranslateCurve limits to the Trans arrays in place and recomputes the MPP.
    ''' Unlike TranslateCurve, it sets the IntMpp values straight to the new MPP and leaves the
    ''' previous and last MPP history untouched.
    ''' </summary>
    Sub ClipTransCurve()
        Clip = False
        Dim MppPower As Double = 0
        Dim VmppTrans As Double = 0
        Dim ImppTrans As Double = 0

        For d As Integer = 0 To _points - 1

            If VcurveTrans(d) > GroupMaxVoc Then
                Clip = True
                VcurveTrans(d) = GroupMaxVoc
            End If

            If VcurveTrans(d) < 0.0 Then
                VcurveTrans(d) = 0.0
            End If
            If IcurveTrans(d) > GroupMaxIsc Then
                Clip = True
                IcurveTrans(d) = GroupMaxIsc
            End If
            If IcurveTrans(d) < 0.0 Then
                IcurveTrans(d) = 0.0
            End If

            PcurveTrans(d) = VcurveTrans(d) * IcurveTrans(d)

            If PcurveTrans(d) > GroupMaxPower * 1000 Then
                Clip = True
                PcurveTrans(d) = GroupMaxPower * 1000
                IcurveTrans(d) = PcurveTrans(d) / VcurveTrans(d)
            End If

            If PcurveTrans(d) > MppPower Then
                MppPower = PcurveTrans(d)
                VmppTrans = VcurveTrans(d)
                ImppTrans = IcurveTrans(d)
            End If

        Next
        TransPmp = MppPower
        TransVmp = VmppTrans
        TransImp = ImppTrans

        IntMppPower = TransPmp
        IntMppVoltage = TransVmp
        IntMppCurrent = TransImp

        RealTimeVoc = VcurveTrans(0)
    End Sub

    ''' <summary>
    ''' Coefficients of the active EN50530 set, written by CreateENcurve and read by TranslateCurve.
    ''' </summary>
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
    Public EN_Vsel As Integer   ' 0=min 1=rated 2=max
    Public EN_TF As Boolean
    ''' <summary>
    ''' MPP power and voltage chosen by CreateENcurve.
    ''' </summary>
    Private EN_Pmp As Double
    Private EN_Vmp As Double
    ''' <summary>
    ''' MPP history: TranslateCurve shifts Last into Prev when asked, and InterpolateMPP blends
    ''' between the two.
    ''' </summary>
    Private MPPpowerPrev As Double
    Private MPPvoltagePrev As Double
    Private MPPcurrentPrev As Double
    Private MPPpowerLast As Double
    Private MPPvoltageLast As Double
    Private MPPcurrentLast As Double

    Public cc_flag As Boolean = True
    Friend AveragedCurveControl As Byte = 0  '1/0 = ON/OFF
    Friend SlewRateControl As Byte = &H20

End Class
