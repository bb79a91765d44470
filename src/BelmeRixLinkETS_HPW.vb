''' <summary>
''' Turns a transferred voltage/current curve into a 16-bit DAC current table indexed by ADC
''' voltage. It also builds command packets and decodes the device's replies into calibrated
''' voltage, current, power, ripple, input and status values. Each Begin method empties pending
''' input from uc, sends a packet with length, address, command code, payload and a CRC16 trailer
''' sent low byte first, and records LastCall. The matching End method reads one reply and sets
''' Status to 64 when none is pending or it is too short, so Begin must come before End.
''' </summary>
Public Class BelmeRixLinkETS_HPW
    Inherits BelmeRixLink

    Public Overrides Sub CreateIcurveBuffer()
        Dim i As Integer, ir As Integer, Iout As Integer
        Dim VxlM As Double, VrxlM As Double
        Dim Vx(_points - 1) As Double
        Dim Vrx(_points - 1) As Double
        Dim Ix(_points - 1) As Double
        Dim Px(_points - 1) As Double
        Dim y, x As Double
        Dim MinIout As Single

        ' Floor applied to every table entry: MIN_I as a fraction of MaxIsc.
        MinIout = MaxIsc * MIN_I

        ' In GroupStatus 2 without the master role, no curve shaping is done: every entry gets the
        ' last point's current scaled by SeriesModeSlavesCurrentMult, clamped to 65535.
        If GroupStatus = 2 And GroupMaster = False Then
            ' alle punten = max strom
            Iout = CInt(IdacOffset + FormMain.SeriesModeSlavesCurrentMult * IcurveTrans(_points - 1) * IdacGain)
            If (Iout > 65535) Then Iout = 65535
            For i = 0 To _points - 1
                IcurveInt(i) = CUShort(Iout)
            Next
            Exit Sub
        End If

        VxlM = 0
        VrxlM = 1

        ' For the master in GroupStatus 2, the first point's voltage times (1 - GroupShare) is
        ' subtracted from every point, e.g. 100 V with GroupShare 0.25 removes 75 V.
        If GroupStatus = 2 And GroupMaster = True Then
            'stations is in parallel mode - Master
            VxlM = VcurveTrans(0) * (1 - GroupShare)
            '^--since VcurveTrans() from all stations are the same in parallel mode, we take values from first point
        End If

        ' In GroupStatus 1, currents are scaled by GroupShare, and voltages are left unshifted
        ' because VxlM stays 0.
        If GroupStatus = 1 Then
            'station is in parallel mode - Slave
            VrxlM = GroupShare
        End If

        ' Vx holds shifted voltages in order, and Vrx holds the same values in reverse order; both
        ' are clipped at zero.
        For i = 0 To _points - 1
            ir = _points - 1 - i
            Vx(i) = VcurveTrans(i) - VxlM
            If Vx(i) < 0 Then Vx(i) = 0
            Vrx(i) = VcurveTrans(ir) - VxlM
            If Vrx(i) < 0 Then Vrx(i) = 0
            Ix(i) = IcurveTrans(i) * VrxlM
            Px(i) = Vx(i) * Ix(i)
        Next

        ' Because i runs from 1 to _points, samples span the ADC range up to full scale. With
        ' _points = 4, the raw values are 16384, 32768, 49152 and 65536 before VadcOffset and
        ' VadcGain are applied.
        For i = 1 To _points
            x = VadcOffset + VadcGain * ((i * 65536) / _points)
            If x < 0 Then x = 0
            ' Current at this voltage comes from VoltageToCurrent on the shifted arrays. It is
            ' then floored at MinIout and converted to a DAC code for entry i-1.
            y = VoltageToCurrent(x, Vx, Ix, Vrx)
            If y < MinIout Then y = MinIout
            IcurveInt(i - 1) = CUShort(IdacOffset + y * IdacGain)
        Next
    End Sub

    ''' <summary>
    ''' Decodes the 21-byte reply: voltage (2-3), current (4-5), inputs (6), dip switches (7), a
    ''' 32-bit power term (8-11), ripple high/low for voltage (12-15) and current (16-19), and
    ''' status (20).
    ''' </summary>
    Public Overrides Sub EndIcurveTransfer(ByVal addr As Short)
        Dim bfr As Byte() = New Byte(30) {}

        Dim uV As UShort, uI As UShort, u As UShort
        Dim u32 As Long
        Dim y As Integer

        y = 16384
        ' With no reply pending, Status is set to 64 and logged instead of decoding.
        If uc.Available = 0 Then
            Status = 64
            LogErrors()
            Exit Sub
        End If

        bfr = uc.Receive(recv_ep)
        If bfr.Length < 21 Then
            Status = 64
            LogErrors()
            Exit Sub
        End If

        uV = bfr(2) + bfr(3) * 256
        OutputVoltage = VadcOffset + VadcGain * uV
        uI = bfr(4) + bfr(5) * 256
        OutputCurrent = IadcOffset + IadcGain * uI
        Inputs = bfr(6)
        DipSwitch = bfr(7) And 255

        ' Bytes 8-11 are assembled little-endian into a 32-bit value.
        u32 = bfr(8) + bfr(9) * 256 + bfr(10) * 65536 + bfr(11) * 16777216

        ' Expands (VadcOffset + VadcGain*uV) * (IadcOffset + IadcGain*uI), with the raw uV*uI
        ' product taken as u32*16384.
        OutputPower = VadcOffset * IadcOffset + VadcOffset * IadcGain * uI + VadcGain * uV * IadcOffset + VadcGain * IadcGain * u32 * y

        u = bfr(12) + bfr(13) * 256
        VRippleHigh = VadcOffset + VadcGain * u

        u = bfr(14) + bfr(15) * 256
        VRippleLow = VadcOffset + VadcGain * u

        u = bfr(16) + bfr(17) * 256
        IRippleHigh = IadcOffset + IadcGain * u

        u = bfr(18) + bfr(19) * 256
        IRippleLow = IadcOffset + IadcGain * u


        ' Not binds tighter than And, so bit 5 is set exactly when bit 2 of Inputs is clear.
        If (Not Inputs And 4) <> 0 Then
            Inputs = Inputs Or 32
        Else
            Inputs = Inputs And (Not 32)
        End If

        Status = bfr(20)

        LogErrors()
    End Sub

    Public Overrides Sub BeginCurveModeMonitor(ByVal addr As Short)
        ' The array has 19 elements, but only the first 18 bytes are sent.
        Dim Packet As Byte() = New Byte(18) {}
        Dim u As Integer
        Dim crc As UShort

        Do While uc.Available > 0
            uc.Receive(recv_ep)
        Loop

        Packet(0) = 18
        Packet(1) = 0
        Packet(2) = CByte(addr)

        ' Command code 6 selects curve-mode monitoring.
        Packet(3) = &H6

        ' Only bits 1-3 of SetRelays are kept. The flag bits below are then ORed in, and the
        ' shutdown flag reuses bit 1.
        Packet(4) = SetRelays And &HE
        If SetShutdown Then Packet(4) = Packet(4) Or &H2  'shtdown
        If SetPause Then Packet(4) = Packet(4) Or &H40    'pause
        If HPWGroupShutdown Then Packet(4) = Packet(4) Or &H10    'group shutdown enable
        If DisSlope Then Packet(4) = Packet(4) Or &H20    'slope disable
        If cc_flag Then Packet(4) = Packet(4) Or &H80   'current mode

        ' SlewRate goes into the upper nibble, and the filter bits into the lower bits.
        Packet(5) = CByte(AvgFilter Or AveragedCurveControl Or (SlewRate << 4))

        'PID gains
        Packet(6) = PID_P And &HFF
        Packet(7) = (PID_P >> 8) And &HFF

        Packet(8) = PID_I And &HFF
        Packet(9) = (PID_I >> 8) And &HFF


        Packet(10) = ILenergyQ15 And &HFF
        Packet(11) = (ILenergyQ15 >> 8) And &HFF


        u = OVdacOffset + OVdacGain * SetOvervoltage
        ' DAC codes are masked to 16 bits and stored low byte first.
        u = u And &HFFFF
        Packet(12) = u And &HFF
        Packet(13) = (u >> 8) And &HFF

        u = OIdacOffset + OIdacGain * SetOvercurrent
        u = u And &HFFFF
        Packet(14) = u And &HFF
        Packet(15) = (u >> 8) And &HFF

        ' The CRC covers bytes 0-15, and the two CRC bytes complete the 18-byte packet.
        crc = CRC16(Packet, 0, 16)
        Packet(16) = crc And 255
        Packet(17) = (crc >> 8) And 255

        uc.Send(Packet, 18, send_ep)
        ' LastCall records which command the next reply answers.
        LastCall = 3
    End Sub

    ''' <summary>
    ''' Uses the same 21-byte reply layout and decoding as EndIcurveTransfer.
    ''' </summary>
    Public Overrides Sub EndCurveModeMonitor(ByVal addr As Short)
        Dim bfr As Byte() = New Byte(30) {}

        Dim uV As UShort, uI As UShort, u As UShort
        Dim u32 As Long
        Dim y As Integer

        y = 16384
        If uc.Available = 0 Then
            Status = 64
            LogErrors()
            Exit Sub
        End If

        bfr = uc.Receive(recv_ep)
        If bfr.Length < 21 Then
            Status = 64
            LogErrors()
            Exit Sub
        End If

        uV = bfr(2) + bfr(3) * 256
        OutputVoltage = VadcOffset + VadcGain * uV
        uI = bfr(4) + bfr(5) * 256
        OutputCurrent = IadcOffset + IadcGain * uI
        Inputs = bfr(6)
        DipSwitch = bfr(7) And 255

        u32 = bfr(8) + bfr(9) * 256 + bfr(10) * 65536 + bfr(11) * 16777216
        OutputPower = VadcOffset * IadcOffset + VadcOffset * IadcGain * uI + VadcGain * uV * IadcOffset + VadcGain * IadcGain * u32 * y

        u = bfr(12) + bfr(13) * 256
        VRippleHigh = VadcOffset + VadcGain * u

        u = bfr(14) + bfr(15) * 256
        VRippleLow = VadcOffset + VadcGain * u

        u = bfr(16) + bfr(17) * 256
        IRippleHigh = IadcOffset + IadcGain * u

        u = bfr(18) + bfr(19) * 256
        IRippleLow = IadcOffset + IadcGain * u


        If (Not Inputs And 4) <> 0 Then
            Inputs = Inputs Or 32
        Else
            Inputs = Inputs And (Not 32)
        End If

        Status = bfr(20)
        LogErrors()
    End Sub


    ''' <summary>
    ''' Sends command 1 with all four DAC setpoints, control flags, filter, PID gains and
    ''' ILenergyQ15, and the CRC over the first 20 bytes.
    ''' </summary>
    Public Overrides Sub BeginRefreshAll(ByVal addr As Short)
        Dim Packet As Byte() = New Byte(22) {}
        Dim u As Integer
        Dim crc As UShort

        Do While uc.Available > 0
            uc.Receive(recv_ep)
        Loop

        Packet(0) = 22
        Packet(1) = 0
        Packet(2) = CByte(addr)

        Packet(3) = &H1  'refresh DAC command

        u = VdacOffset + VdacGain * SetVoltage
        u = u And &HFFFF
        ' The voltage setpoint code is forced to 0 while GroupOvp or GroupEmergency is set.
        If GroupOvp Or GroupEmergency Then u = 0
        Packet(4) = u And &HFF
        Packet(5) = (u >> 8) And &HFF

        u = IdacOffset + IdacGain * SetCurrent
        u = u And &HFFFF
        Packet(6) = u And &HFF
        Packet(7) = (u >> 8) And &HFF

        u = OVdacOffset + OVdacGain * SetOvervoltage
        u = u And &HFFFF
        Packet(8) = u And &HFF
        Packet(9) = (u >> 8) And &HFF

        u = OIdacOffset + OIdacGain * SetOvercurrent
        u = u And &HFFFF
        Packet(10) = u And &HFF
        Packet(11) = (u >> 8) And &HFF

        ' Unlike the monitor packet, the pause and slope-disable bits are not set here.
        Packet(12) = SetRelays And &HE
        If SetShutdown Then Packet(12) = Packet(12) Or &H2  'shtdown
        If HPWGroupShutdown Then Packet(12) = Packet(12) Or &H10    'group shutdown enable
        If cc_flag Then Packet(12) = Packet(12) Or &H80   'current mode

        Packet(13) = CByte(AvgFilter Or AveragedCurveControl Or (SlewRate << 4))

        'PID gains
        Packet(14) = PID_P And &HFF
        Packet(15) = (PID_P >> 8) And &HFF

        Packet(16) = PID_I And &HFF
        Packet(17) = (PID_I >> 8) And &HFF


        Packet(18) = ILenergyQ15 And &HFF
        Packet(19) = (ILenergyQ15 >> 8) And &HFF


        crc = CRC16(Packet, 0, 20)
        Packet(20) = crc And 255
        Packet(21) = (crc >> 8) And 255

        uc.Send(Packet, 22, send_ep)
        LastCall = 1
    End Sub

    ''' <summary>
    ''' The refresh reply is shorter: at least 9 bytes, with status at byte 8 and no ripple or power
    ''' fields.
    ''' </summary>
    Public Overrides Sub EndRefreshAll(ByVal addr As Short)
        Dim bfr As Byte() = New Byte(20) {}

        Dim u As UShort

        If uc.Available = 0 Then
            Status = 64
            LogErrors()
            Exit Sub
        End If

        bfr = uc.Receive(recv_ep)

        If bfr.Length < 9 Then
            Status = 64
            LogErrors()
            Exit Sub
        End If

        u = bfr(2) + bfr(3) * 256
        OutputVoltage = VadcOffset + VadcGain * u
        u = bfr(4) + bfr(5) * 256
        OutputCurrent = IadcOffset + IadcGain * u
        ' Power is the product of the already calibrated voltage and current.
        OutputPower = OutputCurrent * OutputVoltage
        Inputs = bfr(6)
        DipSwitch = bfr(7) And 255

        If (Not Inputs And 4) <> 0 Then
            Inputs = Inputs Or 32
        Else
            Inputs = Inputs And (Not 32)
        End If

        Status = bfr(8)
        LogErrors()
    End Sub

End Class
