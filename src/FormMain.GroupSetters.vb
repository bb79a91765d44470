' These routines apply a setting or a simulation command given for one channel in ChannelsPool
' either to every member of the group that channel masters or to that channel alone. Each one
' looks up the addressed channel: if it is a GroupMaster, the value is written to each index in
' its GroupChannelList; otherwise it is written only when GroupStatus is 0, so a grouped
' non-master is left unchanged. A few setters scale values by each member's GroupShare, depending
' on whether the master's GroupStatus is 1 or 2. Some also raise flags such as
' CurrentChannelChanged, CurveTransfer, ResetOvp and ResetEmg. ChannelListCheck tells whether a
' selection includes any grouped non-master.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Color
Imports System.Windows.Forms
Imports ZedGraph

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form



#Region "Link-Group functions"

    ''' <summary>
    ''' Sets the overcurrent limit. On a master with GroupStatus 2, every member gets the full oip.
    ''' With GroupStatus 1, each member gets oip times its GroupShare, so oip 10 and share 0.25 give
    ''' 2.5. A master with any other status writes nothing.
    ''' </summary>
    Sub SetGroupOip(ByVal channel As Integer, ByVal oip As Double)
        Dim chan As BelmeRixLink
        Dim i As Object

        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            If chan.GroupStatus = 2 Then
                For Each i In chan.GroupChannelList
                    Dim slave As BelmeRixLink
                    slave = ChannelsPool(i)
                    slave.SetOvercurrent = oip
                Next
            ElseIf chan.GroupStatus = 1 Then
                For Each i In chan.GroupChannelList
                    Dim slave As BelmeRixLink
                    slave = ChannelsPool(i)
                    slave.SetOvercurrent = oip * slave.GroupShare
                Next
            End If
        Else
            ' A non-master that belongs to a group is skipped, so group members change only
            ' through their master.
            If chan.GroupStatus = 0 Then
                chan.SetOvercurrent = oip
            End If
        End If
    End Sub

    ''' <summary>
    ''' Converts a fractional gain to a Short by multiplying by 32768, so 0.5 becomes 16384 and 0.1
    ''' becomes 3277 after CShort rounding. The input must lie in [-1, 1): 1.0 gives 32768, which is
    ''' outside Short, and CShort then throws OverflowException. Unlike SetGroupOip, the master
    ''' branch does not check GroupStatus.
    ''' </summary>
    Sub SetGroupPID_P(ByVal channel As Integer, ByVal pval As Double)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            For Each i In chan.GroupChannelList
                CType(ChannelsPool(i), BelmeRixLink).PID_P = CShort(pval * 32768)
            Next
        Else
            If chan.GroupStatus = 0 Then
                chan.PID_P = CShort(pval * 32768)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same master-or-solo rule and 32768 scaling as SetGroupPID_P, applied to PID_I.
    ''' </summary>
    Sub SetGroupPID_I(ByVal channel As Integer, ByVal ival As Double)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            For Each i In chan.GroupChannelList
                CType(ChannelsPool(i), BelmeRixLink).PID_I = CShort(ival * 32768)
            Next
        Else
            If chan.GroupStatus = 0 Then
                chan.PID_I = CShort(ival * 32768)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same rule and scaling as SetGroupPID_P, applied to PID_D.
    ''' </summary>
    Sub SetGroupPID_D(ByVal channel As Integer, ByVal dval As Double)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            For Each i In chan.GroupChannelList
                CType(ChannelsPool(i), BelmeRixLink).PID_D = CShort(dval * 32768)
            Next
        Else
            If chan.GroupStatus = 0 Then
                chan.PID_D = CShort(dval * 32768)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same rule and scaling as SetGroupPID_P, applied to PID_VP.
    ''' </summary>
    Sub SetGroupPID_VP(ByVal channel As Integer, ByVal pval As Double)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            For Each i In chan.GroupChannelList
                CType(ChannelsPool(i), BelmeRixLink).PID_VP = CShort(pval * 32768)
            Next
        Else
            If chan.GroupStatus = 0 Then
                chan.PID_VP = CShort(pval * 32768)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same rule and scaling as SetGroupPID_P, applied to PID_VI.
    ''' </summary>
    Sub SetGroupPID_VI(ByVal channel As Integer, ByVal ival As Double)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            For Each i In chan.GroupChannelList
                CType(ChannelsPool(i), BelmeRixLink).PID_VI = CShort(ival * 32768)
            Next
        Else
            If chan.GroupStatus = 0 Then
                chan.PID_VI = CShort(ival * 32768)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same rule and scaling as SetGroupPID_P, applied to PID_VD.
    ''' </summary>
    Sub SetGroupPID_VD(ByVal channel As Integer, ByVal dval As Double)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            For Each i In chan.GroupChannelList
                CType(ChannelsPool(i), BelmeRixLink).PID_VD = CShort(dval * 32768)
            Next
        Else
            If chan.GroupStatus = 0 Then
                chan.PID_VD = CShort(dval * 32768)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the position of the chosen text in AvgValuesSG, not the text itself. Array.IndexOf
    ''' returns -1 when the string is not in the array, so an unlisted choice writes -1 to
    ''' AvgFilter.
    ''' </summary>
    Sub SetGroupAVG(ByVal channel As Integer, ByVal avg As String)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            For Each i In chan.GroupChannelList
                CType(ChannelsPool(i), BelmeRixLink).AvgFilter = Array.IndexOf(AvgValuesSG, avg, 0)
            Next
        Else
            If chan.GroupStatus = 0 Then
                chan.AvgFilter = Array.IndexOf(AvgValuesSG, avg, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like SetGroupAVG but looks the text up in AvgValuesSlew and stores the index in
    ''' SlewRate. Text not in that array yields -1.
    ''' </summary>
    Sub SetGroupSlew(ByVal channel As Integer, ByVal avg As String)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            For Each i In chan.GroupChannelList
                CType(ChannelsPool(i), BelmeRixLink).SlewRate = Array.IndexOf(AvgValuesSlew, avg, 0)
            Next
        Else
            If chan.GroupStatus = 0 Then
                chan.SlewRate = Array.IndexOf(AvgValuesSlew, avg, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switching mode also zeroes the set voltage and current of each affected channel. cc_flag is
    ''' always the opposite of the new PSmode.
    ''' </summary>
    Sub SetGroupPSmode(ByVal channel As Integer, ByVal pval As Boolean)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            For Each j In chan.GroupChannelList
                Dim slave As BelmeRixLink
                slave = ChannelsPool(j)
                slave.PSmode = pval
                slave.SetVoltage = 0
                slave.SetCurrent = 0
                If slave.PSmode Then slave.cc_flag = False Else slave.cc_flag = True
            Next
        Else
            If chan.GroupStatus = 0 Then
                chan.PSmode = pval
                chan.SetVoltage = 0
                chan.SetCurrent = 0
                If chan.PSmode Then chan.cc_flag = False Else chan.cc_flag = True
            End If
        End If
        ' channel is compared against CurrentChannel - 1, so CurrentChannel 3 matches channel 2.
        ' The flag is raised even when a grouped non-master caused nothing to be written.
        If channel = CurrentChannel - 1 Then CurrentChannelChanged = True
    End Sub

    Sub SetGroupDisSlope(ByVal channel As Integer, ByVal pval As Boolean)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            For Each i In chan.GroupChannelList
                CType(ChannelsPool(i), BelmeRixLink).DisSlope = pval
            Next
        Else
            If chan.GroupStatus = 0 Then
                chan.DisSlope = pval
            End If
        End If
    End Sub

    Sub SetGroupILenable(ByVal channel As Integer, ByVal pval As Boolean)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            For Each i In chan.GroupChannelList
                CType(ChannelsPool(i), BelmeRixLink).ILenable = pval
            Next
        Else
            If chan.GroupStatus = 0 Then
                chan.ILenable = pval
            End If
        End If
    End Sub

    Sub SetGroupILenergy(ByVal channel As Integer, ByVal pval As Single)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            For Each i In chan.GroupChannelList
                CType(ChannelsPool(i), BelmeRixLink).ILenergy = pval
            Next
        Else
            If chan.GroupStatus = 0 Then
                chan.ILenergy = pval
            End If
        End If
    End Sub

    ''' <summary>
    ''' Divides the given value by 100 before storing it, so 25 becomes 0.25 in MIN_I.
    ''' </summary>
    Sub SetGroupMinCurrent(ByVal channel As Integer, ByVal ival As Double)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            For Each i In chan.GroupChannelList
                CType(ChannelsPool(i), BelmeRixLink).MIN_I = CDbl(ival / 100)
            Next
        Else
            If chan.GroupStatus = 0 Then
                chan.MIN_I = ival / 100
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only when the addressed channel has GroupOvp set. It loads a reset time into ResetOvp
    ''' for each affected index: Model 0 takes ResetOvpTimeSG and any other model takes
    ''' ResetOvpTimeDCS.
    ''' </summary>
    Sub ResetGroupOvpTrip(ByVal channel As Integer)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If chan.GroupOvp Then
            If chan.GroupMaster Then
                For Each i In chan.GroupChannelList
                    Dim slave As BelmeRixLink
                    slave = ChannelsPool(i)
                    If slave.Model = 0 Then
                        ResetOvp(i) = ResetOvpTimeSG
                    Else
                        ResetOvp(i) = ResetOvpTimeDCS
                    End If
                Next
            Else
                If chan.GroupStatus = 0 Then
                    If chan.Model = 0 Then
                        ResetOvp(channel) = ResetOvpTimeSG
                    Else
                        ResetOvp(channel) = ResetOvpTimeDCS
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only when GroupEmergency is set. Unlike the OVP reset, every affected channel receives
    ''' ResetOvpTimeDCS whatever its Model.
    ''' </summary>
    Sub ResetGroupEmgTrip(ByVal channel As Integer)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If chan.GroupEmergency Then
            If chan.GroupMaster Then
                For Each i In chan.GroupChannelList
                    Dim slave As BelmeRixLink
                    slave = ChannelsPool(i)
                    ResetEmg(i) = ResetOvpTimeDCS
                Next
            Else
                If chan.GroupStatus = 0 Then
                    ResetEmg(channel) = ResetOvpTimeDCS
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies irradiance E and temperature T, then rebuilds each channel's curve data. The guard
    ''' checks only the addressed channel: MaxVoc must be nonzero, PSmode must be off and ArrayModel
    ''' must be Nothing. Members are not checked individually.
    ''' </summary>
    Sub SetGroupIrrTemp(ByVal channel As Integer, ByVal E As Double, ByVal T As Double, ByVal TransferCurve As Boolean)
        Dim chan As BelmeRixLink

        chan = ChannelsPool(channel)
        If chan.MaxVoc <> 0 AndAlso Not chan.PSmode AndAlso chan.ArrayModel Is Nothing Then
            If chan.GroupMaster Then
                For Each i In chan.GroupChannelList
                    Dim slave As BelmeRixLink
                    slave = ChannelsPool(i)
                    ' E and t are assigned before the three curve calls. Those calls run in the
                    ' same order here, in the solo branch and in SetGroupENcurve.
                    slave.E = E
                    slave.t = T
                    slave.TranslateCurve(True)
                    slave.InterpolateMPP(20)
                    slave.CreateIcurveBuffer
                    ' CurveTransfer is keyed by pool index and is raised only when the caller asks
                    ' for it.
                    If TransferCurve Then CurveTransfer(i) = True
                Next
            Else
                If chan.GroupStatus = 0 Then
                    chan.E = E
                    chan.t = T
                    chan.TranslateCurve(True)
                    chan.InterpolateMPP(20)
                    chan.CreateIcurveBuffer
                    If TransferCurve Then CurveTransfer(channel) = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only when the addressed channel is not in PSmode and has EN_flag set. Its EN_
    ''' parameters and its E and t are copied onto every member, so members take on the master's
    ''' curve definition.
    ''' </summary>
    Sub SetGroupENcurve(ByVal channel As Integer, ByVal TransferCurve As Boolean)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If Not chan.PSmode AndAlso chan.EN_flag Then
            If chan.GroupMaster Then
                For Each i In chan.GroupChannelList
                    Dim slave As BelmeRixLink
                    slave = ChannelsPool(i)
                    slave.EN_flag = chan.EN_flag
                    slave.EN_Static = chan.EN_Static
                    slave.EN_TF = chan.EN_TF
                    slave.EN_Prated = chan.EN_Prated
                    slave.EN_Plevel = chan.EN_Plevel
                    slave.EN_Vmax = chan.EN_Vmax
                    slave.EN_Vrated = chan.EN_Vrated
                    slave.EN_Vmin = chan.EN_Vmin
                    slave.EN_Vsel = chan.EN_Vsel
                    slave.E = chan.E
                    slave.t = chan.t

                    ' CreateENcurve runs before TranslateCurve, InterpolateMPP and
                    ' CreateIcurveBuffer. The solo branch keeps the same order.
                    slave.CreateENcurve()
                    slave.TranslateCurve(True)
                    slave.InterpolateMPP(20)
                    slave.CreateIcurveBuffer
                    If TransferCurve Then CurveTransfer(i) = True
                Next
            Else
                If chan.GroupStatus = 0 Then
                    chan.CreateENcurve()
                    chan.TranslateCurve(True)
                    chan.InterpolateMPP(20)
                    chan.CreateIcurveBuffer
                    If TransferCurve Then CurveTransfer(channel) = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Limits the power request before splitting it. If Volts*Amps/StandardIrradiance exceeds
    ''' GroupMaxPower, Amps is lowered to GroupMaxPower*StandardIrradiance/Volts and Clip is set.
    ''' For example, if StandardIrradiance were 1000 and GroupMaxPower 5, then 50 V and 150 A give
    ''' 7.5, so Amps becomes 100.
    ''' </summary>
    Sub SetGroupVoltCurr(ByVal channel As Integer, ByVal Volts As Double, ByVal Amps As Double)
        Dim chan As BelmeRixLink

        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            If Volts * Amps / StandardIrradiance > chan.GroupMaxPower Then
                Amps = chan.GroupMaxPower * StandardIrradiance / Volts
                chan.Clip = True
            Else
                chan.Clip = False
            End If

            ' The master keeps the group-level totals, after clipping, in GroupSetVoltage and
            ' GroupSetCurrent.
            chan.GroupSetVoltage = Volts
            chan.GroupSetCurrent = Amps
            ' With GroupStatus 2, each member's voltage is scaled by its GroupShare and every
            ' member gets the full current. For example, 100 V with share 0.5 gives 50 V. With
            ' GroupStatus 1, voltage is shared whole and current is scaled by GroupShare.
            If chan.GroupStatus = 2 Then
                For Each i In chan.GroupChannelList
                    Dim slave As BelmeRixLink
                    slave = ChannelsPool(i)
                    slave.SetVoltage = Volts * slave.GroupShare
                    slave.SetCurrent = Amps
                Next
            ElseIf chan.GroupStatus = 1 Then
                For Each i As Object In chan.GroupChannelList
                    Dim slave As BelmeRixLink
                    slave = ChannelsPool(i)
                    slave.SetVoltage = Volts
                    slave.SetCurrent = Amps * slave.GroupShare
                Next
            End If
        Else
            If chan.GroupStatus = 0 Then
                ' A solo channel is clipped against its own GroupMaxPower. It also mirrors its
                ' setpoints into the GroupSet fields so both sets agree.
                If Volts * Amps / StandardIrradiance > chan.GroupMaxPower Then
                    Amps = chan.GroupMaxPower * StandardIrradiance / Volts
                    chan.Clip = True
                Else
                    chan.Clip = False
                End If

                chan.SetVoltage = Volts
                chan.SetCurrent = Amps
                chan.GroupSetVoltage = Volts
                chan.GroupSetCurrent = Amps
            End If
        End If
        If channel = CurrentChannel - 1 Then CurrentChannelChanged = True
    End Sub

    ''' <summary>
    ''' Sets the curve start position to CurveTicks times offset, so offset 3 with CurveTicks 10
    ''' gives Time 30. Offset is kept so SetGroupResetSim can rewind to the same point.
    ''' </summary>
    Sub SetGroupOffset(ByVal channel As Integer, ByVal offset As Integer)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            For Each i In chan.GroupChannelList
                Dim slave As BelmeRixLink
                slave = ChannelsPool(i)
                slave.Time = CurveTicks * offset
                slave.Offset = offset
            Next
        Else
            If chan.GroupStatus = 0 Then
                chan.Time = CurveTicks * offset
                chan.Offset = offset
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets Dynamic and clears any pause, so this call both starts a stopped simulation and resumes
    ''' a paused one.
    ''' </summary>
    Sub SetGroupStartSim(ByVal channel As Integer)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            For Each i In chan.GroupChannelList
                Dim slave As BelmeRixLink
                slave = ChannelsPool(i)
                slave.Dynamic = True
                If slave.DynamicPause Then
                    slave.DynamicPause = False
                End If
            Next
        Else
            If chan.GroupStatus = 0 Then
                chan.Dynamic = True
                If chan.DynamicPause Then
                    chan.DynamicPause = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raises only DynamicPause and leaves Dynamic as it is. SetGroupStartSim clears the pause
    ''' again.
    ''' </summary>
    Sub SetGroupPauseSim(ByVal channel As Integer)
        Dim chan As BelmeRixLink
        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            For Each i In chan.GroupChannelList
                Dim slave As BelmeRixLink
                slave = ChannelsPool(i)
                slave.DynamicPause = True
            Next
        Else
            If chan.GroupStatus = 0 Then
                chan.DynamicPause = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears any pause together with raising StopRequest, so a stopped channel is not left marked
    ''' paused.
    ''' </summary>
    Sub SetGroupStopSim(ByVal channel As Integer)
        Dim chan As BelmeRixLink

        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            For Each i In chan.GroupChannelList
                Dim slave As BelmeRixLink
                slave = ChannelsPool(i)
                slave.DynamicPause = False
                slave.StopRequest = True
            Next
        Else
            If chan.GroupStatus = 0 Then
                chan.DynamicPause = False
                chan.StopRequest = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rewinds Time to Offset*CurveTicks, the same value SetGroupOffset wrote. Dynamic and pause
    ''' flags are not touched.
    ''' </summary>
    Sub SetGroupResetSim(ByVal channel As Integer)
        Dim chan As BelmeRixLink

        chan = ChannelsPool(channel)
        If chan.GroupMaster Then
            For Each i In chan.GroupChannelList
                Dim slave As BelmeRixLink
                slave = ChannelsPool(i)
                slave.Time = slave.Offset * CurveTicks
            Next
        Else
            If chan.GroupStatus = 0 Then
                chan.Time = chan.Offset * CurveTicks
            End If
        End If
    End Sub

#End Region





    ''' <summary>
    ''' chanlist is indexed in step with ChannelsPool and must have at least ChannelsPool.Count
    ''' entries, or indexing fails. The function returns True at the first selected channel that is
    ''' grouped but not a master, and False for an empty pool or when no such channel is selected.
    ''' </summary>
    Function ChannelListCheck(ByVal chanlist() As Boolean) As Boolean
        Dim chan As BelmeRixLink
        Dim i As Integer

        For i = 0 To ChannelsPool.Count - 1
            chan = ChannelsPool(i)
            ' And does not short-circuit, so all three operands are evaluated for every channel.
            If chanlist(i) And chan.GroupStatus <> 0 And Not chan.GroupMaster Then
                Return True
            End If
        Next

        Return False
    End Function

End Class
