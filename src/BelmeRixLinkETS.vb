''' <summary>
''' Builds and parses the UDP frames for a device with voltage and current setpoints, in two
''' protocol variants (this class and BelmeRixLinkETS_LIN below), both overriding BelmeRixLink. Each
''' Begin method empties the receive queue and sends a frame laid out as length (2 bytes), address,
''' command, payload, then CRC16 low byte first. The matching End method reads one reply datagram
''' and turns raw 16-bit codes into values through the Vadc/Iadc offset and gain. Begin must run
''' before its End, and LastCall records which exchange went out last. CreateIcurveBuffer fills
''' IcurveInt, which BeginIcurveTransfer sends in two halves.
''' </summary>
Public Class BelmeRixLinkETS
    Inherits BelmeRixLink

    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Sends command 1 with all setpoints in a 28-byte frame; EndRefreshAll reads the reply, and
    ''' LastCall becomes 1.
    ''' </summary>
    Public Overrides Sub BeginRefreshAll(addr As Short)
        Dim buf(28) As Byte
        Dim val As Integer
        Dim uval As UInt16

        'flush receive buffer
        While (uc.Available > 0)
            ' Discards queued datagrams so the reply read later belongs to this request, not an
            ' earlier one.
            uc.Receive(recv_ep)
        End While

        'generate SetValues packet
        buf(0) = 28
        ' Bytes 0-1 hold the frame length little-endian (28, 0), byte 2 the device address and
        ' byte 3 the command code.
        buf(1) = 0
        buf(2) = addr
        buf(3) = 1 'SetValues

        ' Voltage setpoints go through the DAC calibration: the Double result is rounded into val,
        ' and the mask keeps its low 16 bits, sent low byte first. Example: a result of 4660
        ' (&H1234) gives byte 4 = &H34 and byte 5 = &H12.
        val = VdacOffset + VdacGain * SetVoltage
        val = val And &HFFFF
        buf(4) = val And &HFF
        buf(5) = (val >> 8) And &HFF

        ' The current setpoint is assigned straight into a UInt16, so it must already lie in
        ' 0..65535 when converted; the mask on the next line then changes nothing.
        uval = IdacOffset + IdacGain * SetCurrent
        uval = uval And &HFFFF
        buf(6) = uval And &HFF
        buf(7) = (uval >> 8) And &HFF

        val = VdacOffset + VdacGain * SetOvervoltage
        val = val And &HFFFF
        buf(8) = val And &HFF
        buf(9) = (val >> 8) And &HFF

        ' The overcurrent limit uses its own OIdac offset and gain rather than the Idac pair.
        val = OIdacOffset + OIdacGain * SetOvercurrent
        val = val And &HFFFF
        buf(10) = val And &HFF
        buf(11) = (val >> 8) And &HFF

        ' Flag byte: bits 1-3 come from SetRelays (its bit 0 is dropped), bit 0 is ILenable, bit 4
        ' shutdown and bit 7 manual.
        buf(12) = SetRelays And &HE
        If SetShutdown Then buf(12) = buf(12) Or &H10
        If SetManual Then buf(12) = buf(12) Or &H80
        If ILenable Then buf(12) = buf(12) Or &H1

        ' AvgFilter takes a whole byte here, unlike the curve-monitor frame, where it shares a
        ' byte with ScopeSampling.
        buf(13) = AvgFilter

        ' Each 16-bit control word is sent low byte first; bits above 16 are lost.
        buf(14) = PID_P And &HFF
        buf(15) = (PID_P >> 8) And &HFF
        buf(16) = PID_I And &HFF
        buf(17) = (PID_I >> 8) And &HFF
        buf(18) = ILenergyQ15 And &HFF
        buf(19) = (ILenergyQ15 >> 8) And &HFF
        buf(20) = PID_VP And &HFF
        buf(21) = (PID_VP >> 8) And &HFF
        buf(22) = PID_VI And &HFF
        buf(23) = (PID_VI >> 8) And &HFF
        buf(24) = PID_VD And &HFF
        buf(25) = (PID_VD >> 8) And &HFF

        ' CRC16 covers bytes 0-25 (header and payload) and is appended low byte first at 26-27;
        ' only the first 28 bytes of buf are sent.
        uval = CRC16(buf, 0, 26)
        buf(26) = uval And &HFF
        buf(27) = (uval >> 8) And &HFF

        'send packet
        uc.Send(buf, 28, send_ep)
        LastCall = 1
    End Sub

    ''' <summary>
    ''' Reads the SetValues reply. With no datagram queued, or fewer than 13 bytes, Status is set to
    ''' 64 and logged, and no measured value changes.
    ''' </summary>
    Public Overrides Sub EndRefreshAll(addr As Short)
        Dim buf(20) As Byte
        Dim lenb As Integer
        Dim val As UInt16

        'receive SetValues answer
        If uc.Available = 0 Then
            Status = 64
            LogErrors()
            Exit Sub
        End If
        ' Receive returns a new array, so the preallocated size of buf has no effect; lenb is the
        ' datagram length.
        buf = uc.Receive(recv_ep)
        lenb = buf.Length
        If lenb < 13 Then
            Status = 64
            LogErrors()
            Exit Sub
        End If

        'parse buffer
        val = buf(2) + buf(3) * 256
        ' Raw ADC codes are little-endian words converted by offset + gain * code; power here is
        ' the product of the two converted values.
        OutputVoltage = VadcOffset + VadcGain * val

        val = buf(4) + buf(5) * 256
        OutputCurrent = IadcOffset + IadcGain * val
        OutputPower = OutputCurrent * OutputVoltage

        Inputs = buf(6)

        DipSwitch = buf(7) And &HFF
        AnalogE = buf(8) + buf(9) * 256
        AnalogT = buf(10) + buf(11) * 256

        ' Byte 12 is the device status; LogErrors runs on every path once Status is set.
        Status = buf(12)

        ' ILenergyMeas is updated only when the reply is exactly 16 bytes; for 13-15 bytes it
        ' keeps its previous value. Example: bytes 14-15 of 125, 0 give 125 / 15.625 = 8.
        If lenb = 16 Then
            ILenergyMeas = ((buf(14) + buf(15) * 256) / 15.625)
        End If

        LogErrors()
    End Sub

    ''' <summary>
    ''' Sends command 6, a 24-byte frame with flags, filter and PID words, the overvoltage limit and
    ''' DisSlope; LastCall becomes 3.
    ''' </summary>
    Public Overrides Sub BeginCurveModeMonitor(addr As Short)
        Dim buf(24) As Byte
        Dim val As Integer
        Dim uval As UInt16

        'flush receive buffer
        While (uc.Available > 0)
            uc.Receive(recv_ep)
        End While

        'generate CurveModeMonitor packet
        buf(0) = 24
        buf(1) = 0
        buf(2) = addr
        buf(3) = 6 'CurveModeMonitor

        ' Flag byte: SetRelays bits 1-3, ILenable bit 0, shutdown bit 4 and pause bit 6. Bit 5 is
        ' set only in a parallel group when DipSwitch, taken from the last reply, has bit 5 set.
        buf(4) = SetRelays And &HE
        If SetShutdown Then buf(4) = buf(4) Or &H10
        If SetPause Then buf(4) = buf(4) Or &H40
        If ILenable Then buf(4) = buf(4) Or &H1
        If (GroupStatus = Grouping.GROUP_PARALLEL) And (DipSwitch And &H20) Then
            buf(4) = buf(4) Or &H20
        End If

        ' AvgFilter fills the low nibble and ScopeSampling the high nibble, so AvgFilter must stay
        ' below 16 to keep the fields apart. Example: AvgFilter 3 and ScopeSampling 2 give &H23.
        buf(5) = (AvgFilter) Or (ScopeSampling << 4)

        buf(6) = PID_P And &HFF
        buf(7) = (PID_P >> 8) And &HFF
        buf(8) = PID_I And &HFF
        buf(9) = (PID_I >> 8) And &HFF
        buf(10) = ILenergyQ15 And &HFF
        buf(11) = (ILenergyQ15 >> 8) And &HFF
        buf(12) = PID_VP And &HFF
        buf(13) = (PID_VP >> 8) And &HFF
        buf(14) = PID_VI And &HFF
        buf(15) = (PID_VI >> 8) And &HFF
        buf(16) = PID_VD And &HFF
        buf(17) = (PID_VD >> 8) And &HFF

        val = VdacOffset + SetOvervoltage * VdacGain
        val = val And &HFFFF
        buf(18) = val And &HFF
        buf(19) = (val >> 8) And &HFF

        ' Byte 21 is sent as zero, and CRC16 then covers bytes 0-21.
        buf(20) = DisSlope
        buf(21) = 0

        uval = CRC16(buf, 0, 22)
        buf(22) = uval And &HFF
        buf(23) = (uval >> 8) And &HFF

        'send packet
        uc.Send(buf, 24, send_ep)
        LastCall = 3
    End Sub

    ''' <summary>
    ''' Parses the CurveModeMonitor reply. At least 28 bytes carry measurements, ripple extremes and
    ''' status; a reply of exactly 825 bytes also carries 200 scope samples.
    ''' </summary>
    Public Overrides Sub EndCurveModeMonitor(addr As Short)
        Dim buf(850) As Byte
        Dim lenb As Integer
        Dim val As UInt16
        Dim sum As Long
        Dim i As Integer

        'receive CurveModeMonitor answer
        If uc.Available = 0 Then
            Status = 64
            LogErrors()
            Exit Sub
        End If
        buf = uc.Receive(recv_ep)
        lenb = buf.Length
        If lenb < 28 Then
            Status = 64
            LogErrors()
            Exit Sub
        End If

        val = buf(2) + buf(3) * 256
        OutputVoltage = VadcOffset + VadcGain * val

        Dim IoutDec As UInt16
        ' The raw current code is kept in IoutDec because the power expansion below needs it next
        ' to the raw voltage code.
        IoutDec = buf(4) + buf(5) * 256
        OutputCurrent = IadcOffset + IadcGain * IoutDec

        Inputs = buf(6)

        DipSwitch = buf(7) And &HFF
        AnalogE = buf(8) + buf(9) * 256
        AnalogT = buf(10) + buf(11) * 256

        ' Bytes 12-15 form a little-endian 32-bit value; for example 1, 0, 1, 0 gives 1 + 65536 =
        ' 65537.
        sum = buf(12) + buf(13) * 256 + buf(14) * 65536 + buf(15) * 16777216
        ' This is (VadcOffset + VadcGain*val) * (IadcOffset + IadcGain*IoutDec) multiplied out,
        ' with sum*16384 in place of val*IoutDec in the last term. It must run before val is
        ' overwritten by the ripple codes.
        OutputPower = VadcOffset * IadcOffset _
             + VadcOffset * IadcGain * IoutDec _
             + VadcGain * val * IadcOffset _
             + VadcGain * IadcGain * sum * 16384

        ' Ripple high and low pairs use the same calibration as the main voltage and current
        ' readings.
        val = buf(16) + buf(17) * 256
        VRippleHigh = VadcOffset + VadcGain * val
        val = buf(18) + buf(19) * 256
        VRippleLow = VadcOffset + VadcGain * val
        val = buf(20) + buf(21) * 256
        IRippleHigh = IadcOffset + IadcGain * val
        val = buf(22) + buf(23) * 256
        IRippleLow = IadcOffset + IadcGain * val

        Status = buf(24)

        ' Bytes 26-27 are divided by 15.625, as in EndRefreshAll.
        ILenergyMeas = ((buf(26) + buf(27) * 256) / 15.625)

        LogErrors()

        ' Scope samples start at byte 25 and take 4 bytes each (voltage word, then current word),
        ' so 25 + 200*4 = 825. Sample i spans bytes 25+4i to 28+4i, and sample 199 ends at byte
        ' 824. Any other length leaves ScopeV and ScopeI unchanged.
        If lenb = 825 Then
            For i = 0 To 199
                Dim v, ival
                v = buf(25 + (i << 2)) + (&H100 * buf(26 + (i << 2)))
                ival = buf(27 + (i << 2)) + (&H100 * buf(28 + (i << 2)))
                ScopeV(i) = VadcOffset + (VadcGain * v)
                ScopeI(i) = IadcOffset + (IadcGain * ival)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sends IcurveInt as two equal frames, command 4 then command 5, each with the voltage word
    ''' and half the table; LastCall becomes 2. CreateIcurveBuffer has to run first so the table is
    ''' current.
    ''' </summary>
    Public Overrides Sub BeginIcurveTransfer(addr As Short)
        Dim bufsiz As Integer
        Dim samplesperpacket As Integer
        Dim buf1(), buf2() As Byte
        Dim val As Integer
        Dim uval As UInt16
        Dim i As Integer

        ' Each frame holds 6 header and voltage bytes, _points payload bytes (half the samples at
        ' 2 bytes each) and 2 CRC bytes. Example: _points = 256 gives bufsiz 264 and 128 samples
        ' per frame; _points should be even so the halves split exactly.
        bufsiz = _points + 8
        samplesperpacket = _points / 2
        ReDim buf1(bufsiz - 1)
        ReDim buf2(bufsiz - 1)

        'flush receive buffer
        While (uc.Available > 0)
            uc.Receive(recv_ep)
        End While

        'generate IcurveTransfer packets
        buf1(0) = bufsiz And &HFF
        ' The length needs both bytes here because bufsiz can exceed 255; 264 is sent as &H08,
        ' &H01.
        buf1(1) = (bufsiz >> 8) And &HFF
        buf1(2) = addr
        buf1(3) = 4 'IcurveTransfer

        val = VdacOffset + SetVoltage * VdacGain
        val = val And &HFFFF
        buf1(4) = val And &HFF
        buf1(5) = (val >> 8) And &HFF

        ' Sample i goes to bytes 6+2i and 7+2i, low byte first.
        For i = 0 To samplesperpacket - 1
            buf1(6 + (i << 1)) = IcurveInt(i) And &HFF
            buf1(7 + (i << 1)) = (IcurveInt(i) >> 8) And &HFF
        Next
        uval = CRC16(buf1, 0, 255)
        buf1(bufsiz - 2) = uval And &HFF
        buf1(bufsiz - 1) = (uval >> 8) And &HFF


        buf2(0) = bufsiz And &HFF
        buf2(1) = (bufsiz >> 8) And &HFF
        buf2(2) = addr
        buf2(3) = 5 'start monitoring after transfer

        ' The second frame repeats the voltage word computed for the first.
        buf2(4) = val And &HFF
        buf2(5) = (val >> 8) And &HFF

        ' Offsetting by samplesperpacket sends the upper half of IcurveInt.
        For i = 0 To samplesperpacket - 1
            buf2(6 + (i << 1)) = IcurveInt(i + samplesperpacket) And &HFF
            buf2(7 + (i << 1)) = (IcurveInt(i + samplesperpacket) >> 8) And &HFF
        Next
        uval = CRC16(buf2, 0, 255)
        buf2(bufsiz - 2) = uval And &HFF
        buf2(bufsiz - 1) = (uval >> 8) And &HFF


        'send packets
        uc.Send(buf1, bufsiz, send_ep)
        ' Both frames go out back to back, and EndIcurveTransfer reads a single reply datagram.
        uc.Send(buf2, bufsiz, send_ep)
        LastCall = 2
    End Sub

    ''' <summary>
    ''' Parses a reply with the same layout as the short CurveModeMonitor reply (at least 28 bytes),
    ''' without scope samples.
    ''' </summary>
    Public Overrides Sub EndIcurveTransfer(addr As Short)
        Dim buf(30) As Byte
        Dim lenb As Integer
        Dim val As UInt16
        Dim sum As Long

        'receive StartMonitor answer
        If uc.Available = 0 Then
            Status = 64
            LogErrors()
            Exit Sub
        End If
        buf = uc.Receive(recv_ep)
        lenb = buf.Length
        If lenb < 28 Then
            Status = 64
            LogErrors()
            Exit Sub
        End If

        val = buf(2) + buf(3) * 256
        OutputVoltage = VadcOffset + VadcGain * val

        Dim IoutDec As UInt16
        IoutDec = buf(4) + buf(5) * 256
        OutputCurrent = IadcOffset + IadcGain * IoutDec

        Inputs = buf(6)

        DipSwitch = buf(7) And &HFF
        AnalogE = buf(8) + buf(9) * 256
        AnalogT = buf(10) + buf(11) * 256

        sum = buf(12) + buf(13) * 256 + buf(14) * 65536 + buf(15) * 16777216
        OutputPower = VadcOffset * IadcOffset _
             + VadcOffset * IadcGain * IoutDec _
             + VadcGain * val * IadcOffset _
             + VadcGain * IadcGain * sum * 16384

        val = buf(16) + buf(17) * 256
        VRippleHigh = VadcOffset + VadcGain * val
        val = buf(18) + buf(19) * 256
        VRippleLow = VadcOffset + VadcGain * val
        val = buf(20) + buf(21) * 256
        IRippleHigh = IadcOffset + IadcGain * val
        val = buf(22) + buf(23) * 256
        IRippleLow = IadcOffset + IadcGain * val

        Status = buf(24)

        ILenergyMeas = ((buf(26) + buf(27) * 256) / 15.625)

        LogErrors()
    End Sub

    ''' <summary>
    ''' Fills IcurveInt with _points current DAC codes, one for each evenly spaced voltage ADC code,
    ''' by interpolating the VcurveTrans/IcurveTrans curve through VoltageToCurrent.
    ''' </summary>
    Public Overrides Sub CreateIcurveBuffer()
        Dim i, j As Integer
        Dim Voffs, Ioffs As Double
        Dim Vtrans(_points - 1) As Double
        Dim Vverse(_points - 1) As Double
        Dim Itrans(_points - 1), Ipower(_points - 1) As Double
        Dim v, ival As Double
        Dim pmin As Single

        ' pmin is a current floor: MIN_I times the last IcurveTrans point, scaled by GroupShare in
        ' a parallel group, and never below MaxIsc * MIN_I.
        pmin = IcurveTrans(_points - 1) * MIN_I
        If GroupStatus = Grouping.GROUP_PARALLEL Then pmin *= GroupShare
        If pmin < (MaxIsc * MIN_I) Then pmin = MaxIsc * MIN_I
        ' A series-group slave ignores the curve and gets one constant code in every entry. The
        ' code comes from SeriesModeSlavesCurrentMult times the last curve current, converted with
        ' the inverse ADC calibration and capped at &HFFFF.
        If (GroupStatus = Grouping.GROUP_SERIES) And Not GroupMaster Then
            Dim imin As Integer
            imin = (FormMain.SeriesModeSlavesCurrentMult * IcurveTrans(_points - 1) - IadcOffset) / IadcGain
            If imin > &HFFFF Then imin = &HFFFF
            For i = 0 To _points - 1
                IcurveInt(i) = imin
            Next
            Exit Sub
        End If

        ' For a series master, Ioffs shifts voltages down by the part of VcurveTrans(0) not
        ' covered by GroupShare. In a parallel group, Voffs scales currents by GroupShare.
        ' Otherwise neither changes.
        Ioffs = 0
        Voffs = 1
        If (GroupStatus = Grouping.GROUP_SERIES) And GroupMaster Then
            Ioffs = VcurveTrans(0) * (1 - GroupShare)
        End If
        If GroupStatus = Grouping.GROUP_PARALLEL Then
            Voffs = GroupShare
        End If
        ' Vverse holds the shifted voltages in reverse order; shifted voltages below zero are
        ' clamped to 0.
        For i = 0 To _points - 1
            j = (_points - 1) - i
            Vtrans(i) = VcurveTrans(i) - Ioffs
            If Vtrans(i) < 0 Then Vtrans(i) = 0
            Vverse(i) = VcurveTrans(j) - Ioffs
            If Vverse(i) < 0 Then Vverse(i) = 0
            Itrans(i) = IcurveTrans(i) * Voffs
            Ipower(i) = Vtrans(i) * Itrans(i)
        Next

        ' i runs from 1 to _points, so the voltage codes are i*65536/_points; with _points = 256
        ' they are 256, 512, ... 65536. Entry i-1 gets the DAC code for the interpolated current
        ' at that voltage, floored at pmin.
        For i = 1 To _points
            v = VadcOffset + VadcGain * ((i * &H10000) / _points)
            If v < 0 Then v = 0
            ival = VoltageToCurrent(v, Vtrans, Itrans, Vverse)
            If ival < pmin Then ival = pmin
            IcurveInt(i - 1) = IdacOffset + (IdacGain * ival)
        Next
    End Sub
