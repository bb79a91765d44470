''' <summary>
''' Simulates a device link in place of the base class, so the program runs with no device attached.
''' Each Begin override builds the request frame a device would receive: length, address, a frame
''' code, a payload scaled by the calibration offsets and gains, and a CRC16 trailer. The frame goes
''' out on uc only when SimTraffic is set, and LastCall records which Begin ran. The matching End
''' override then makes up the readings from the setpoints or the curve operating point, adds small
''' random noise, and sets status bits in Inputs. Curve mode carries a ramp state machine in
''' RampStatus and RampTimer across calls, paced by TimerTicks. BeginIcurveTransfer sets the
''' maximum-power target that the curve-mode End methods report.
''' </summary>
Public Class BelmeRixLinkSim
    Inherits BelmeRixLink

    ''' <summary>
    ''' Simulated operating point on the transferred curve, set by the ramp and maximum-power logic
    ''' and zeroed whenever the output goes off.
    ''' </summary>
    Dim Outv As Double
    Dim Outi As Double
    ''' <summary>
    ''' Width of the uniform noise added to each reading: Rnd() - 0.5 scaled by 0.01 gives a spread
    ''' of ±0.005.
    ''' </summary>
    Dim Vrnd As Double = 0.01
    Dim Irnd As Double = 0.01
    ''' <summary>
    ''' Holds 1 or 0 and is used as a multiplier, so an off output reports only noise.
    ''' </summary>
    Dim OutputOn As Integer
    Dim RampTimer As Integer
    ''' <summary>
    ''' 0 waits at zero, 1 ramps current up, 2 holds at the maximum-power point; RampTimer counts
    ''' calls within the current phase.
    ''' </summary>
    Dim RampStatus As Integer
    ''' <summary>
    ''' Target power (TransPmp × 0.992) and the current of the first curve point whose power exceeds
    ''' it.
    ''' </summary>
    Dim MppWatts As Double
    Dim MppAmps As Double

    ''' <summary>
    ''' Calls per unit of ramp time: phase 0 lasts more than 5 × TimerTicks calls and phase 1 lasts
    ''' about 2.5 × TimerTicks calls.
    ''' </summary>
    Public TimerTicks As Integer
    Public SimTraffic As Boolean


    ' Simulates a BelmeRixLink object. Serial link replaced with function calls.

    Overrides Sub BeginRefreshAll(addr As Short)

        ' The array has 23 elements, but only 22 bytes are sent. Bytes 0–1 hold the length, byte 2
        ' the address, and byte 3 frame code 1.
        Dim tbyte(22) As Byte
        Dim i As Integer
        Dim tWord As UInt16

        tbyte(0) = 22
        tbyte(1) = 0
        tbyte(2) = CByte(addr)
        tbyte(3) = 1
        ' Setpoint to DAC count is offset + gain × value, masked to 16 bits and stored low byte
        ' first. With the ReadCalConstants values, SetVoltage 50 gives 1456, which is sent as
        ' bytes 176 and 5.
        i = CInt(VdacOffset + (VdacGain * SetVoltage))
        i = i And 65535
        tbyte(4) = CByte(i And 255)
        tbyte(5) = CByte((i >> 8) And 255)
        ' Current is encoded through the inverse ADC mapping. SetCurrent 5 with offset -10 and
        ' gain 0.1 gives 150. CUShort throws if the result falls outside 0–65535.
        tWord = CUShort((SetCurrent - IadcOffset) / IadcGain)
        tbyte(6) = CByte(tWord And 255)
        tbyte(7) = CByte(tWord >> 8 And 255)
        i = CInt(OVdacOffset + (OVdacGain * SetOvervoltage))
        i = i And 65535
        tbyte(8) = CByte(i And 255)
        tbyte(9) = CByte((i >> 8) And 255)
        ' For Model 0 under shutdown, the overvoltage word is forced to 0xFFFF in place of the
        ' computed value.
        If (Model = 0 And SetShutdown = True) Then
            tbyte(8) = 255
            tbyte(9) = 255
        End If
        i = CInt(OIdacOffset + (OIdacGain * SetOvercurrent))
        i = i And 65535
        tbyte(10) = CByte(i And 255)
        tbyte(11) = CByte((i >> 8) And 255)
        ' Control byte: the low four bits carry the relays, bit 4 shutdown and bit 7 manual.
        tbyte(12) = CByte(SetRelays And 15)
        If SetShutdown Then tbyte(12) = tbyte(12) Or 16
        If SetManual Then tbyte(12) = tbyte(12) Or 128
        tbyte(13) = CByte(AvgFilter)
        tbyte(14) = CByte(PID_P And 255)
        tbyte(15) = CByte((PID_P >> 8) And 255)
        tbyte(16) = CByte(PID_I And 255)
        tbyte(17) = CByte((PID_I >> 8) And 255)
        tbyte(18) = 0 ' Retry Count + 64, Single step 128
        tbyte(19) = 0
        ' The CRC covers bytes 0–19 and is appended low byte first.
        tWord = CRC16(tbyte, 0, 20)
        tbyte(20) = CByte(tWord And 255)
        tbyte(21) = CByte((tWord >> 8) And 255)
        ' Start Ethernet Send ------------------------
        If SimTraffic Then
            uc.Send(tbyte, 22, send_ep)
        End If

        ' End Ethernet Send --------------------------
        LastCall = 1

    End Sub
    ''' <summary>
    ''' Bit &amp;H20 of Inputs latches a trip. Once set, it keeps the output off on later calls
    ''' until a shutdown clears it.
    ''' </summary>
    Overrides Sub EndRefreshAll(addr As Short)
        If SetShutdown = True Then
            Inputs = Inputs And &HDF 'Shutdown clears OV and OI status
        End If
        If (Inputs And &H20) Then
            OutputOn = 0
        Else
            OutputOn = 1
        End If
        ' Not binds before And, so this is true when relay bit 3 is clear, and a clear relay bit
        ' also turns the output off.
        If (Not SetRelays And 8) Then
            OutputOn = 0
        End If

        If SetShutdown = True Then OutputOn = 0

        ' With the output on and SetVoltage 48, the reading lands between 47.995 and 48.005.
        OutputVoltage = CSng((SetVoltage * OutputOn) + (Vrnd * (Rnd() - 0.5)))
        OutputCurrent = CSng((SetCurrent * OutputOn) + (Irnd * (Rnd() - 0.5)))
        ' A trip set here only affects OutputOn on the next call; this call still reports the
        ' output as on.
        If OutputVoltage > SetOvervoltage Then
            Inputs = Inputs Or &H20
        End If
        ' Model 4 also trips on overcurrent, always sets bit 3, and mirrors OutputOn in bit 1.
        If Model = 4 Then
            ' This model would normally return Vdc and Idc differently.

            If OutputCurrent > SetOvercurrent Then
                Inputs = Inputs Or &H20
            End If
            Inputs = Inputs Or 8
            If OutputOn Then
                Inputs = Inputs Or 2
            Else
                Inputs = Inputs And &HFD
            End If
        End If
        OutputPower = OutputVoltage * OutputCurrent

    End Sub
    ''' <summary>
    ''' Builds an 18-byte frame with code 6. Bit 6 of its control byte carries SetPause, and the
    ''' protection words follow the filter and PID bytes. The CRC covers the first 16 bytes.
    ''' </summary>
    Overrides Sub BeginCurveModeMonitor(addr As Short)

        Dim tbyte(18) As Byte
        Dim i As Integer
        Dim tWord As UInt16

        tbyte(0) = 18
        tbyte(1) = 0
        tbyte(2) = CByte(addr)
        tbyte(3) = 6
        tbyte(4) = CByte(SetRelays And 15)
        If SetShutdown Then tbyte(4) = tbyte(4) Or 16
        If SetPause Then tbyte(4) = tbyte(4) Or &H40
        tbyte(5) = CByte(AvgFilter)
        tbyte(6) = CByte(PID_P And 255)
        tbyte(7) = CByte((PID_P >> 8) And 255)
        tbyte(8) = CByte(PID_I And 255)
        tbyte(9) = CByte((PID_I >> 8) And 255)
        tbyte(10) = 0 ' Retry Count
        tbyte(11) = 0
        i = CInt(OVdacOffset + (OVdacGain * SetOvervoltage))
        i = i And 65535
        tbyte(12) = CByte(i And 255)
        tbyte(13) = CByte((i >> 8) And 255)
        If (Model = 0 And SetShutdown = True) Then
            tbyte(12) = 255
            tbyte(13) = 255
        End If
        i = CInt(OIdacOffset + (OIdacGain * SetOvercurrent))
        i = i And 65535
        tbyte(14) = CByte(i And 255)
        tbyte(15) = CByte((i >> 8) And 255)
        tWord = CRC16(tbyte, 0, 16)
        tbyte(16) = CByte(tWord And 255)
        tbyte(17) = CByte((tWord >> 8) And 255)
        ' Start Ethernet Send ------------------------
        If SimTraffic Then
            uc.Send(tbyte, 18, send_ep)
        End If

        ' End Ethernet Send --------------------------
        LastCall = 3

    End Sub
    ''' <summary>
    ''' Gates the output the same way as EndRefreshAll, reports Outv and Outi with grouping applied,
    ''' then advances the ramp one step.
    ''' </summary>
    Overrides Sub EndCurveModeMonitor(addr As Short)

        Dim ind As Integer
        Dim Vpert As Double
        Dim Ipert As Double

        If SetShutdown = True Then
            Inputs = Inputs And &HDF 'Shutdown clears OV and OI status
        End If

        If (Inputs And &H20) Then
            OutputOn = 0
        Else
            OutputOn = 1
        End If
        If (Not SetRelays And 8) Then
            OutputOn = 0
        End If

        If SetShutdown = True Then OutputOn = 0

        ' Turning the output off resets the ramp, so switching back on restarts from phase 0.
        If OutputOn = 0 Then
            RampStatus = 0
            RampTimer = 0
            Outv = 0
            Outi = 0
        End If
        ' Start at the first curve voltage with Outi still 0, so the reported current stays near
        ' zero until the ramp begins.
        If OutputOn And (Outv = 0) Then Outv = VcurveTrans(0)
        OutputVoltage = CSng((Outv * OutputOn) + (Vrnd * (Rnd() - 0.5)))
        OutputCurrent = CSng((Outi * OutputOn) + (Irnd * (Rnd() - 0.5)))
        ' GroupStatus 1 scales the current by GroupShare; GroupStatus 2 scales the voltage.
        If GroupStatus = 1 Then OutputCurrent = OutputCurrent * GroupShare
        If GroupStatus = 2 Then OutputVoltage *= GroupShare
        OutputPower = OutputVoltage * OutputCurrent

        If OutputVoltage > SetOvervoltage Then
            Inputs = Inputs Or &H20
        End If
        If Model = 4 Then
            ' This model would normally return Vdc and Idc differently.

            If OutputCurrent > SetOvercurrent Then
                Inputs = Inputs Or &H20
            End If
            Inputs = Inputs Or 8
            If OutputOn Then
                Inputs = Inputs Or 2
            Else
                Inputs = Inputs And &HFD
            End If
        End If
        ' Phase 0 collapses the ripple band onto the reading. With TimerTicks 10, it moves to
        ' phase 1 on the 51st call.
        Select Case RampStatus
            Case 0                    ' Ramp PSU to 0 then wait
                RampTimer += 1
                VRippleHigh = OutputVoltage
                VRippleLow = OutputVoltage
                IRippleHigh = OutputCurrent
                IRippleLow = OutputCurrent
                If RampTimer > (5 * TimerTicks) Then
                    RampTimer = 0
                    RampStatus += 1
                End If
            Case 1                    ' Ramp PSU up until it reaches the Pmax point
                RampTimer += 1
                ' Current rises linearly to MppAmps. With TimerTicks 10 and RampTimer 5, Outi =
                ' MppAmps × 5 / 25. Voltage comes from the first point whose current exceeds Outi,
                ' or from the last point when none does, because the loop then ends with ind =
                ' _points - 1.
                Outi = (MppAmps * RampTimer) / (2.5 * TimerTicks)
                For ind = 0 To _points - 2
                    If (IcurveTrans(ind) > Outi) Then Exit For
                Next ind
                Outv = VcurveTrans(ind)
                Vpert = (Rnd() - 0.5) * 0.25
                Ipert = (Rnd() - 0.5) * 0.10
                ' The band is ±1.5% of the reading computed earlier in this call, before Outv and
                ' Outi moved. The upper edge adds noise of ±0.125 V or ±0.05 A.
                VRippleHigh = OutputVoltage + (OutputVoltage * 0.015) + Vpert
                VRippleLow = OutputVoltage - (OutputVoltage * 0.015)
                IRippleHigh = OutputCurrent + (OutputCurrent * 0.015) + Ipert
                IRippleLow = OutputCurrent - (OutputCurrent * 0.015)
                ' With TimerTicks 10, the ramp enters phase 2 once RampTimer exceeds 24.
                If RampTimer > ((2.5 * TimerTicks) - 1) Then
                    RampStatus += 1
                End If
            Case 2                    ' Main Operation search for MP
                ' When Dynamic is set, the target is recomputed on every call; otherwise
                ' BeginIcurveTransfer sets it.
                If Dynamic Then
                    MppWatts = TransPmp * 0.992
                    For ind = 0 To _points - 2
                        If (PcurveTrans(ind) > MppWatts) Then Exit For
                    Next ind
                    MppAmps = IcurveTrans(ind)

                    Outi = MppAmps
                    For ind = 0 To _points - 2
                        If (IcurveTrans(ind) > MppAmps) Then Exit For
                    Next ind
                    Outv = VcurveTrans(ind)

                    OutputVoltage = CSng((Outv * OutputOn) + (Vrnd * (Rnd() - 0.5)))
                    OutputCurrent = CSng((Outi * OutputOn) + (Irnd * (Rnd() - 0.5)))
                    If GroupStatus = 1 Then OutputCurrent = OutputCurrent * GroupShare
                    ' Series grouping: the master clamps its reading at MaxVoc, and each other
                    ' unit reports its share of the excess or 0. For example, MaxVoc 100, reading
                    ' 130 and share 0.5 give 15.
                    If GroupStatus = 2 Then
                        If GroupMaster Then
                            If OutputVoltage > MaxVoc Then OutputVoltage = MaxVoc
                        Else
                            If OutputVoltage > MaxVoc Then
                                OutputVoltage -= MaxVoc
                                OutputVoltage *= GroupShare
                            Else
                                OutputVoltage = 0
                            End If
                        End If
                    End If
                    OutputPower = OutputVoltage * OutputCurrent

                End If


                Vpert = (Rnd() - 0.5) * 0.25
                Ipert = (Rnd() - 0.5) * 0.1
                VRippleHigh = OutputVoltage + (OutputVoltage * 0.015) + Vpert
                VRippleLow = OutputVoltage - (OutputVoltage * 0.015)
                IRippleHigh = OutputCurrent + (OutputCurrent * 0.015) + Ipert
                IRippleLow = OutputCurrent - (OutputCurrent * 0.015)

        End Select

    End Sub
    Overrides Sub BeginIcurveTransfer(addr As Short)

        Dim ind As Integer
        Dim Vdac As Integer
        Dim Pivot As Integer
        Dim ilen As Integer
        Dim tWord As UInt16

        ' Each frame holds a 4-byte header, 2 bytes of Vdac, Pivot words (_points bytes) and a
        ' 2-byte CRC. With 1024 points, ilen is 1032, so the length needs two bytes.
        ilen = _points + 8
        Pivot = CInt(_points / 2)
        Dim tbyte(ilen - 1) As Byte
        Dim tByte2(ilen - 1) As Byte
        tbyte(0) = CByte(ilen And 255)
        tbyte(1) = CByte((ilen >> 8) And 255)
        tbyte(2) = CByte(addr)
        tbyte(3) = 4
        Vdac = CInt(VdacOffset + (VdacGain * SetVoltage))
        Vdac = (Vdac And 65535)
        tbyte(4) = CByte(Vdac And 255)
        tbyte(5) = CByte((Vdac >> 8) And 255)
        ' The first frame (code 4) carries IcurveInt entries 0 to Pivot - 1, and the second frame
        ' (code 5) carries the upper half.
        For ind = 0 To Pivot - 1
            tbyte(ind * 2 + 6) = CByte(IcurveInt(ind) And 255)
            tbyte(ind * 2 + 7) = CByte((IcurveInt(ind) >> 8) And 255)
        Next ind
        tWord = CRC16(tbyte, 0, 255)
        tbyte(ilen - 2) = CByte(tWord And 255)
        tbyte(ilen - 1) = CByte((tWord >> 8) And 255)

        tByte2(0) = CByte(ilen And 255)
        tByte2(1) = CByte((ilen >> 8) And 255)
        tByte2(2) = CByte(addr)
        tByte2(3) = 5
        tByte2(4) = CByte(Vdac And 255)
        tByte2(5) = CByte((Vdac >> 8) And 255)
        For ind = 0 To Pivot - 1
            tByte2(ind * 2 + 6) = CByte(IcurveInt(ind + Pivot) And 255)
            tByte2(ind * 2 + 7) = CByte((IcurveInt(ind + Pivot) >> 8) And 255)
        Next ind
        tWord = CRC16(tByte2, 0, 255)
        tByte2(ilen - 2) = CByte(tWord And 255)
        tByte2(ilen - 1) = CByte((tWord >> 8) And 255)

        ' Start Ethernet Send ------------------------
        If SimTraffic Then
            uc.Send(tbyte, ilen, send_ep)
        End If
        If SimTraffic Then
            uc.Send(tByte2, ilen, send_ep)
        End If

        ' End Ethernet Send --------------------------
        LastCall = 2

        ' In non-dynamic mode, the target is set once per transfer. A unit already in phase 2
        ' jumps to the new point; otherwise the operating point resets to the curve start, with
        ' current zeroed only when that voltage is 0.
        If Not Dynamic Then
            MppWatts = TransPmp * 0.992
            For ind = 0 To _points - 2
                If (PcurveTrans(ind) > MppWatts) Then Exit For
            Next ind
            MppAmps = IcurveTrans(ind)

            If (RampStatus = 2) Then
                Outi = MppAmps
                For ind = 0 To _points - 2
                    If (IcurveTrans(ind) > MppAmps) Then Exit For
                Next ind
                Outv = VcurveTrans(ind)
            Else
                Outv = VcurveTrans(0)
                If (Outv = 0) Then Outi = 0
            End If
        End If

        ' A curve whose first voltage is below 1.0 resets the ramp and the operating point.
        If VcurveTrans(0) < 1.0 Then
            RampStatus = 0
            RampTimer = 0
            Outv = 0
            Outi = 0
        End If

    End Sub
    ''' <summary>
    ''' Reports Outv and Outi without OutputOn gating and leaves OutputPower unchanged, then applies
    ''' the same grouping rules as EndCurveModeMonitor.
    ''' </summary>
    Overrides Sub EndIcurveTransfer(addr As Short)

        OutputVoltage = CSng(Outv + (Vrnd * (Rnd() - 0.5)))
        OutputCurrent = CSng(Outi + (Irnd * (Rnd() - 0.5)))
        If GroupStatus = 1 Then OutputCurrent = OutputCurrent * GroupShare
        If GroupStatus = 2 Then
            If GroupMaster Then
                If OutputVoltage > MaxVoc Then OutputVoltage = MaxVoc
                Exit Sub
            Else
                If OutputVoltage > MaxVoc Then
                    OutputVoltage -= MaxVoc
                    OutputVoltage *= GroupShare
                    Exit Sub
                Else
                    OutputVoltage = 0
                End If
            End If
        End If

    End Sub
    Overrides Sub WriteCalConstants(addr As Short)

    End Sub
    ''' <summary>
    ''' Sends a 6-byte request with code 8, then loads fixed calibration values instead of waiting
    ''' for a reply. The frame builders depend on these values.
    ''' </summary>
    Overrides Sub ReadCalConstants(addr As Short, DummyRead As Boolean)

        Dim bbuf(127) As Byte
        Dim tWord As UInt16
        Dim Tbuf() As Byte
        Dim BBuf2(250) As Byte

        ReDim Tbuf(6)
        Tbuf(0) = 6
        Tbuf(1) = 0
        Tbuf(2) = CByte(addr)
        Tbuf(3) = 8
        tWord = CRC16(Tbuf, 0, 4)
        Tbuf(4) = CByte(tWord And 255)
        Tbuf(5) = CByte((tWord >> 8) And 255)
        ' Start Ethernet Send ------------------------
        If SimTraffic Then
            uc.Send(Tbuf, 6, send_ep)
        End If

        ' End Ethernet Send --------------------------
        Inputs = 15
        Status = 0
        ' ADC reading = -10 + 0.1 × count, so count 0 reads -10 and count 1000 reads 90.
        VadcOffset = -10
        VadcGain = 0.1
        IadcOffset = -10
        IadcGain = 0.1
        VdacOffset = 1406
        VdacGain = 1
        IdacOffset = 2002
        IdacGain = 1
        OVdacOffset = 445
        OVdacGain = 1
        OIdacOffset = 0
        OIdacGain = 1
        MinOvp = 0

    End Sub
    ''' <summary>
    ''' Fills IcurveInt in two halves. The lower half maps evenly spaced ADC voltage counts to
    ''' current counts, and the upper half maps current counts to voltage counts. Once a lookup
    ''' passes the maximum-power point, GroupV stops further lookups and the remaining entries
    ''' repeat the last value.
    ''' </summary>
    Overrides Sub CreateIcurveBuffer()

        Dim ind As Integer
        Dim Pivot As Integer
        Dim PcScaleV As Double
        Dim PcScaleI As Double
        Dim MpIndex As Integer
        Dim VTest As Double
        Dim ITest As Double
        Dim VMp As Double
        Dim IMp As Double
        Dim GroupV As Boolean
        Dim tCurveVscale(_points - 1) As Double
        Dim tCurveVreverse(_points - 1) As Double
        Dim tCurveIscale(_points - 1) As Double
        Dim tCurvePscale(_points - 1) As Double
        Dim VFind As Integer
        Dim IFind As Integer

        Pivot = CInt(_points / 2)
        ' A series non-master stores 65535 in the lower half and its share of the start voltage in
        ' the upper half. VcurveTrans(0) 100 and share 0.5 give (50 + 10) / 0.1 = 600.
        If (GroupStatus = 2 And Not GroupMaster) Then
            VFind = CInt((VcurveTrans(0) * GroupShare - VadcOffset) / VadcGain)
            For IFind = 0 To Pivot - 1
                IcurveInt(IFind) = 65535
            Next IFind
            For IFind = 0 To Pivot - 1
                IcurveInt(IFind + Pivot) = CUShort(VFind)
            Next IFind
            Exit Sub
        End If
        PcScaleV = 0.0
        PcScaleI = 1.0

        ' A series master removes the other units' share of the voltage, clamping at 0; parallel
        ' grouping scales the current instead.
        If ((GroupStatus = 2) And GroupMaster) Then PcScaleV = VcurveTrans(0) * (1 - GroupShare)
        If (GroupStatus = 1) Then PcScaleI = GroupShare

        For ind = 0 To _points - 1
            tCurveVscale(ind) = VcurveTrans(ind) - PcScaleV
            If tCurveVscale(ind) < 0.0 Then
                tCurveVscale(ind) = 0.0
            End If

            tCurveIscale(ind) = IcurveTrans(ind) * PcScaleI
            tCurvePscale(ind) = tCurveVscale(ind) * tCurveIscale(ind)
        Next ind
        For ind = 0 To _points - 1
            tCurveVreverse(ind) = tCurveVscale(Points - 1 - ind)
        Next ind
        ' Index of the first occurrence of the highest scaled power.
        MpIndex = Array.IndexOf(tCurvePscale, tCurvePscale.Max)
        IMp = tCurveIscale(MpIndex)
        VMp = tCurveVscale(MpIndex)
        GroupV = False
        For ind = 0 To Pivot - 1
            ' Entry ind stands for ADC count ind × 2 × 65536 / _points. With 1024 points, ind 1 is
            ' count 128, or 2.8 V. Negative values clamp to 0.
            VTest = CDbl(VadcOffset + (VadcGain * ((ind * 2 * 65536) / _points)))
            If VTest < 0.0 Then
                VTest = 0.0
            End If
            If (GroupV = False) Then
                ITest = CDbl(VoltageToCurrent(VTest, tCurveVscale, tCurveIscale, tCurveVreverse))
                If (ITest < IMp) Then GroupV = True
            End If

            ' CUShort throws when the scaled current falls outside 0–65535.
            IcurveInt(ind) = CUShort((ITest - IadcOffset) / IadcGain)
        Next ind
        GroupV = False
        For ind = 0 To Pivot - 1
            ' Same stepping for current counts; each lookup stops once the voltage drops below
            ' VMp.
            ITest = CDbl(IadcOffset + (IadcGain * ((ind * 2 * 65536) / _points)))
            If ITest < 0.0 Then
                ITest = 0.0
            End If
            If (GroupV = False) Then
                VTest = CDbl(CurrentToVoltage(ITest, tCurveVscale, tCurveIscale))
                If (VTest < VMp) Then GroupV = True
            End If
            IcurveInt(ind + Pivot) = CUShort((VTest - VadcOffset) / VadcGain)
        Next ind

    End Sub

End Class
