' Runs the form's periodic hardware loop. On each fixed-interval cycle it walks every channel in
' ChannelsPool and builds a relay control word and a shutdown state from the OVP, EMG and
' output-button countdowns. It then starts one request per channel, in static, external-simulation
' or profile-driven (Dynamic) mode. In the external and dynamic modes a new curve is sent only at
' block boundaries, every CurveTicks cycles or every Speed*CurveTicks cycles in stepped mode; the
' cycles between only monitor, with E and T interpolated linearly between two stored or profile
' points. After all channels are handled, group readbacks are computed, shared flags are written
' once, a GUI update is posted, and the loop sleeps until just before its next slot.
Partial Public Class FormMain
    Inherits Form

    Public Sub HardwareComm()
        ' Set True when any channel is in Dynamic mode during this cycle, and copied to
        ' SystemDynamicMode after the loop, so the flag reflects only the current cycle.
        Dim zz As Boolean
        Dim ch As Integer
        Dim TimeSG As Integer
        Dim prof As oProfile 'the current profile, never pointing to another one
        Dim TimeIndexLow As Integer
        Dim TimeIndexHigh As Integer
        Dim TimeInterpIndex As Double
        Dim ArrayEntry As Boolean
        ' Collects busy requests from every channel and every countdown, so ScpiBusy is written
        ' only once per cycle instead of flickering per channel.
        Dim ScpiBusyRequest As Boolean
        Dim RelaysControlWord As Byte

        ' Seeds the cycle schedule, so the first pass waits one full HwCommInterval.
        TimeCnt = st.ElapsedMilliseconds

        ' The outer loop keeps spinning while HwCommThreadEnable is True, even when HwCommEnable
        ' is False; in that case it only sleeps.
        While HwCommThreadEnable = True
            'Fix the cycle at defined interval
            While st.ElapsedMilliseconds < (TimeCnt + HwCommInterval)
            End While
            ' Advancing TimeCnt by the interval, rather than resetting it to the current time,
            ' keeps the cycles on a fixed grid. With an interval of 100 and TimeCnt at 1000, the
            ' wait ends at 1100 and TimeCnt becomes 1100. If a cycle overruns, the following waits
            ' return at once until the grid catches up.
            TimeCnt += HwCommInterval

            ' CycleTime is the time from one cycle start to the next. time1 is also the start mark
            ' that CommTime is measured from at the end of the cycle.
            CycleTime = st.ElapsedMilliseconds - time1
            time1 = st.ElapsedMilliseconds
            If (CycleTime > MaxCycleTime) Then MaxCycleTime = CInt(CycleTime)

            If HwCommEnable = True Then

                zz = False
                ScpiBusyRequest = False
                ' InterleaveFlag flips once per enabled cycle and is shared by all channels.
                ' Dynamic slope channels therefore alternate between a curve-transfer cycle and a
                ' monitor cycle, and MaxPowerPercent is refreshed only on every second cycle.
                InterleaveFlag = Not InterleaveFlag

                'Update data round robin
                For ch = 0 To ChannelsPool.Count - 1
                    ' tsl is reused for each channel in turn, and every later step of this pass
                    ' reads and writes that channel's link.
                    tsl = CType(ChannelsPool.Item(ch), BelmeRixLink)
                    RelaysControlWord = 0 'All off as a default
                    ' A failed-to-OK transition raises CommResume for one cycle. The monitor
                    ' branches consume it to re-read calibration constants once after
                    ' communication comes back.
                    If CommFail(ch) = True And tsl.Status = 0 Then CommResume(ch) = True
                    CommFail(ch) = tsl.Status <> 0
                    ' While the OVP reset counter runs, ArrayEntry forces the shutdown bit on
                    ' every cycle. When the counter reaches 0, ResetOvpFlag is raised once.
                    ' Otherwise the shutdown follows OutputShutdown.
                    If ResetOvp(ch) > 0 Then 'Ovp off time
                        ScpiBusyRequest = True
                        ArrayEntry = True
                        ResetOvp(ch) -= 1
                        'next instruction avoid lock restart as soon as we touch the setpoint
                        If tsl.Model = 0 And tsl.VirtualOvpTrip = True And ResetOvp(ch) < ResetOvpTimeSG / 2 Then tsl.VirtualOvpTrip = False
                        If ResetOvp(ch) = 0 Then ResetOvpFlag(ch) = True
                    Else
                        ArrayEntry = OutputShutdown(ch)
                    End If

                    If ResetEmg(ch) > 0 Then 'EMG off time
                        ScpiBusyRequest = True
                        ' Bit value 4 is held on for as long as the EMG counter runs. 251 is the
                        ' byte with only that bit cleared.
                        RelaysControlWord = RelaysControlWord Or 4
                        ResetEmg(ch) -= 1
                        If ResetEmg(ch) = 0 Then ResetEmgFlag(ch) = True
                    Else
                        RelaysControlWord = RelaysControlWord And 251
                    End If

                    If ButtonStatus(ch) = 1 Then 'View control
                        ScpiBusyRequest = True
                        ' The output button runs a countdown in OutputTimer. While it runs,
                        ' OutputShutdown stays as it was, and so does ArrayEntry when no OVP reset
                        ' is active. The output switches to the desired state when the timer
                        ' equals SdLeadTime. At 0 the shutdown is released and ButtonStatus
                        ' settles to 2 for on or 0 for off. The decrement after this leaves the
                        ' timer at -1, so neither comparison fires again.
                        If OutputTimer(ch) = SdLeadTime Then OutputStatus(ch) = OutputDesiredStatus(ch)
                        If OutputTimer(ch) = 0 Then
                            OutputShutdown(ch) = False 'MOVED HERE 20060829
                            If OutputStatus(ch) = True Then
                                ButtonStatus(ch) = 2
                            Else
                                ButtonStatus(ch) = 0
                            End If
                        End If
                        OutputTimer(ch) -= 1
                    End If

                    If tsl.Model = 4 Then
                        ' For model 4 only the bit of value 8 is changed, and the other bits
                        ' already in the word are kept. The other models replace the whole word
                        ' with 8 or 0.
                        If OutputStatus(ch) = True Then RelaysControlWord = RelaysControlWord Or 8 Else RelaysControlWord = RelaysControlWord And 247
                    Else
                        If OutputStatus(ch) = True Then RelaysControlWord = 8 Else RelaysControlWord = 0
                    End If

                    ' Channels with MaxVoc of 0 or less get no request at all in this cycle.
                    If tsl.MaxVoc > 0 Then
                        'group mode
                        If (tsl.ProfileId > 0) And (tsl.ExternalSim = True) And ((tsl.Inputs And &H2) <> 0) And (tsl.Dynamic = False) Then
                            SetGroupStartSim(ch)
                            UpdateDynamicStatus(ch + 1)
                            If CurrentChannel = (ch + 1) Then CurrentChannelChanged = True
                        End If

                        If tsl.Dynamic = True Then
                            zz = True
                        End If

                        If tsl.Dynamic = False And tsl.ExternalSim = False Then
                            ' A pending CurveTransfer is served once and then cleared. When PSmode
                            ' is off, the first point of the translated voltage curve is written
                            ' before the current curve transfer starts, scaled by GroupShare when
                            ' GroupStatus is 2.
                            If CurveTransfer(ch) = True Then
                                CurveTransfer(ch) = False
                                tsl.CallLast(1)
                                tsl.SetRelays = RelaysControlWord
                                tsl.SetShutdown = ArrayEntry Or GroupShutdown(ch)
                                If tsl.PSmode = True Then
                                    tsl.BeginRefreshAll(1)
                                Else
                                    If tsl.GroupStatus = 2 Then
                                        tsl.SetVoltage = tsl.VcurveTrans(0) * tsl.GroupShare
                                    Else
                                        tsl.SetVoltage = tsl.VcurveTrans(0)
                                    End If
                                    tsl.BeginIcurveTransfer(1)
                                End If
                            Else 'normal monitor
                                tsl.CallLast(1)
                                If CommResume(ch) = True Then
                                    CommResume(ch) = False
                                    tsl.ReadCalConstants(1, True)
                                End If
                                tsl.SetRelays = RelaysControlWord
                                tsl.SetShutdown = ArrayEntry Or GroupShutdown(ch)
                                If tsl.PSmode = True Then
                                    tsl.BeginRefreshAll(1) 'Request update quality factor
                                Else
                                    tsl.BeginCurveModeMonitor(1)
                                End If
                            End If
                            ' Resetting TimeZero here means that, when the channel next enters
                            ' external or dynamic mode, the first cycle re-anchors its block
                            ' timing to the current Time.
                            tsl.TimeZero = 0
                        End If

                        If tsl.ExternalSim = True Then
                            ' On the first external cycle the current E and T are stored, so the
                            ' first interpolation starts from a defined point.
                            If tsl.TimeZero = 0 Then tsl.TimeZero = tsl.Time : tsl.StoredE = tsl.E : tsl.StoredT = tsl.T
                            ' Block boundary, reached every CurveTicks cycles because Time
                            ' advances by 1 per cycle. Only here are the analog inputs sampled and
                            ' a full curve built and sent. PrevE/PrevT and StoredE/StoredT keep
                            ' the two latest samples for interpolation.
                            If tsl.Time = tsl.TimeZero Then
                                tsl.TimeZero += CurveTicks

                                tsl.InterpIndex = 0
                                tsl.CallLast(1)
                                tsl.SetRelays = RelaysControlWord
                                tsl.SetShutdown = ArrayEntry Or GroupShutdown(ch)

                                If tsl.GroupMaster Then
                                    tsl.PrevE = tsl.StoredE
                                    tsl.PrevT = tsl.StoredT
                                    ' Linear scaling: AnalogE 0..1023 maps to 0..1999. For
                                    ' AnalogT, 511.5 maps to 0, 0 to -100 and 1023 to 100.
                                    tsl.E = tsl.AnalogE / 1023 * 1999
                                    tsl.T = (tsl.AnalogT - 511.5) / 5.115
                                    tsl.StoredE = tsl.E
                                    tsl.StoredT = tsl.T
                                    ' The master samples once and copies both sample pairs to
                                    ' every channel in its group. Channels with a nonzero
                                    ' GroupStatus that are not masters take their values only from
                                    ' this copy.
                                    For Each ChanId In tsl.GroupChannelList
                                        tslg = CType(ChannelsPool.Item(CInt(ChanId)), BelmeRixLink)
                                        tslg.PrevE = tsl.PrevE
                                        tslg.PrevT = tsl.PrevT
                                        tslg.StoredE = tsl.StoredE
                                        tslg.StoredT = tsl.StoredT
                                        tslg.E = tsl.E
                                        tslg.T = tsl.T
                                    Next
                                Else
                                    If tsl.GroupStatus = 0 Then
                                        tsl.PrevE = tsl.StoredE
                                        tsl.PrevT = tsl.StoredT
                                        tsl.E = tsl.AnalogE / 1023 * 1999
                                        tsl.T = (tsl.AnalogT - 511.5) / 5.115
                                        tsl.StoredE = tsl.E
                                        tsl.StoredT = tsl.T
                                    End If
                                End If

                                If tsl.PSmode = True Then
                                    tsl.BeginRefreshAll(1)
                                Else
                                    tsl.TranslateCurve(True)
                                    tsl.InterpolateMPP(20)
                                    tsl.CreateIcurveBuffer()
                                    If tsl.GroupStatus = 2 Then
                                        tsl.SetVoltage = tsl.VcurveTrans(0) * tsl.GroupShare
                                    Else
                                        tsl.SetVoltage = tsl.VcurveTrans(0)
                                    End If
                                    tsl.BeginIcurveTransfer(1)
                                End If
                            Else 'normal monitor
                                tsl.CallLast(1)
                                If CommResume(ch) = True Then
                                    CommResume(ch) = False
                                    tsl.ReadCalConstants(1, True)
                                End If
                                tsl.SetRelays = RelaysControlWord
                                tsl.SetShutdown = ArrayEntry Or GroupShutdown(ch)
                                If tsl.PSmode = True Then
                                    tsl.BeginRefreshAll(1) 'Request update quality factor
                                Else
                                    tsl.BeginCurveModeMonitor(1)
                                End If
                            End If

                            ' Between samples, E and T are interpolated from the remainder of Time
                            ' divided by CurveTicks. With CurveTicks 20 and Time 105, TimeSG is 5,
                            ' the factor is 0.2, and E lies 20% of the way from PrevE to StoredE.
                            Math.DivRem(tsl.Time, CurveTicks, TimeSG)
                            TimeInterpIndex = (TimeSG - 1) / CurveTicks
                            tsl.E = (tsl.StoredE - tsl.PrevE) * TimeInterpIndex + tsl.PrevE
                            tsl.T = (tsl.StoredT - tsl.PrevT) * TimeInterpIndex + tsl.PrevT

                            If tsl.PSmode = False Then
                                tsl.TranslateCurve(False)
                                ' On the cycles between boundaries the MPP is interpolated at the
                                ' previous step index, because InterpIndex is incremented at the
                                ' end of each pass.
                                tsl.InterpolateMPP(tsl.InterpIndex - 1)
                            End If

                            tsl.Time += 1
                            tsl.InterpIndex += 1
                        End If

                        If tsl.Dynamic = True Then
                            'tsl profile points always to a profile in ProfilePool
                            prof = CType(ProfilePool.Item(tsl.ProfileId - 1), oProfile)

                            If (tsl.DisSlope = True) And (tsl.Model > 1) Then

                                If tsl.PSmode = False Then
                                    ' Slope mode sends values interpolated inside each profile
                                    ' block. TimeZero marks the next block boundary, which comes
                                    ' every CurveTicks cycles. DynamicTimer stores the
                                    ' milliseconds the last block took, and UpdateTimeMarker is
                                    ' raised only for the channel shown in the GUI.
                                    If tsl.TimeZero = 0 Then tsl.TimeZero = tsl.Time

                                    If tsl.Time = tsl.TimeZero Then
                                        tsl.InterpIndex = 0
                                        tsl.TimeZero += CurveTicks
                                        'Compute the sequence timer
                                        DynamicTimer(ch) = CInt(st.ElapsedMilliseconds - DynamicTime(ch))
                                        DynamicTime(ch) = st.ElapsedMilliseconds
                                        If ch = CurrentChannel - 1 Then UpdateTimeMarker = True
                                    End If

                                    tsl.CallLast(1)
                                    If InterleaveFlag Then
                                        ' The block that just started is at profile index
                                        ' (TimeZero - CurveTicks) / CurveTicks, and the one before
                                        ' it is clamped to 0. With CurveTicks 20 and TimeZero 60,
                                        ' High is 2 and Low is 1. An InterpIndex of 5 places E at
                                        ' 25% from E(1) to E(2).
                                        TimeIndexHigh = CInt((tsl.TimeZero - CurveTicks) / CurveTicks)
                                        TimeIndexLow = TimeIndexHigh - 1
                                        If TimeIndexLow < 0 Then TimeIndexLow = 0
                                        tsl.E = (prof.E(TimeIndexHigh) - prof.E(TimeIndexLow)) * tsl.InterpIndex / 20 + prof.E(TimeIndexLow)
                                        tsl.T = (prof.T(TimeIndexHigh) - prof.T(TimeIndexLow)) * tsl.InterpIndex / 20 + prof.T(TimeIndexLow)
                                        tsl.TranslateCurve(True)
                                        tsl.CreateIcurveBuffer()
                                        If tsl.GroupStatus = 2 Then
                                            tsl.SetVoltage = tsl.VcurveTrans(0) * tsl.GroupShare
                                        Else
                                            tsl.SetVoltage = tsl.VcurveTrans(0)
                                        End If
                                        tsl.BeginIcurveTransfer(1)
                                    Else 'monitor mode
                                        TimeIndexHigh = CInt((tsl.TimeZero - CurveTicks) / CurveTicks)
                                        TimeIndexLow = TimeIndexHigh - 1
                                        If TimeIndexLow < 0 Then TimeIndexLow = 0
                                        tsl.E = (prof.E(TimeIndexHigh) - prof.E(TimeIndexLow)) * tsl.InterpIndex / 20 + prof.E(TimeIndexLow)
                                        tsl.T = (prof.T(TimeIndexHigh) - prof.T(TimeIndexLow)) * tsl.InterpIndex / 20 + prof.T(TimeIndexLow)
                                        tsl.TranslateCurve(False)
                                        tsl.InterpolateMPP(20)
                                        tsl.SetRelays = RelaysControlWord
                                        tsl.SetShutdown = ArrayEntry Or GroupShutdown(ch)
                                        ' Only the monitor half of the interleave passes SetPause
                                        ' and the relay and shutdown words to the device.
                                        tsl.SetPause = tsl.DynamicPause
                                        tsl.BeginCurveModeMonitor(1)
                                    End If

                                    If (tsl.DynamicPause = False) And (tsl.StopRequest = False) Then
                                        tsl.Time += 1
                                        tsl.InterpIndex += 1
                                        ' The end of the profile is reached when Time / CurveTicks
                                        ' exceeds the last index. With 10 points and CurveTicks
                                        ' 20, Time 180 still plays and Time 181 ends it. Loop mode
                                        ' restarts at Offset and re-anchors TimeZero. Otherwise
                                        ' Time is stepped back and StopRequest halts further
                                        ' advances.
                                        If tsl.Time / CurveTicks > prof.E.Length - 1 Then
                                            If tsl.LoopMode = True Then
                                                tsl.Time = tsl.Offset * CurveTicks
                                                tsl.TimeZero = 0
                                            Else
                                                tsl.Time -= tsl.Speed
                                                tsl.StopRequest = True
                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                'Gui steps
                                If tsl.TimeZero = 0 Then tsl.TimeZero = tsl.Time
                                If tsl.Time = tsl.TimeZero Then

                                    tsl.InterpIndex = 0
                                    tsl.TimeZero += tsl.Speed * CurveTicks

                                    tsl.CallLast(1)
                                    tsl.SetRelays = RelaysControlWord
                                    tsl.SetShutdown = ArrayEntry Or GroupShutdown(ch)
                                    tsl.SetPause = tsl.DynamicPause
                                    tsl.E = prof.E(CInt(tsl.Time / CurveTicks))
                                    tsl.T = prof.T(CInt(tsl.Time / CurveTicks))
                                    If tsl.PSmode = True Then
                                        tsl.BeginRefreshAll(1)
                                    Else
                                        tsl.TranslateCurve(True)
                                        tsl.InterpolateMPP(20)
                                        tsl.CreateIcurveBuffer()
                                        If tsl.GroupStatus = 2 Then
                                            tsl.SetVoltage = tsl.VcurveTrans(0) * tsl.GroupShare
                                        Else
                                            tsl.SetVoltage = tsl.VcurveTrans(0)
                                        End If
                                        tsl.BeginIcurveTransfer(1)
                                    End If
                                    'Compute the sequence timer
                                    DynamicTimer(ch) = CInt(st.ElapsedMilliseconds - DynamicTime(ch))
                                    DynamicTime(ch) = st.ElapsedMilliseconds
                                    If ch = CurrentChannel - 1 Then UpdateTimeMarker = True
                                Else 'loop monitor mode
                                    tsl.CallLast(1)
                                    If CommResume(ch) = True Then
                                        CommResume(ch) = False
                                        tsl.ReadCalConstants(1, True)
                                    End If
                                    tsl.SetRelays = RelaysControlWord
                                    tsl.SetShutdown = ArrayEntry Or GroupShutdown(ch)
                                    tsl.SetPause = tsl.DynamicPause
                                    If tsl.PSmode = True Then
                                        tsl.BeginRefreshAll(1)
                                    Else
                                        tsl.BeginCurveModeMonitor(1)
                                    End If
                                End If

                                ' Local interpolation for readback and MPP. With CurveTicks 20 and
                                ' Speed 2, a boundary at Time 80 sets TimeZero to 120, giving High
                                ' 4 and Low 2. At Time 90 the factor is (90 - 80 - 1) / 40 =
                                ' 0.225.
                                TimeIndexHigh = CInt((tsl.TimeZero - CurveTicks * tsl.Speed) / CurveTicks)
                                TimeIndexLow = TimeIndexHigh - tsl.Speed
                                TimeInterpIndex = (tsl.Time - CInt(TimeIndexHigh * CurveTicks) - 1) / (tsl.Speed * CurveTicks)
                                If TimeIndexLow < 0 Then TimeIndexLow = 0

                                ' While stopping, both indices point to the same block and Time is
                                ' held at its start. E and T are therefore pinned to that profile
                                ' point, and the SCPI side is reported busy.
                                If tsl.StopRequest = True Then
                                    TimeIndexLow = TimeIndexHigh
                                    tsl.Time = tsl.TimeZero - CurveTicks * tsl.Speed
                                    ScpiBusyRequest = True
                                End If

                                tsl.E = (prof.E(TimeIndexHigh) - prof.E(TimeIndexLow)) * TimeInterpIndex + prof.E(TimeIndexLow)
                                tsl.T = (prof.T(TimeIndexHigh) - prof.T(TimeIndexLow)) * TimeInterpIndex + prof.T(TimeIndexLow)

                                If tsl.PSmode = False Then
                                    tsl.TranslateCurve(False)
                                    tsl.InterpolateMPP(tsl.InterpIndex - 1)
                                End If

                                If (tsl.DynamicPause = False) And (tsl.StopRequest = False) Then
                                    tsl.Time += tsl.Speed
                                    tsl.InterpIndex += 1
                                    If tsl.Time / CurveTicks > prof.E.Length - 1 Then
                                        If tsl.LoopMode = True Then
                                            tsl.Time = tsl.Offset * CurveTicks
                                            tsl.TimeZero = 0
                                        Else
                                            tsl.Time -= tsl.Speed
                                            tsl.StopRequest = True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                Next

                For ch = 0 To ChannelsPool.Count - 1
                    ' Runs as a second pass, so each channel's group readback is computed after
                    ' every channel has been handled in this cycle.
                    ComputeGroupReadbacks(ch)
                Next

                SystemDynamicMode = zz
                ScpiBusy = ScpiBusyRequest 'overwrite atomic write system waiting queue

                ' Logging and the GUI refresh run once per cycle, after all channel data and
                ' shared flags are updated.
                AsyncUpdateGui()
                WriteLog()

                'controllo potenza ingresso rif. rtpv
                tsl = CType(ChannelsPool.Item(CurrentChannel - 1), BelmeRixLink)
                If InterleaveFlag = True Then
                    pw = tsl.IntMppPower
                    If pw > 0.1 Then
                        pw = 100 * (tsl.GroupOutputPower / pw) 'Was tsl.OutputPower until 20060810
                    Else
                        pw = 0
                    End If
                    If 1 And pw > 100 Then pw = 100
                    MaxPowerPercent = pw
                End If

                If MpptMeasInProgress = True Then MpptMeasExecute()

                time2 = st.ElapsedMilliseconds
                CommTime = time2 - time1
                If CommTime > MaxCommTime Then MaxCommTime = CInt(CommTime)
                ' Sleeping for most of the remaining slot, minus a 10 ms margin and at least 1 ms,
                ' keeps the busy-wait at the top of the loop short. With an interval of 100 and a
                ' CommTime of 35, the thread sleeps 55 ms and then spins the rest.
                SleepTime = HwCommInterval - CommTime - 10
                If SleepTime < 1 Then SleepTime = 1
                System.Threading.Thread.Sleep(CInt(SleepTime))

            Else
                System.Threading.Thread.Sleep(HwCommInterval - 20)
            End If


        End While
    End Sub

    ''' <summary>
    ''' BeginInvoke posts oUpdateGui to the thread that owns the form and returns without waiting,
    ''' so the hardware loop is not blocked by the GUI update.
    ''' </summary>
    Private Sub AsyncUpdateGui()
        Me.BeginInvoke(oUpdateGui)
    End Sub

End Class
