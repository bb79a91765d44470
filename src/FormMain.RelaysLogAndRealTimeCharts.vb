' Turns relay and group settings into per-channel requests, combines member channel readings into
' group values, writes tab-separated log records, and redraws the real-time ZedGraph charts.
' OutputRelayControl does not switch anything itself: it only records a desired state, a pending
' ButtonStatus and a relay timer for each affected channel index. ComputeGroupReadbacks fills the
' Group* fields of a channel from itself or its group members, and WriteLog records those Group*
' fields, so each record shows the most recent aggregation. WriteLogHeader and WriteLog walk
' channels and then parameters in the same order, so header columns line up with data columns.
Imports System.IO
Imports ZedGraph

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Model codes compared against a channel's Model. HPSP4 channels get separate on and off relay
    ''' times and their own over-temperature and shutdown handling.
    ''' </summary>
    Public Const HPSP3_MODEL = BelmeRixLink.Models.ETS_LIN, HPSP4_MODEL = BelmeRixLink.Models.HPW
    ''' <summary>
    ''' In ComputeGroupReadbacks, PARALLELED_POWER sums member currents and powers and takes the
    ''' master's voltage. PARALLELED_CURRENT sums member voltages and powers and takes the master's
    ''' current.
    ''' </summary>
    Public Const VSM_CHANNEL_UNGROUPED = BelmeRixLink.Grouping.GROUP_NONE, VSM_CHANNEL_PARALLELED_POWER = BelmeRixLink.Grouping.GROUP_PARALLEL, VSM_CHANNEL_PARALLELED_CURRENT = BelmeRixLink.Grouping.GROUP_SERIES
    ' ButtonStatus codes (FormMain.HardwareThread.vb): 0 off, 1 request pending, 2 on.
    Public Const VSM_GENERIC_REQUEST = 1
    ' Inputs bits (PvIn); emergency and HPW over-temperature are active low.
    Public Const INP_EMERGENCY_BITMASK = PvIn.IN4, INP_OVP_BITMASK = PvIn.OVP, INP_FLT_BITMASK = PvIn.FLT, INP_DC_POWER_ON_BITMASK = PvIn.IN1
    ''' <summary>
    ''' Both OTP masks test the same bit; ComputeGroupReadbacks reads it as active high for HPSP3
    ''' and inverted for HPSP4.
    ''' </summary>
    Public Const INP_OCP_BITMASK = PvIn.IN2, INP_OPP_BITMASK = PvIn.NU1, INP_OTP_BITMASK = PvIn.NU2, INP_OTP_HPSP4_BITMASK = PvIn.NU2
    ' At a log interval of two cycles the records follow InterleaveFlag.
    Public Const LOGRATE_2_INTERL = 2
    ' Smallest EN 50530 fill factor (thin film FFU).
    Public Const EN_MIN_FILL_FACTOR = 0.72




    ''' <summary>
    ''' Chan is 1-based, and every per-channel array is indexed from 0, so Chan = 3 uses index 2. A
    ''' group master queues a request for each index in its GroupChannelList. A grouped channel that
    ''' is not the master queues nothing.
    ''' </summary>
    Public Sub OutputRelayControl(ByVal DesiredStatus As Boolean, ByVal Chan As Integer)
        Dim tslr As BelmeRixLink
        Dim tslrGroup As BelmeRixLink
        Dim index As Object
        tslr = ChannelsPool(Chan - 1)
        If tslr.GroupMaster Then
            For Each index In tslr.GroupChannelList
                tslrGroup = ChannelsPool(index)
                ' The first member that is already in the desired state, or already has a pending
                ' request, ends the whole call, so members after it in the list are not queued.
                If DesiredStatus = OutputStatus(index) Then Exit Sub
                If ButtonStatus(index) = VSM_GENERIC_REQUEST Then Exit Sub
                OutputDesiredStatus(index) = DesiredStatus
                ButtonStatus(index) = VSM_GENERIC_REQUEST
                ' HPSP4 channels load different timer values for switching on and off. Other
                ' models use one timer value and also set OutputShutdown.
                If tslrGroup.Model = HPSP4_MODEL Then
                    If DesiredStatus Then
                        OutputTimer(index) = RelayTimeHPWON
                    Else
                        OutputTimer(index) = RelayTimeHPWOFF
                    End If
                Else
                    OutputTimer(index) = RelayTimeLPW
                    OutputShutdown(index) = True
                End If
            Next
        Else
            ' Only ungrouped channels are handled here; grouped non-master channels are switched
            ' through their master.
            If tslr.GroupStatus = VSM_CHANNEL_UNGROUPED Then
                If DesiredStatus = OutputStatus(Chan - 1) Then Exit Sub
                If ButtonStatus(Chan - 1) = VSM_GENERIC_REQUEST Then Exit Sub
                OutputDesiredStatus(Chan - 1) = DesiredStatus
                ButtonStatus(Chan - 1) = VSM_GENERIC_REQUEST
                If tslr.Model = HPSP4_MODEL Then
                    If DesiredStatus Then
                        OutputTimer(Chan - 1) = RelayTimeHPWON
                    Else
                        OutputTimer(Chan - 1) = RelayTimeHPWOFF
                    End If
                Else
                    OutputTimer(Chan - 1) = RelayTimeLPW
                    OutputShutdown(Chan - 1) = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Requests off for every channel by passing g + 1, because OutputRelayControl expects 1-based
    ''' numbers. Calls for grouped non-masters do nothing, so group members are reached through
    ''' their master's call.
    ''' </summary>
    Public Sub OpenAllRelays()
        Dim g As Integer
        For g = 0 To ChannelsPool.Count - 1
            OutputRelayControl(False, g + 1)
        Next
    End Sub

    ''' <summary>
    ''' Passes the 0-based index, unlike OutputRelayControl, with zero for both setpoints.
    ''' </summary>
    Public Sub PSmodeAllReset()
        Dim g As Integer
        For g = 0 To ChannelsPool.Count - 1
            SetGroupVoltCurr(g, 0, 0)
        Next
    End Sub

    Public Sub ClearAllCurves()
        Dim tsl As Object
        Dim g As Integer
        For g = 0 To ChannelsPool.Count - 1
            ' The tile for pool entry g is Controls(g + 1), so the panel's controls are offset by
            ' one from ChannelsPool. The tile is late-bound through Object.
            tsl = ChannelsPanel.Controls(g + 1)
            CType(ChannelsPool(g), BelmeRixLink).ArrayModel = Nothing
            tsl.CurveNum = 0
            tsl.ArrayNum = 0
            tsl.UpdateTile()
            ' Clears the channel's curve model, resets the tile's curve counters, then runs curve
            ' 0 on the 1-based channel number.
            ExecuteCurve(0, g + 1, True)
        Next
        ' Set once, after every channel has been cleared.
        CurrentChannelChanged = True
    End Sub

    Public Sub ClearAllProfiles()
        Dim tsl As Object
        Dim g As Integer
        For g = 0 To ChannelsPool.Count - 1
            tsl = ChannelsPanel.Controls(g + 1)
            tsl.ProfNum = 0
            tsl.UpdateTile()
            ' Assigns profile 0 to each channel by its 1-based number after resetting the tile.
            AssignProfile(0, g + 1)
        Next
        ' The energy/T chart and its marker are emptied as well, because no channel keeps a
        ' profile.
        ETcurve.Clear()
        TTcurve.Clear()
        MarkerCurve.Clear()
        RtChartET.Refresh()
    End Sub

    Public Sub WriteLog()
        Dim g As Integer
        Dim tmp As Double
        Dim DataRecord As String = Nothing
        Dim tslr As BelmeRixLink
        'this is called only if the logger is enabled
        If Not LogActive Then Exit Sub
        ' And binds tighter than Or. With LogInterval = 5, LogTimer cycles 0 to 4 and a record is
        ' written only at 0, so one record every five calls. With LogInterval = 2, a record is
        ' written whenever InterleaveFlag is set, and LogTimer is ignored.
        If (LogTimer = 0 And LogInterval <> LOGRATE_2_INTERL) Or LogInterval = LOGRATE_2_INTERL And InterleaveFlag Then
            ' Timestamp with millisecond precision. If parameter 0 is off, DataRecord stays
            ' Nothing, and VB string concatenation treats it as empty.
            If LogEnabledParms(0) Then DataRecord = Now.ToShortDateString & " " & Now.Hour.ToString("00") & ":" & Now.Minute.ToString("00") & ":" & Now.Second.ToString("00") & "." & Now.Millisecond.ToString("000") & ControlChars.Tab
            For g = 0 To ChannelsPool.Count - 1
                tslr = ChannelsPool(g)
                If LogEnabledChannels(g) Then
                    If LogEnabledParms(1) Then DataRecord = DataRecord & tslr.GroupOutputVoltage.ToString(DF) & ControlChars.Tab
                    If LogEnabledParms(2) Then DataRecord = DataRecord & tslr.GroupOutputCurrent.ToString(DF) & ControlChars.Tab
                    If LogEnabledParms(3) Then DataRecord = DataRecord & tslr.GroupOutputPower.ToString(DF) & ControlChars.Tab
                    ' Peak-to-peak ripple is logged as the absolute difference, so it is correct
                    ' whichever of high or low is larger.
                    If LogEnabledParms(4) Then DataRecord = DataRecord & Math.Abs(tslr.GroupVripHigh - tslr.GroupVripLow).ToString(DF) & ControlChars.Tab
                    If LogEnabledParms(5) Then DataRecord = DataRecord & Math.Abs(tslr.GroupIripHigh - tslr.GroupIripLow).ToString(DF) & ControlChars.Tab
                    If LogEnabledParms(6) Then
                        ' Logs output power as a percentage of IntMppPower. Example: MPP 200 and
                        ' output 190 gives 95. An MPP of 0.1 or less gives 0, which avoids
                        ' dividing by a near-zero value, and results above 100 are clamped.
                        tmp = tslr.IntMppPower
                        If tmp > 0.1 Then
                            tmp = 100 * (tslr.GroupOutputPower / tmp)
                        Else
                            tmp = 0
                        End If
                        If tmp > 100 Then tmp = 100
                        DataRecord = DataRecord & tmp.ToString(DF) & ControlChars.Tab
                    End If
                    If LogEnabledParms(7) Then DataRecord = DataRecord & EnergykWh(g).ToString(DF) & ControlChars.Tab
                    If LogEnabledParms(8) Then DataRecord = DataRecord & tslr.IntMppPower.ToString(DF) & ControlChars.Tab
                    If LogEnabledParms(9) Then DataRecord = DataRecord & tslr.IntMppVoltage.ToString(DF) & ControlChars.Tab
                    If LogEnabledParms(10) Then DataRecord = DataRecord & tslr.IntMppCurrent.ToString(DF) & ControlChars.Tab
                End If
            Next
            ' Each field ends with a tab, including the last. A record with no enabled fields
            ' still writes an empty line.
            LogStream.WriteLine(DataRecord)
        End If
        LogTimer += 1
        ' LogTimer wraps to 0 when it reaches LogInterval. With LogInterval = 1, every call writes
        ' a record.
        If LogTimer = LogInterval Then LogTimer = 0
    End Sub

    Public Sub WriteLogHeader()
        Dim g As Integer
        Dim i As Integer
        Dim DataHeader As String = Nothing
        If LogEnabledParms(0) Then DataHeader = "TIME STAMP             " & ControlChars.Tab
        For g = 0 To ChannelsPool.Count - 1
            If LogEnabledChannels(g) Then
                For i = 1 To LogParametersList.Length - 1
                    If LogEnabledParms(i) Then
                        ' Builds column names such as "CH2 " plus the short parameter name.
                        ' Skipping index 0 here matches WriteLog, where index 0 is the timestamp
                        ' column written once.
                        DataHeader = DataHeader & "CH" & (g + 1) & " " & LogParametersListShort(i) & "    " & ControlChars.Tab
                    End If
                Next
            End If
        Next
        LogStream.WriteLine(DataHeader)
    End Sub

    ''' <summary>
    ''' och is a 0-based pool index. All Group* fields are reset first, so a grouped channel that is
    ''' not the master ends with zeros and False, because neither branch below fills it.
    ''' </summary>
    Public Sub ComputeGroupReadbacks(ByVal och As Integer)
        Dim tsl As BelmeRixLink
        Dim tslG As BelmeRixLink
        Dim i As Object
        tsl = ChannelsPool(och)
        tsl.GroupOutputPower = 0
        tsl.GroupOutputVoltage = 0
        tsl.GroupOutputCurrent = 0
        tsl.GroupVripHigh = 0
        tsl.GroupVripLow = 0
        tsl.GroupIripHigh = 0
        tsl.GroupIripLow = 0
        tsl.GroupEmergency = False
        tsl.GroupOvp = False
        tsl.GroupFlt = False
        tsl.GroupCommFail = False
        tsl.GroupOcp = False
        tsl.GroupOpp = False
        tsl.GroupOtp = False
        tsl.GroupPowerSupplyOn = False
        If tsl.GroupMaster Then
            If tsl.GroupStatus = VSM_CHANNEL_PARALLELED_POWER Then
                ' Paralleled-power group: voltage and voltage ripple come from the master, while
                ' power, current and current ripple are summed over GroupChannelList.
                tsl.GroupOutputVoltage = tsl.OutputVoltage
                tsl.GroupVripHigh = tsl.VRippleHigh
                tsl.GroupVripLow = tsl.VRippleLow
                For Each i In tsl.GroupChannelList
                    tslG = ChannelsPool(i)
                    tsl.GroupOutputPower += tslG.OutputPower
                    tsl.GroupOutputCurrent += tslG.OutputCurrent
                    tsl.GroupIripHigh += tslG.IRippleHigh
                    tsl.GroupIripLow += tslG.IRippleLow
                    ' Each group flag is the OR over all members. Emergency is active low, so a
                    ' member with the bit cleared raises GroupEmergency.
                    tsl.GroupEmergency = tsl.GroupEmergency Or Not ((tslG.Inputs And INP_EMERGENCY_BITMASK) > 0)
                    tsl.GroupOvp = tsl.GroupOvp Or ((tslG.Inputs And INP_OVP_BITMASK) > 0)
                    tsl.GroupPowerSupplyOn = tsl.GroupPowerSupplyOn Or ((tslG.Inputs And INP_DC_POWER_ON_BITMASK) > 0)
                    If tsl.Model = HPSP3_MODEL Then
                        tsl.GroupOcp = tsl.GroupOcp Or ((tslG.Inputs And INP_OCP_BITMASK) > 0)
                        tsl.GroupOpp = tsl.GroupOpp Or ((tslG.Inputs And INP_OPP_BITMASK) > 0)
                        tsl.GroupOtp = tsl.GroupOtp Or ((tslG.Inputs And INP_OTP_BITMASK) > 0)
                        ' Recomputed after each member from the running OCP, OPP and OTP flags, so
                        ' after the loop the fault flag covers every member.
                        tsl.GroupFlt = tsl.GroupOcp Or tsl.GroupOpp Or tsl.GroupOtp
                    ElseIf tsl.Model = HPSP4_MODEL Then
                        tsl.GroupOtp = tsl.GroupOtp Or Not ((tslG.Inputs And INP_OTP_HPSP4_BITMASK) > 0)
                    Else
                        tsl.GroupFlt = tsl.GroupFlt Or ((tslG.Inputs And INP_FLT_BITMASK) > 0)
                    End If
                    ' Any member with a nonzero Status marks the whole group as having a
                    ' communication failure.
                    tsl.GroupCommFail = tsl.GroupCommFail Or tslG.Status <> 0
                Next
                ' The master's Model decides the shutdown handling for the whole group.
                If tsl.Model = HPSP4_MODEL Then
                    ' HPW members are held in shutdown on emergency, on OVP, or while the master's
                    ' button is not yet on (0 off, 1 pending).
                    If tsl.GroupEmergency Or tsl.GroupOvp Or ButtonStatus(och) < 2 Then
                        For Each i In tsl.GroupChannelList
                            tslG = ChannelsPool(i)
                            tslG.HPWGroupShutdown = True
                        Next
                    Else
                        For Each i In tsl.GroupChannelList
                            tslG = ChannelsPool(i)
                            tslG.HPWGroupShutdown = False
                        Next
                    End If
                Else
                    ' On a fault or OVP, GroupShutdown is set only for members whose own OVP bit
                    ' is clear. A member already reporting OVP is left unchanged. Without a fault,
                    ' every member is released.
                    If tsl.GroupFlt Or tsl.GroupOvp Then
                        For Each i In tsl.GroupChannelList
                            tslG = ChannelsPool(i)
                            If (tslG.Inputs And INP_OVP_BITMASK) = 0 Then
                                GroupShutdown(i) = True
                            End If
                        Next
                    Else
                        For Each i In tsl.GroupChannelList
                            GroupShutdown(i) = False
                        Next
                    End If
                End If
            End If

            If tsl.GroupStatus = VSM_CHANNEL_PARALLELED_CURRENT Then
                ' Paralleled-current group: current and current ripple come from the master, while
                ' voltage, power and voltage ripple are summed over the members. Flags and
                ' shutdown follow the same rules as the paralleled-power group.
                tsl.GroupOutputCurrent = tsl.OutputCurrent
                tsl.GroupIripHigh = tsl.IRippleHigh
                tsl.GroupIripLow = tsl.IRippleLow
                For Each i In tsl.GroupChannelList
                    tslG = ChannelsPool(i)
                    tsl.GroupOutputVoltage += tslG.OutputVoltage
                    tsl.GroupOutputPower += tslG.OutputPower
                    tsl.GroupVripHigh += tslG.VRippleHigh
                    tsl.GroupVripLow += tslG.VRippleLow
                    tsl.GroupEmergency = tsl.GroupEmergency Or Not ((tslG.Inputs And INP_EMERGENCY_BITMASK) > 0)
                    tsl.GroupOvp = tsl.GroupOvp Or ((tslG.Inputs And INP_OVP_BITMASK) > 0)
                    tsl.GroupPowerSupplyOn = tsl.GroupPowerSupplyOn Or ((tslG.Inputs And INP_DC_POWER_ON_BITMASK) > 0)
                    If tsl.Model = HPSP3_MODEL Then
                        tsl.GroupOcp = tsl.GroupOcp Or ((tslG.Inputs And INP_OCP_BITMASK) > 0)
                        tsl.GroupOpp = tsl.GroupOpp Or ((tslG.Inputs And INP_OPP_BITMASK) > 0)
                        tsl.GroupOtp = tsl.GroupOtp Or ((tslG.Inputs And INP_OTP_BITMASK) > 0)
                        tsl.GroupFlt = tsl.GroupOcp Or tsl.GroupOpp Or tsl.GroupOtp
                    ElseIf tsl.Model = HPSP4_MODEL Then
                        tsl.GroupOtp = tsl.GroupOtp Or Not ((tslG.Inputs And INP_OTP_HPSP4_BITMASK) > 0)
                    Else
                        tsl.GroupFlt = tsl.GroupFlt Or ((tslG.Inputs And INP_FLT_BITMASK) > 0)
                    End If
                    tsl.GroupCommFail = tsl.GroupCommFail Or tslG.Status <> 0
                Next
                If tsl.Model = HPSP4_MODEL Then
                    If tsl.GroupEmergency Or tsl.GroupOvp Or ButtonStatus(och) < 2 Then
                        For Each i In tsl.GroupChannelList
                            tslG = ChannelsPool(i)
                            tslG.HPWGroupShutdown = True
                        Next
                    Else
                        For Each i In tsl.GroupChannelList
                            tslG = ChannelsPool(i)
                            tslG.HPWGroupShutdown = False
                        Next
                    End If
                Else
                    If tsl.GroupFlt Or tsl.GroupOvp Then
                        For Each i In tsl.GroupChannelList
                            tslG = ChannelsPool(i)
                            If (tslG.Inputs And INP_OVP_BITMASK) = 0 Then
                                GroupShutdown(i) = True
                            End If
                        Next
                    Else
                        For Each i In tsl.GroupChannelList
                            GroupShutdown(i) = False
                        Next
                    End If
                End If
            End If

        Else
            ' An ungrouped channel copies its own readings. The ORs below combine with the False
            ' just set, so each flag equals the channel's own bit.
            If tsl.GroupStatus = VSM_CHANNEL_UNGROUPED Then
                tsl.GroupOutputPower = tsl.OutputPower
                tsl.GroupOutputVoltage = tsl.OutputVoltage
                tsl.GroupOutputCurrent = tsl.OutputCurrent
                tsl.GroupVripHigh = tsl.VRippleHigh
                tsl.GroupVripLow = tsl.VRippleLow
                tsl.GroupIripHigh = tsl.IRippleHigh
                tsl.GroupIripLow = tsl.IRippleLow
                tsl.GroupEmergency = Not ((tsl.Inputs And INP_EMERGENCY_BITMASK) > 0)
                tsl.GroupOvp = ((tsl.Inputs And INP_OVP_BITMASK) > 0)
                tsl.GroupPowerSupplyOn = ((tsl.Inputs And INP_DC_POWER_ON_BITMASK) > 0)
                If tsl.Model = HPSP3_MODEL Then
                    tsl.GroupOcp = tsl.GroupOcp Or ((tsl.Inputs And INP_OCP_BITMASK) > 0)
                    tsl.GroupOpp = tsl.GroupOpp Or ((tsl.Inputs And INP_OPP_BITMASK) > 0)
                    tsl.GroupOtp = tsl.GroupOtp Or ((tsl.Inputs And INP_OTP_BITMASK) > 0)
                    tsl.GroupFlt = tsl.GroupOcp Or tsl.GroupOpp Or tsl.GroupOtp
                ElseIf tsl.Model = HPSP4_MODEL Then
                    tsl.GroupOtp = tsl.GroupOtp Or Not ((tsl.Inputs And INP_OTP_HPSP4_BITMASK) > 0)
                Else
                    tsl.GroupFlt = tsl.GroupFlt Or ((tsl.Inputs And INP_FLT_BITMASK) > 0)
                End If
                tsl.GroupCommFail = tsl.Status <> 0
                ' HPWGroupShutdown is set here for ungrouped channels of every model, using the
                ' same emergency, OVP and button rule as HPW groups.
                If tsl.GroupEmergency Or tsl.GroupOvp Or ButtonStatus(och) < 2 Then
                    tsl.HPWGroupShutdown = True
                Else
                    tsl.HPWGroupShutdown = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' In PS mode the IV chart shows the setpoint limits as a corner: (Vset, 0) to (Vset, Iset) to
    ''' (0, Iset), and the VP curve stays empty. Otherwise both curves are taken from the Trans
    ''' arrays.
    ''' </summary>
    Public Sub WriteIVPCurveRealTime(ByVal tslr As BelmeRixLink)
        IVcurve.Clear()
        VPcurve.Clear()
        If tslr.PSmode Then
            IVcurve.AddPoint(tslr.GroupSetVoltage, 0)
            IVcurve.AddPoint(tslr.GroupSetVoltage, tslr.GroupSetCurrent)
            IVcurve.AddPoint(0, tslr.GroupSetCurrent)
        Else
            IVcurve.Points = New ZedGraph.PointPairList(tslr.VcurveTrans, tslr.IcurveTrans)
            VPcurve.Points = New ZedGraph.PointPairList(tslr.VcurveTrans, tslr.PcurveTrans)
        End If
        RtChartIV.Refresh()
    End Sub

    ''' <summary>
    ''' Shrinks a profile to about RtProfileMaxPoints points by averaging runs of lstPnt samples.
    ''' Example: 2500 points with a maximum of 1000 gives lstPnt = 2, so 1250 points, each the mean
    ''' of samples 2i and 2i+1, plotted at the time of sample 2i.
    ''' </summary>
    Public Sub WriteETprofileRealTime(ByVal profile As oProfile)
        Dim points As Integer
        Dim lstPnt As Integer
        Dim i As Integer
        Dim j As Integer
        points = profile.Time.Length
        ' Int truncates, so a profile shorter than twice the maximum gives 0 or 1, which means no
        ' averaging, and the raw arrays are plotted.
        lstPnt = Int(points / RtProfileMaxPoints)
        If lstPnt < 1 Then
            lstPnt = 1
        End If
        Dim x(CInt(points / lstPnt) - 1) As Double
        Dim et(CInt(points / lstPnt) - 1) As Double
        Dim tt(CInt(points / lstPnt) - 1) As Double
        ETcurve.Clear()
        TTcurve.Clear()
        If lstPnt > 1 Then
            For i = 0 To points / lstPnt - 1
                et(i) = 0
                tt(i) = 0
                x(i) = profile.Time(i * lstPnt)
                For j = 0 To lstPnt - 1
                    ' Math.Min keeps the last bucket's reads within the arrays by repeating the
                    ' final sample if the bucket runs past the end.
                    et(i) += profile.E(Math.Min(i * lstPnt + j, points - 1))
                    tt(i) += profile.T(Math.Min(i * lstPnt + j, points - 1))
                Next
                et(i) /= lstPnt
                tt(i) /= lstPnt
            Next
            ETcurve.Points = New ZedGraph.PointPairList(x, et)
            TTcurve.Points = New ZedGraph.PointPairList(x, tt)
        Else
            ETcurve.Points = New ZedGraph.PointPairList(profile.Time, profile.E)
            TTcurve.Points = New ZedGraph.PointPairList(profile.Time, profile.T)
        End If
        RtChartET.Refresh()
    End Sub

    ''' <summary>
    ''' E is plotted on the Y axis and T on Y2. The X axis runs from 0 to the sample count, not to
    ''' the last Time value.
    ''' </summary>
    Public Sub ScaleETprofileRealTime(ByVal profile As oProfile)
        Dim xmax As Double
        Dim xmin As Double
        Dim ymax As Double
        Dim ymin As Double
        'ajust Z scale
        xmax = profile.T.Max
        xmin = profile.T.Min
        ymax = profile.E.Max
        ymin = profile.E.Min
        ' A flat range is widened by 1 on each side. Example: T always 25 gives 24 to 26, then a
        ' 20% margin on Y2 gives 23.6 to 26.4. E gets a 5% margin.
        If xmax - xmin < 1 Then
            xmax += 1
            xmin -= 1
        End If
        If ymax - ymin < 1 Then
            ymax += 1
            ymin -= 1
        End If
        ' Zooming out first drops any user zoom, so the manual scale settings below take effect.
        RtChartET.ZoomOutAll(RtChartET.GraphPane)
        RtChartET.GraphPane.XAxis.Scale.Max = profile.Time.Count
        RtChartET.GraphPane.XAxis.Scale.Min = 0
        RtChartET.GraphPane.YAxis.Scale.Max = ymax + (ymax - ymin) * 0.05
        RtChartET.GraphPane.YAxis.Scale.Min = ymin - (ymax - ymin) * 0.05
        RtChartET.GraphPane.Y2Axis.Scale.Max = xmax + (xmax - xmin) * 0.2
        RtChartET.GraphPane.Y2Axis.Scale.Min = xmin - (xmax - xmin) * 0.2
        'refresh graph scales
        RtChartET.GraphPane.AxisChange()
    End Sub

    ''' <summary>
    ''' Sets the IV chart axes for each of the three modes, with a minimum of 0 on all axes. In PS
    ''' mode the limits are the group's maximum Voc, maximum Isc and their product, each plus 10%.
    ''' </summary>
    Public Sub ScaleIVPCurveRealTime(ByRef tslr As BelmeRixLink)
        Dim xmax As Double
        Dim ymax As Double
        Dim zmax As Double
        RtChartIV.ZoomOutAll(RtChartIV.GraphPane)
        If tslr.PSmode Then
            RtChartIV.GraphPane.XAxis.Scale.Max = tslr.GroupMaxVoc * 1.1
            RtChartIV.GraphPane.XAxis.Scale.Min = 0
            RtChartIV.GraphPane.YAxis.Scale.Max = tslr.GroupMaxIsc * 1.1
            RtChartIV.GraphPane.YAxis.Scale.Min = 0
            RtChartIV.GraphPane.Y2Axis.Scale.Max = tslr.GroupMaxVoc * tslr.GroupMaxIsc * 1.1
            RtChartIV.GraphPane.Y2Axis.Scale.Min = 0
            RtChartIV.GraphPane.AxisChange()
            Exit Sub
        End If
        If tslr.Dynamic Then
            ' For EN curves the limits come from the rated values and the smallest fill factor.
            ' Example: Vrated 500 and Prated 5000 give x = 694.4, y = 13.89 and z = 5000. After
            ' the 30% margin the axes end at 902.8, 18.06 and 6500.
            If tslr.EN_flag = True Then
                xmax = tslr.EN_Vrated / EN_MIN_FILL_FACTOR
                ymax = tslr.EN_Prated / tslr.EN_Vrated / EN_MIN_FILL_FACTOR
                zmax = tslr.EN_Prated
            Else
                ' The curve's first point is used as its voltage limit and LAST_POINT as its
                ' current limit, so the curve arrays are read with open-circuit voltage at index 0
                ' and short-circuit current at the end.
                xmax = tslr.Vcurve(0)
                ymax = tslr.Icurve(LAST_POINT)
                zmax = tslr.Pcurve.Max
            End If
            ' Zero limits fall back to 10, 10 and 100 so the axes always have a nonzero span.
            If xmax = 0 Then xmax = 10
            If ymax = 0 Then ymax = 10
            If zmax = 0 Then zmax = 100
            RtChartIV.GraphPane.XAxis.Scale.Max = xmax * 1.3
            RtChartIV.GraphPane.XAxis.Scale.Min = 0
            RtChartIV.GraphPane.YAxis.Scale.Max = ymax * 1.3
            RtChartIV.GraphPane.YAxis.Scale.Min = 0
            RtChartIV.GraphPane.Y2Axis.Scale.Max = zmax * 1.3
            RtChartIV.GraphPane.Y2Axis.Scale.Min = 0
            RtChartIV.GraphPane.AxisChange()
        Else
            ' The static curve uses the Trans arrays and TransPmp, with a 10% margin instead of
            ' 30%.
            xmax = tslr.VcurveTrans(0)
            ymax = tslr.IcurveTrans(LAST_POINT)
            zmax = tslr.TransPmp
            If xmax = 0 Then xmax = 10
            If ymax = 0 Then ymax = 10
            If zmax = 0 Then zmax = 100
            RtChartIV.GraphPane.XAxis.Scale.Max = xmax * 1.1
            RtChartIV.GraphPane.XAxis.Scale.Min = 0
            RtChartIV.GraphPane.YAxis.Scale.Max = ymax * 1.1
            RtChartIV.GraphPane.YAxis.Scale.Min = 0
            RtChartIV.GraphPane.Y2Axis.Scale.Max = zmax * 1.1
            RtChartIV.GraphPane.Y2Axis.Scale.Min = 0
            RtChartIV.GraphPane.AxisChange()
        End If
    End Sub

    ''' <summary>
    ''' Redraws the MPP chart as a single bar at x = 1 with the given value.
    ''' </summary>
    Public Sub WriteMppBar(ByVal val As Double)
        MPPbar.Clear()
        MPPbar.AddPoint(1, val)
        RtChartMpp.Refresh()

    End Sub

End Class