End Class


''' <summary>
''' Same protocol as BelmeRixLinkETS, except that setpoints use the inverse ADC calibration, relay
''' bit 0 is sent, heatsink temperature is reported, and the I-curve table has a current half and a
''' voltage half.
''' </summary>
Public Class BelmeRixLinkETS_LIN
    Inherits BelmeRixLink


    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Same 28-byte SetValues frame as BelmeRixLinkETS, except that bytes 4-9 use the inverse ADC
    ''' calibration, bytes 10-11 carry a Vdac code for SetVoltage + 3, and bytes 18-19 carry PID_D.
    ''' </summary>
    Public Overrides Sub BeginRefreshAll(addr As Short)
        Dim buf(28) As Byte
        Dim val As Integer
        Dim uval As UInt16

        'flush receive buffer
        While (uc.Available > 0)
            uc.Receive(recv_ep)
        End While

        'generate SetValues packet
        buf(0) = 28
        buf(1) = 0
        buf(2) = addr
        buf(3) = 1 'SetValues

        ' Inverse ADC calibration: (value - offset) / gain, rounded into val. Example: offset 0,
        ' gain 0.01 and SetVoltage 12 give code 1200.
        val = (SetVoltage - VadcOffset) / VadcGain
        val = val And &HFFFF
        buf(4) = val And &HFF
        buf(5) = (val >> 8) And &HFF

        val = (SetCurrent - IadcOffset) / IadcGain
        val = val And &HFFFF
        buf(6) = val And &HFF
        buf(7) = (val >> 8) And &HFF

        val = (SetOvervoltage - VadcOffset) / VadcGain
        val = val And &HFFFF
        buf(8) = val And &HFF
        buf(9) = (val >> 8) And &HFF

        ' Unlike the other setpoint words, this one uses the DAC calibration, for a voltage 3
        ' above SetVoltage.
        val = VdacOffset + VdacGain * (SetVoltage + 3)
        val = val And &HFFFF
        buf(10) = val And &HFF
        buf(11) = (val >> 8) And &HFF

        ' The flag byte keeps SetRelays bits 0-3; shutdown sets bit 4 and clears bit 3, and manual
        ' sets bit 7. Example: SetRelays &HF with shutdown gives &H1F, then &H17.
        buf(12) = SetRelays And &HF
        If SetShutdown Then
            buf(12) = buf(12) Or &H10
            buf(12) = buf(12) And (Not &H8)
        End If
        If SetManual Then buf(12) = buf(12) Or &H80

        buf(13) = AvgFilter
        buf(14) = PID_P And &HFF
        buf(15) = (PID_P >> 8) And &HFF
        buf(16) = PID_I And &HFF
        buf(17) = (PID_I >> 8) And &HFF
        buf(18) = PID_D And &HFF
        buf(19) = (PID_D >> 8) And &HFF
        buf(20) = PID_VP And &HFF
        buf(21) = (PID_VP >> 8) And &HFF
        buf(22) = PID_VI And &HFF
        buf(23) = (PID_VI >> 8) And &HFF
        buf(24) = PID_VD And &HFF
        buf(25) = (PID_VD >> 8) And &HFF

        uval = CRC16(buf, 0, 26)
        buf(26) = uval And &HFF
        buf(27) = (uval >> 8) And &HFF

        'send packet
        uc.Send(buf, 28, send_ep)
        LastCall = 1
    End Sub

    ''' <summary>
    ''' Reads the SetValues reply, which needs at least 15 bytes: measurements at 2-11, the heatsink
    ''' word at 12-13 and status at 14.
    ''' </summary>
    Public Overrides Sub EndRefreshAll(addr As Short)
        Dim buf(20) As Byte
        Dim lenb As Integer
        Dim val As UInt16

        'receive SetValues answer
        If uc.Available = 0 Then
            Status = 64
            LogErrors()
            Exit Sub
        End If
        buf = uc.Receive(recv_ep)
        lenb = buf.Length
        If lenb < 15 Then
            Status = 64
            LogErrors()
            Exit Sub
        End If

        'parse buffer
        val = buf(2) + buf(3) * 256
        OutputVoltage = VadcOffset + VadcGain * val

        val = buf(4) + buf(5) * 256
        OutputCurrent = IadcOffset + IadcGain * val

        OutputPower = OutputCurrent * OutputVoltage

        Inputs = buf(6)

        DipSwitch = buf(7) And &HFF
        AnalogE = buf(8) + buf(9) * 256
        AnalogT = buf(10) + buf(11) * 256

        ' The heatsink word is multiplied by 0.1611328125, so a raw 1000 gives 161.1328125.
        HeatsinkTemp = 0.1611328125 * (buf(12) + buf(13) * 256)

        Status = buf(14)

        LogErrors()
    End Sub

    ''' <summary>
    ''' 26-byte CurveModeMonitor frame with the same fields as BelmeRixLinkETS up to byte 21, except
    ''' PID_D in bytes 10-11 and no ILenable or group bits. It adds the ScopeTrigger voltage code in
    ''' bytes 22-23, and CRC16 covers bytes 0-23.
    ''' </summary>
    Public Overrides Sub BeginCurveModeMonitor(addr As Short)
        Dim buf(26) As Byte
        Dim val As Integer
        Dim uval As UInt16

        'flush receive buffer
        While (uc.Available > 0)
            uc.Receive(recv_ep)
        End While

        'generate CurveModeMonitor packet
        buf(0) = 26
        buf(1) = 0
        buf(2) = addr
        buf(3) = 6 'CurveModeMonitor

        ' Same relay and shutdown handling as in BeginRefreshAll above; pause sets bit 6.
        buf(4) = SetRelays And &HF
        If SetShutdown Then
            buf(4) = buf(4) Or &H10
            buf(4) = buf(4) And (Not &H8)
        End If
        If SetPause Then buf(4) = buf(4) Or &H40

        buf(5) = (AvgFilter) Or (ScopeSampling << 4)
        buf(6) = PID_P And &HFF
        buf(7) = (PID_P >> 8) And &HFF
        buf(8) = PID_I And &HFF
        buf(9) = (PID_I >> 8) And &HFF
        buf(10) = PID_D And &HFF
        buf(11) = (PID_D >> 8) And &HFF
        buf(12) = PID_VP And &HFF
        buf(13) = (PID_VP >> 8) And &HFF
        buf(14) = PID_VI And &HFF
        buf(15) = (PID_VI >> 8) And &HFF
        buf(16) = PID_VD And &HFF
        buf(17) = (PID_VD >> 8) And &HFF

        ' Overvoltage uses the inverse ADC calibration here, not the DAC one.
        val = (SetOvervoltage - VadcOffset) / VadcGain
        val = val And &HFFFF
        buf(18) = val And &HFF
        buf(19) = (val >> 8) And &HFF

        buf(20) = DisSlope
        buf(21) = 0

        val = (ScopeTrigger - VadcOffset) / VadcGain
        val = val And &HFFFF
        buf(22) = val And &HFF
        buf(23) = (val >> 8) And &HFF

        uval = CRC16(buf, 0, 24)
        buf(24) = uval And &HFF
        buf(25) = (uval >> 8) And &HFF

        'send packet
        uc.Send(buf, 26, send_ep)
        LastCall = 3
    End Sub

    ''' <summary>
    ''' Parses a reply of at least 27 bytes. The heatsink word at 24-25 moves status to byte 26, and
    ''' a reply of exactly 827 bytes carries 200 scope samples from byte 27.
    ''' </summary>
    Public Overrides Sub EndCurveModeMonitor(addr As Short)
        Dim buf(850) As Byte
        Dim lenb As Integer
        Dim val As UInt16
        Dim sum As Long
        Dim i As Integer

        'receive CurveModeMonitor answer
        If uc.Available = 0 Then
            Status = 64
            LogErrors()
            Exit Sub
        End If
        buf = uc.Receive(recv_ep)
        lenb = buf.Length
        If lenb < 27 Then
            Status = 64
            LogErrors()
            Exit Sub
        End If

        val = buf(2) + buf(3) * 256
        OutputVoltage = VadcOffset + VadcGain * val

        Dim IoutDec As UInt16
        IoutDec = buf(4) + buf(5) * 256
        OutputCurrent = IadcOffset + IadcGain * IoutDec

        Inputs = buf(6)

        DipSwitch = buf(7) And &HFF
        AnalogE = buf(8) + buf(9) * 256
        AnalogT = buf(10) + buf(11) * 256

        sum = buf(12) + buf(13) * 256 + buf(14) * 65536 + buf(15) * 16777216
        ' Same power expansion as in BelmeRixLinkETS; it must run before val is reused below.
        OutputPower = VadcOffset * IadcOffset _
             + VadcOffset * IadcGain * IoutDec _
             + VadcGain * val * IadcOffset _
             + VadcGain * IadcGain * sum * 16384

        val = buf(16) + buf(17) * 256
        VRippleHigh = VadcOffset + VadcGain * val
        val = buf(18) + buf(19) * 256
        VRippleLow = VadcOffset + VadcGain * val
        val = buf(20) + buf(21) * 256
        IRippleHigh = IadcOffset + IadcGain * val
        val = buf(22) + buf(23) * 256
        IRippleLow = IadcOffset + IadcGain * val

        HeatsinkTemp = 0.1611328125 * (buf(24) + buf(25) * 256)
        Status = buf(26)

        LogErrors()

        ' 27 + 200*4 = 827; sample i spans bytes 27+4i to 30+4i.
        If lenb = 827 Then
            For i = 0 To 199
                Dim v, ival
                v = buf(27 + (i << 2)) + (&H100 * buf(28 + (i << 2)))
                ival = buf(29 + (i << 2)) + (&H100 * buf(30 + (i << 2)))
                ScopeV(i) = VadcOffset + (VadcGain * v)
                ScopeI(i) = IadcOffset + (IadcGain * ival)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same two-frame transfer as BelmeRixLinkETS, but the voltage word is a Vdac code for
    ''' SetVoltage + 3, matching bytes 10-11 of BeginRefreshAll.
    ''' </summary>
    Public Overrides Sub BeginIcurveTransfer(addr As Short)
        Dim bufsiz As Integer
        Dim samplesperpacket As Integer
        Dim buf1(), buf2() As Byte
        Dim val As Integer
        Dim uval As UInt16
        Dim i As Integer

        bufsiz = _points + 8
        samplesperpacket = _points / 2
        ReDim buf1(bufsiz - 1)
        ReDim buf2(bufsiz - 1)

        'flush receive buffer
        While (uc.Available > 0)
            uc.Receive(recv_ep)
        End While

        'generate IcurveTransfer packets
        buf1(0) = bufsiz And &HFF
        buf1(1) = (bufsiz >> 8) And &HFF
        buf1(2) = addr
        buf1(3) = 4 'IcurveTransfer

        val = VdacOffset + VdacGain * (SetVoltage + 3)
        val = val And &HFFFF
        buf1(4) = val And &HFF
        buf1(5) = (val >> 8) And &HFF

        For i = 0 To samplesperpacket - 1
            buf1(6 + (i << 1)) = IcurveInt(i) And &HFF
            buf1(7 + (i << 1)) = (IcurveInt(i) >> 8) And &HFF
        Next
        uval = CRC16(buf1, 0, 255)
        buf1(bufsiz - 2) = uval And &HFF
        buf1(bufsiz - 1) = (uval >> 8) And &HFF


        buf2(0) = bufsiz And &HFF
        buf2(1) = (bufsiz >> 8) And &HFF
        buf2(2) = addr
        buf2(3) = 5 'start monitoring after transfer

        buf2(4) = val And &HFF
        buf2(5) = (val >> 8) And &HFF

        For i = 0 To samplesperpacket - 1
            buf2(6 + (i << 1)) = IcurveInt(i + samplesperpacket) And &HFF
            buf2(7 + (i << 1)) = (IcurveInt(i + samplesperpacket) >> 8) And &HFF
        Next
        uval = CRC16(buf2, 0, 255)
        buf2(bufsiz - 2) = uval And &HFF
        buf2(bufsiz - 1) = (uval >> 8) And &HFF


        'send packets
        uc.Send(buf1, bufsiz, send_ep)
        uc.Send(buf2, bufsiz, send_ep)
        LastCall = 2
    End Sub

    ''' <summary>
    ''' Same layout as the short EndCurveModeMonitor reply: at least 27 bytes, heatsink at 24-25 and
    ''' status at 26.
    ''' </summary>
    Public Overrides Sub EndIcurveTransfer(addr As Short)
        Dim buf(30) As Byte
        Dim lenb As Integer
        Dim val As UInt16
        Dim sum As Long

        'receive StartMonitor answer
        If uc.Available = 0 Then
            Status = 64
            LogErrors()
            Exit Sub
        End If
        buf = uc.Receive(recv_ep)
        lenb = buf.Length
        If lenb < 27 Then
            Status = 64
            LogErrors()
            Exit Sub
        End If

        val = buf(2) + buf(3) * 256
        OutputVoltage = VadcOffset + VadcGain * val

        Dim IoutDec As UInt16
        IoutDec = buf(4) + buf(5) * 256
        OutputCurrent = IadcOffset + IadcGain * IoutDec

        Inputs = buf(6)

        DipSwitch = buf(7) And &HFF
        AnalogE = buf(8) + buf(9) * 256
        AnalogT = buf(10) + buf(11) * 256

        sum = buf(12) + buf(13) * 256 + buf(14) * 65536 + buf(15) * 16777216
        OutputPower = VadcOffset * IadcOffset _
             + VadcOffset * IadcGain * IoutDec _
             + VadcGain * val * IadcOffset _
             + VadcGain * IadcGain * sum * 16384

        val = buf(16) + buf(17) * 256
        VRippleHigh = VadcOffset + VadcGain * val
        val = buf(18) + buf(19) * 256
        VRippleLow = VadcOffset + VadcGain * val
        val = buf(20) + buf(21) * 256
        IRippleHigh = IadcOffset + IadcGain * val
        val = buf(22) + buf(23) * 256
        IRippleLow = IadcOffset + IadcGain * val

        HeatsinkTemp = 0.1611328125 * (buf(24) + buf(25) * 256)
        Status = buf(26)

        LogErrors()
    End Sub

    ''' <summary>
    ''' Builds a two-half table. The lower half holds current codes for evenly spaced voltage codes,
    ''' and the upper half holds voltage codes for evenly spaced current codes; both use the inverse
    ''' ADC calibration.
    ''' </summary>
    Public Overrides Sub CreateIcurveBuffer()
        Dim samplesperpacket As Integer
        Dim i, j As Integer
        Dim Voffs, Ioffs As Double
        Dim vetc As Integer
        Dim Vtrans(_points - 1) As Double
        Dim Vverse(_points - 1) As Double
        Dim Itrans(_points - 1), Ipower(_points - 1) As Double
        Dim v, ival, itw, vsh As Double

        samplesperpacket = _points / 2
        ' A series-group slave gets &HFFFF in every current entry, and every voltage entry gets
        ' the code for its GroupShare of VcurveTrans(0).
        If (GroupStatus = Grouping.GROUP_SERIES) And Not GroupMaster Then
            'fixed current
            j = ((VcurveTrans(0) * GroupShare) - VadcOffset) / VadcGain
            For i = 0 To samplesperpacket - 1
                IcurveInt(i) = &HFFFF
            Next
            For i = 0 To samplesperpacket - 1
                IcurveInt(i + samplesperpacket) = j
            Next
            Exit Sub
        End If

        Ioffs = 0
        Voffs = 1
        ' Same voltage shift and current scaling as in BelmeRixLinkETS.CreateIcurveBuffer.
        If (GroupStatus = Grouping.GROUP_SERIES) And GroupMaster Then
            Ioffs = VcurveTrans(0) * (1 - GroupShare)
        End If
        If GroupStatus = Grouping.GROUP_PARALLEL Then
            Voffs = GroupShare
        End If
        For i = 0 To _points - 1
            j = (_points - 1) - i
            Vtrans(i) = VcurveTrans(i) - Ioffs
            If Vtrans(i) < 0 Then Vtrans(i) = 0
            Vverse(i) = VcurveTrans(j) - Ioffs
            If Vverse(i) < 0 Then Vverse(i) = 0
            Itrans(i) = IcurveTrans(i) * Voffs
            Ipower(i) = Vtrans(i) * Itrans(i)
        Next

        'mpp voltage
        vetc = Array.IndexOf(Ipower, Ipower.Max)
        itw = Itrans(vetc)
        vsh = Vtrans(vetc)

        'ets scan

        Dim over As Boolean

        ' Once the interpolated current falls below itw, over stays True and ival is not
        ' recomputed, so the remaining entries repeat the last computed current.
        over = False
        For i = 0 To samplesperpacket - 1
            ' Voltage codes step by 2*65536/_points; with _points = 256 the step is 512, and i =
            ' 127 gives code 65024.
            v = VadcOffset + VadcGain * ((i * 2 * &H10000) / _points)
            If v < 0 Then v = 0
            If over = False Then
                ival = VoltageToCurrent(v, Vtrans, Itrans, Vverse)
                over = (ival < itw)
            End If
            ' Currents are stored as codes through the inverse ADC calibration.
            IcurveInt(i) = (ival - IadcOffset) / IadcGain
        Next

        ' The second half mirrors the first: evenly spaced current codes, voltages from
        ' CurrentToVoltage, held once the voltage falls below vsh.
        over = False
        For i = 0 To samplesperpacket - 1
            ival = IadcOffset + IadcGain * ((i * 2 * &H10000) / _points)
            If ival < 0 Then ival = 0
            If over = False Then
                v = CurrentToVoltage(ival, Vtrans, Itrans)
                over = (v < vsh)
            End If
            IcurveInt(i + samplesperpacket) = (v - VadcOffset) / VadcGain
        Next
    End Sub
End Class
