Option Explicit On
Imports System.Collections.Concurrent
Imports System.Threading.Thread
Imports System.Net.Sockets
Imports System.IO
Imports System.Text

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "Variables"


    'Datalogging ========================================

    'Performance measurement ============================

    'Trigger data

    'Group parameters


    ''' <summary>
    ''' Sets the CURVE name for MPP measurement
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_SENS_MPPTR_CURV()
        '
        ' Sets the curve name for MPP Recovery measurement
        '
        If MpptMeasInProgress Then
            ScpiAddError(16)
            Exit Sub
        End If
        ' The name is stored without checking the curve pool. The matching query reads the combo
        ' box text rather than this field.
        MpptMeasCurveName = ScpiParams(0).ToString
        'Update the form controls
        FormMeasMppRecovery.cbCurves.Text = ScpiParams(0).ToString 'SCPI is always in UPPERCASE.
    End Sub
    ''' <summary>
    ''' Query the CURVE name for MPP measurement
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_SENS_MPPTR_CURVq()
        '
        ' Gets the curve name for MPP Recovery measurement
        '
        'Here we assume the selected curve exists. We reserve a SCPI error #18 for the case the curve has been deleted from the
        'pool since the curve selection. So we return the selection (name), no matter a curve with the selected name is present.
        '
        ScpiSocket.Send(Encoding.ASCII.GetBytes(FormMeasMppRecovery.cbCurves.Text & vbCrLf))
    End Sub
    ''' <summary>
    ''' Sets the PROFILE name for MPP measurement
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_SENS_MPPTR_PROF()
        '
        ' Sets the curve profile name for MPP Recovery measurement
        '
        If MpptMeasInProgress Then
            ScpiAddError(16)
            Exit Sub
        End If
        MpptMeasProfileName = ScpiParams(0).ToString
        'Update the form controls
        FormMeasMppRecovery.cbProfiles.Text = ScpiParams(0).ToString 'SCPI is always in UPPERCASE.
    End Sub
    ''' <summary>
    ''' Query the PROFILE name for MPP measurement
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_SENS_MPPTR_PROFq()
        '
        ' Gets curve profile name for MPP Recovery measurement
        '
        'Here we assume the selected curve exists. We reserve a SCPI error #18 for the case the curve has been deleted from the
        'pool since the curve selection. So we return the selection (name), no matter a curve with the selected name is present.
        '
        ScpiSocket.Send(Encoding.ASCII.GetBytes(FormMeasMppRecovery.cbProfiles.Text & vbCrLf))
    End Sub
    ''' <summary>
    ''' Sets the TRIGGER level for MPP measurement
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_SENS_MPPTR_TRIG()
        '
        ' Sets the Falling and Rising time (in % of profile) for MPTT Voc Recovery measurement
        '
        If MpptMeasInProgress Then
            ScpiAddError(16)
            Exit Sub
        End If
        ' The parameter is converted implicitly from Object, so a value that is not numeric throws
        ' InvalidCastException rather than reporting a SCPI error.
        Dim dt1 As Double = ScpiParams(0)
        Dim dt2 As Double = ScpiParams(1)
        ' Both parameters are range-checked before either control is written, so a rejected
        ' command changes neither value.
        If dt1 > 100000 Or dt1 < 0 Then
            ScpiAddError(15)
            Exit Sub
        End If
        If dt2 > 100000 Or dt2 < 0 Then
            ScpiAddError(15)
            Exit Sub
        End If
        ' NumericUpDown throws if the value is outside its own Minimum and Maximum, which may be
        ' narrower than the range checked above.
        FormMeasMppRecovery.udTriggerRise.Value = CType(dt1, Decimal)
        FormMeasMppRecovery.udTriggerFall.Value = CType(dt2, Decimal)
    End Sub
    ''' <summary>
    ''' Query the TRIGGER level for MPP measurement
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_SENS_MPPTR_TRIGq()
        '
        ' Gets the Falling and Rising time (in % of profile) for MPTT Voc Recovery measurement
        '
        Dim line As String = Nothing
        ' RF is the numeric format string used for every value sent back, so all replies share one
        ' number format.
        line += FormMeasMppRecovery.udTriggerRise.Value.ToString(RF) & ","
        line += FormMeasMppRecovery.udTriggerFall.Value.ToString(RF)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(line & vbCrLf))
    End Sub

    ''' <summary>
    ''' Sets the MAXIMUM TRIGGER TIME for MPP measurement
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_SENS_MPPTR_MAX()
        '
        ' Sets the Falling and Rising time (in % of profile) for MPTT Voc Recovery measurement
        '
        If MpptMeasInProgress Then
            ScpiAddError(16)
            Exit Sub
        End If
        Dim dt1 As Double = ScpiParams(0)
        Dim dt2 As Double = ScpiParams(1)
        If dt1 > 100000 Or dt1 < 0 Then
            ScpiAddError(15)
            Exit Sub
        End If
        If dt2 > 100000 Or dt2 < 0 Then
            ScpiAddError(15)
            Exit Sub
        End If
        FormMeasMppRecovery.udMaxRise.Value = CType(dt1, Decimal)
        FormMeasMppRecovery.udMaxFall.Value = CType(dt2, Decimal)
    End Sub
    ''' <summary>
    ''' Query the MAXIMUM TRIGGER TIME for MPP measurement
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_SENS_MPPTR_MAXq()
        '
        ' Gets the Falling and Rising time (in % of profile) for MPTT Voc Recovery measurement
        '
        Dim line As String = Nothing
        line += FormMeasMppRecovery.udMaxRise.Value.ToString(RF) & ","
        line += FormMeasMppRecovery.udMaxFall.Value.ToString(RF)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(line & vbCrLf))
    End Sub

    ''' <summary>
    ''' Sets the LEVEL to be recovered (in % of Voc without sag) for MPP measurement
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_SENS_MPPTR_VAL()
        '
        ' Sets the levels as percent of the non-sag Voc for MPTT Voc Recovery measurement
        '
        If MpptMeasInProgress Then
            ScpiAddError(16)
            Exit Sub
        End If
        Dim dt1 As Double = ScpiParams(0)
        Dim dt2 As Double = ScpiParams(1)
        ' The recovery levels must lie between 50 and 100 percent of the Voc without sag.
        If dt1 > 100 Or dt1 < 50 Then
            ScpiAddError(15)
            Exit Sub
        End If
        If dt2 > 100 Or dt2 < 50 Then
            ScpiAddError(15)
            Exit Sub
        End If
        FormMeasMppRecovery.udMppRise.Value = CType(dt1, Decimal)
        FormMeasMppRecovery.udMppFall.Value = CType(dt2, Decimal)
    End Sub
    ''' <summary>
    ''' Query the LEVEL to be recovered (in % of Voc without sag) for MPP measurement
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_SENS_MPPTR_VALq()
        '
        ' Reads the levels as percent of the non-sag Voc for MPTT Voc Recovery measurement
        '
        Dim line As String = Nothing
        line += FormMeasMppRecovery.udMppRise.Value.ToString(RF) & ","
        line += FormMeasMppRecovery.udMppFall.Value.ToString(RF)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(line & vbCrLf))
    End Sub
    ''' <summary>
    ''' Sets the TOLERANCE for MPP measurement
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_SENS_MPPTR_TOL()
        '
        ' Sets the Tolerance for MPTT Voc Recovery measurement
        '
        If MpptMeasInProgress Then
            ScpiAddError(16)
            Exit Sub
        End If
        Dim dt1 As Double = ScpiParams(0)
        Dim dt2 As Double = ScpiParams(1)
        ' Tolerances are accepted from 0.1 to 20 in either direction.
        If dt1 > 20 Or dt1 < 0.1 Then
            ScpiAddError(15)
            Exit Sub
        End If
        If dt2 > 20 Or dt2 < 0.1 Then
            ScpiAddError(15)
            Exit Sub
        End If
        FormMeasMppRecovery.udTolRise.Value = CType(dt1, Decimal)
        FormMeasMppRecovery.udTolFall.Value = CType(dt2, Decimal)
    End Sub
    ''' <summary>
    ''' Query the TOLERANCE for MPP measurement
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_SENS_MPPTR_TOLq()
        '
        ' Reads the Tolerance for MPTT Voc Recovery measurement
        '
        Dim line As String = Nothing
        line += FormMeasMppRecovery.udTolRise.Value.ToString(RF) & ","
        line += FormMeasMppRecovery.udTolFall.Value.ToString(RF)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(line & vbCrLf))
    End Sub
    ''' <summary>
    ''' Enable the SUBSLOTS included in the MPP Recovery measurement
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_SENS_MPPTR_ENAB()
        '
        ' Mark the requested channels as involved in the MPP measurement
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        ' The channel list is validated before the in-progress test, so a bad list reports error
        ' 19 even while a measurement runs.
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        If MpptMeasInProgress Then
            ScpiAddError(16)
            Exit Sub
        End If
        ' All selected channels are checked for a running profile before any checkbox changes, so
        ' a rejected request leaves the selection as it was.
        For k As Integer = 0 To ChannelsPool.Count - 1
            Dim lnk As BelmeRixLink = CType(ChannelsPool(k), BelmeRixLink)
            If ChannelList(k) And lnk.Dynamic Then
                ScpiAddError(16)
                Exit Sub
            End If
        Next
        For k As Integer = 0 To ChannelsPool.Count - 1
            'Enable
            CType(FormMeasMppRecovery.fpChannels.Controls(k), CheckBox).Checked = ChannelList(k)
        Next
    End Sub
    ''' <summary>
    ''' Query the subslots included in the MPP Recovery measurement
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_SENS_MPPTR_ENABq()
        '
        'Return the array of measurement channels involved in the measurement.
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim line As String = Nothing
        For k As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(k) Then
                ' Only selected channels are reported, in channel order, one ON or OFF each.
                If CType(FormMeasMppRecovery.fpChannels.Controls(k), CheckBox).Checked Then
                    line += "ON,"
                Else
                    line += "OFF,"
                End If
            End If
        Next
        'Delete the last comma
        line = Microsoft.VisualBasic.Left(line, line.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(line & vbCrLf))
    End Sub

    ''' <summary>
    ''' Reset the accumulated ENERGY
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_SENS_ENER_RES()
        '
        'Resets the accumulated energy over the selected channels (both Joules and kWh)
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        For k As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(k) Then
                ' Both energy totals are cleared together, and grid row k, column 2, shows channel
                ' k's value.
                EnergyJoules(k) = 0
                EnergykWh(k) = 0
                FormMeasEnergy.dgEnergy.Rows(k).Cells(2).Value = CType(0, Integer)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Query the actual CURRENT value
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_MEAS_SCAL_CURR_DCq()
        '
        'Returns the actual current of the selected subslot
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim Gr As BelmeRixLink
        Dim line As String = Nothing
        For k As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(k) Then
                Gr = CType(ChannelsPool(k), BelmeRixLink)
                line += Gr.GroupOutputCurrent.ToString(RF) & ","
            End If
        Next
        'Delete the last comma
        line = Microsoft.VisualBasic.Left(line, line.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(line & vbCrLf))
    End Sub

    Public Sub Cmd_MEAS_SCAL_CURR_ACq()
        '
        'Returns the ripple current of the selected channel (max-min in the last ripple period)
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim val As Double
        Dim Gr As BelmeRixLink
        Dim line As String = Nothing
        For k As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(k) Then
                Gr = CType(ChannelsPool(k), BelmeRixLink)
                ' Math.Abs makes the peak-to-peak ripple independent of which of High and Low is
                ' larger.
                val = Math.Abs(Gr.GroupIripHigh - Gr.GroupIripLow)
                line += val.ToString(RF) & ","
            End If
        Next
        'Delete the last comma
        line = Microsoft.VisualBasic.Left(line, line.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(line & vbCrLf))
    End Sub

    ''' <summary>
    ''' Query the actual VOLTAGE value
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_MEAS_SCAL_VOLT_DCq()
        '
        'Returns the actual voltage of the selected subslot
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim Gr As BelmeRixLink
        Dim line As String = Nothing
        For k As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(k) Then
                Gr = CType(ChannelsPool(k), BelmeRixLink)
                line += Gr.GroupOutputVoltage.ToString(RF) & ","
            End If
        Next
        'Delete the last comma
        line = Microsoft.VisualBasic.Left(line, line.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(line & vbCrLf))
    End Sub
    Public Sub Cmd_MEAS_SCAL_VOLT_ACq()
        '
        'Returns the ripple voltage of the selected channel (max-min in the last ripple period)
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim val As Double
        Dim Gr As BelmeRixLink
        Dim line As String = Nothing
        For k As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(k) Then
                Gr = CType(ChannelsPool(k), BelmeRixLink)
                val = Math.Abs(Gr.GroupVripHigh - Gr.GroupVripLow)
                line += val.ToString(RF) & ","
            End If
        Next
        'Delete the last comma
        line = Microsoft.VisualBasic.Left(line, line.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(line & vbCrLf))
    End Sub

    ''' <summary>
    ''' Query the actual POWER value
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_MEAS_SCAL_POW_DCq()
        '
        'Returns the actual power of the selected subslot
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim Gr As BelmeRixLink
        Dim line As String = Nothing
        For k As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(k) Then
                Gr = CType(ChannelsPool(k), BelmeRixLink)
                line += Gr.GroupOutputPower.ToString(RF) & ","
            End If
        Next
        'Delete the last comma
        line = Microsoft.VisualBasic.Left(line, line.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(line & vbCrLf))
    End Sub

    Public Sub Cmd_MEAS_SCAL_MPPq()
        '
        'Returns the actual MPP power
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim val As Double
        Dim Gr As BelmeRixLink
        Dim line As String = Nothing
        For k As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(k) Then
                Gr = CType(ChannelsPool(k), BelmeRixLink)
                val = Gr.IntMppPower
                ' The reply is the output power as a percent of the MPP power. For example, 450 W
                ' against 500 W gives 90. An MPP power of zero or less reports 0 instead of
                ' dividing, and results are capped at 100.
                If val > 0 Then
                    val = Gr.GroupOutputPower / val * 100
                Else
                    val = 0
                End If
                If val > 100 And True Then
                    val = 100
                End If
                line += val.ToString(RF) & ","
            End If
        Next
        'Delete the last comma
        line = Microsoft.VisualBasic.Left(line, line.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(line & vbCrLf))
    End Sub

    Public Sub Cmd_MEAS_SCAL_MPPTRq()
        '
        'Returns the array of measurement outcomes for the measurement
        '
        Dim answnum As Integer = 0
        For n As Integer = 0 To ChannelsPool.Count - 1
            If MpptMeasSelectedChannels(n) Then
                answnum += 1
            End If
        Next
        ' The results grid must hold exactly one row per selected channel, otherwise error 18 is
        ' reported and nothing is sent. This also rejects the case where no channel is selected.
        If answnum = 0 Or answnum <> FormMeasMppRecovery.dgMppResults.Rows.Count Then
            ScpiAddError(18)
            Exit Sub
        End If
        Dim cell As DataGridViewRow
        Dim line As String = Nothing
        ' Each row adds two values, taken from cells 1 and 2. For example, two selected channels
        ' give four comma-separated numbers.
        For Each cell In FormMeasMppRecovery.dgMppResults.Rows
            line += CType(cell.Cells(1).Value, Double).ToString(RF) & ","
            line += CType(cell.Cells(2).Value, Double).ToString(RF) & ","
        Next
        'Delete the last comma
        line = Microsoft.VisualBasic.Left(line, line.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(line & vbCrLf))
    End Sub

    ''' <summary>
    ''' Query the actual ENERGY values in kWh
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_MEAS_SCAL_ENERq()
        '
        'Returns the accumulated energy of the selected subslot
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim line As String = Nothing
        For k As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(k) Then
                line += EnergykWh(k).ToString(RF) & ","
            End If
        Next
        'Delete the last comma
        line = Microsoft.VisualBasic.Left(line, line.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(line & vbCrLf))
    End Sub

    ''' <summary>
    ''' Starts Datalogging for the selected channels
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_TRIG_DLOG_IMM()
        '
        'Starts Datalogging
        '
        If LogActive Then
            ScpiAddError(16)
            Exit Sub
        End If
        ' Without a prepared log file name there is nothing to write to, so error 18 is reported.
        If LogFileName = Nothing Then
            ScpiAddError(18)
            Exit Sub
        End If
        Sleep(200)
        ' The log counter is reset before LogActive is raised, so logging starts counting from
        ' zero.
        LogTimer = 0
        LogActive = True

    End Sub

    ''' <summary>
    ''' Starts Transient Characteristic for the selected channels
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_TRIG_TRAN_IMM()
        '
        'Starts Transient Characteristic for the selected channels
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim Gr As BelmeRixLink
        'First check if all the selected channels not in a measurement
        For k As Integer = 0 To ChannelsPool.Count - 1
            Gr = CType(ChannelsPool(k), BelmeRixLink)
            'Check if outputs are enabled
            If Gr.MaxVoc > 0 AndAlso (ChannelList(k) And Gr.ProfileId = 0) Then
                ScpiAddError(18)
                Exit Sub
            End If
        Next
        '... then start the sinuosoidal mode.
        For k As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(k) Then
                Gr = CType(ChannelsPool(k), BelmeRixLink)
                If Gr.MaxVoc > 0 Then
                    SetGroupStartSim(k)
                    ' Channel numbers passed to the UI helpers and compared with CurrentChannel
                    ' are 1-based, while k indexes the pools from 0.
                    UpdateDynamicStatus(k + 1)
                    If CurrentChannel = k + 1 Then CurrentChannelChanged = True
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Pause dynamic subslot profile execution
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_TRIG_TRAN_IMM_PAU()
        '
        'Pause Transient Characteristic for the selected channels for curve in execution
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim Gr As BelmeRixLink
        'First check if all the selected channels not in a measurement
        For k As Integer = 0 To ChannelsPool.Count - 1
            Gr = CType(ChannelsPool(k), BelmeRixLink)
            'Check if in execution
            If Gr.MaxVoc > 0 AndAlso (ChannelList(k) And Gr.Dynamic = False) Then
                ScpiAddError(16) : Exit Sub
            End If
        Next
        '... then pause the sinuosoidal.
        For k As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(k) Then
                Gr = CType(ChannelsPool(k), BelmeRixLink)
                If Gr.MaxVoc > 0 Then
                    SetGroupPauseSim(k)
                    UpdateDynamicStatus(k + 1)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resume the transient profile execution
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_TRIG_TRAN_IMM_RES()
        '
        'Resume Transient Characteristic for the selected channels for curve paused
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim Gr As BelmeRixLink
        'First check if all the selected channels not in a measurement
        For k As Integer = 0 To ChannelsPool.Count - 1
            Gr = CType(ChannelsPool(k), BelmeRixLink)
            'Check if resumed
            If Gr.MaxVoc > 0 AndAlso (ChannelList(k) And Gr.Dynamic) Then
                ScpiAddError(16) : Exit Sub
            End If
        Next
        '... then resume the sinuosoidal.
        For k As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(k) Then
                Gr = CType(ChannelsPool(k), BelmeRixLink)
                If Gr.MaxVoc > 0 Then
                    SetGroupResetSim(k)
                    UpdateTimerDisplay(k + 1)
                    UpdateDynamicStatus(k + 1)
                    If k + 1 = CurrentChannel Then
                        ' Ticks are turned back into profile time, and VB "/" gives a floating
                        ' result. For example, 5000 ticks with CurveTicks 10 places the marker at
                        ' 500.
                        ShowTimeMarker(Gr.Time / CurveTicks)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Starts Performance Measurement for the selected channels
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_TRIG_MPPTR_IMM()
        '
        'Starts Performance Measurement for the selected channels
        '
        Dim answ As Byte
        'Get the parameters from the dialog
        With FormMeasMppRecovery
            'Bitmap of selected channels
            For Each c As CheckBox In .fpChannels.Controls
                ' The first two characters of each checkbox caption are skipped and the rest is
                ' parsed as the 1-based channel number, so the captions, not the control order,
                ' decide which entry of MpptMeasSelectedChannels is set.
                MpptMeasSelectedChannels(CInt(c.Text.Substring(2)) - 1) = c.Checked
            Next
            'Curve parameters
            MpptMeasTrigRise = CInt(.udTriggerRise.Value * CurveTicks)
            MpptMeasMaxRise = CInt(.udMaxRise.Value * CurveTicks)
            ' The acceptance band is the level plus or minus the tolerance. For example, level 95
            ' with tolerance 2 gives High 97 and Low 93.
            MpptMeasHighRise = CSng(.udMppRise.Value + .udTolRise.Value)
            MpptMeasLowRise = CSng(.udMppRise.Value - .udTolRise.Value)
            MpptMeasTrigFall = CInt(.udTriggerFall.Value * CurveTicks)
            MpptMeasMaxFall = CInt(.udMaxFall.Value * CurveTicks)
            MpptMeasHighFall = CSng(.udMppFall.Value + .udTolFall.Value)
            MpptMeasLowFall = CSng(.udMppFall.Value - .udTolFall.Value)
            ' Only these validation codes abort the start. Any other returned code continues to
            ' the run.
            answ = MpptMeasValidate()
            If answ = 1 Or answ = 2 Then ScpiAddError(13) : Exit Sub 'Empty line
            If answ = 3 Then ScpiAddError(18) : Exit Sub 'Empty line
            If answ = 4 Or answ = 5 Then ScpiAddError(15) : Exit Sub 'Data parameters error
            If answ = 8 Then ScpiAddError(16) : Exit Sub 'The measurement is in progress
            If answ = 9 Then ScpiAddError(19) : Exit Sub 'Channel not availabile for MPP test
            '
            'Update form items
            .dgMppResults.Rows.Clear()
            .btSTART.Enabled = False
            .btSTART.Text = "BUSY"
            .btABORT.Enabled = True

            'Move to the thread portion
            MpptMeasRun()

        End With
    End Sub

    ''' <summary>
    ''' STOP datalogging operation
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_ABOR_DLOG()
        '
        'StopDatalogging
        '
        If LogFileName = Nothing Then
            ScpiAddError(16)
            Exit Sub
        End If
        ' stop timer if running
        LogActive = False
        Sleep(200)
        Try
            LogStream.Flush()
            LogStream.Close()
            ' The file name is cleared only when the close succeeds. After a failure it stays set
            ' while the dialog controls are still released below.
            LogFileName = Nothing
        Catch ex As Exception
            ScpiAddError(13)
        End Try
        'Release controls
        FormDatalogging.btSTART.Enabled = True
        FormDatalogging.btSTOP.Enabled = False
        FormDatalogging.fpLogChannels.Enabled = True
        FormDatalogging.fpParms.Enabled = True

    End Sub

    ''' <summary>
    ''' Stops the dynamic sinusosidal output
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_ABOR_TRAN()
        '
        'Stops the sinusosidal mode for the selected channels
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim Gr As BelmeRixLink
        'First check if all the selected channels not in a measurement
        For k As Integer = 0 To ChannelsPool.Count - 1
            Gr = CType(ChannelsPool(k), BelmeRixLink)
            'Check if outputs are enabled
            If Gr.MaxVoc > 0 AndAlso (ChannelList(k) And Gr.Dynamic = False) Then
                ScpiAddError(16)
                Exit Sub
            End If
        Next
        '... then stop the sinuosoidal mode
        For k As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(k) Then
                Gr = CType(ChannelsPool(k), BelmeRixLink)
                If Gr.MaxVoc > 0 Then
                    SetGroupStopSim(k)
                    UpdateDynamicStatus(k + 1)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' ABORT the Current Irradiance Measurement
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_ABOR_MPPTR()
        '
        'Abort Current Irradiance Measurement
        '
        If Not MpptMeasInProgress Then
            ScpiAddError(18)
            Exit Sub
        End If
        ' Every channel's status is zeroed, not only the selected ones, so all measurement
        ' channels stop together.
        For k As Integer = 0 To ChannelsPool.Count - 1
            MpptMeasStatus(k) = 0 'Stop measurement
        Next
        MpptMeasInProgress = False
        FormMeasMppRecovery.btABORT.Enabled = False
        FormMeasMppRecovery.btSTART.Enabled = True
        FormMeasMppRecovery.btSTART.Text = "START"
    End Sub

    ''' <summary>
    ''' Sets the main OUTPUT relay control (ON/OFF)
    ''' </summary>
    ''' <remarks>
    ''' See also:  "Outp:ChanN:Relay" and "Outp:ChanN:Cond" commands.
    ''' </remarks>
    Public Sub Cmd_OUTP_STAT()
        '
        'enable/disable the main output relay
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        For k As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(k) Then
                If CType(ChannelsPool(k), BelmeRixLink).MaxVoc > 0 Then
                    ' The same on/off value from the first parameter applies to every selected
                    ' channel with MaxVoc above 0. The channel is passed 1-based.
                    OutputRelayControl(CBool(ScpiParams(0)), CInt(k + 1)) '1.007 CurrentChannel
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' query the OUTPUT relay condition
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_OUTP_STATq()
        '
        'query the main output relay condition
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim Line As String = Nothing
        For k As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(k) Then
                Dim chk As String
                ' Bit &H8 of SetRelays is read as the main output relay state.
                If (CType(ChannelsPool(k), BelmeRixLink).SetRelays And &H8) <> 0 Then
                    chk = "ON,"
                Else
                    chk = "OFF,"
                End If
                Line += chk
            End If
        Next
        'Delete the last comma
        Line = Microsoft.VisualBasic.Left(Line, Line.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(Line & vbCrLf))
    End Sub

    Public Sub Cmd_OUTP_PROT_CLE()
        '
        'Clear the OVP or OCP protection condition for the selected channels
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        For k As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(k) Then
                If CType(ChannelsPool(k), BelmeRixLink).MaxVoc > 0 Then
                    ResetGroupOvpTrip(k) '1.007 CurrentChannel
                End If
            End If
        Next
    End Sub
    '-------------------------------------------------------------------------------------

    ''' <summary>
    ''' Query:the Pmax of a sub-slot given in W/m2
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_SYST_CHAN_MAXPq()
        '
        'Query:the Pmax of a sub-slot for 1000 W/m2
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim GrM As BelmeRixLink
        Dim line As String = Nothing
        For k As Integer = 0 To ChannelsPool.Count - 1
            GrM = CType(ChannelsPool(k), BelmeRixLink)
            If ChannelList(k) Then
                ' GroupMaxPower is scaled to the 1000 W/m2 reference. For example, 0.25 gives 250.
                line += ((StandardIrradiance * GrM.GroupMaxPower).ToString(RF)) & ","
            End If
        Next
        'Delete the last comma
        line = Microsoft.VisualBasic.Left(line, line.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(line & vbCrLf))
    End Sub

    ''' <summary>
    ''' Query the Vmax of a sub-slot given in % of OVP reference value
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Cmd_SYST_CHAN_MAXOVCq()
        '
        'Query the Vmax of a sub-slot. This is the the percentage of the OVP reference value
        '
        'Check out which channels are involved in the request
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If
        Dim GrM As BelmeRixLink
        Dim line As String = Nothing
        For k As Integer = 0 To ChannelsPool.Count - 1
            GrM = CType(ChannelsPool(k), BelmeRixLink)
            If ChannelList(k) Then
                line += GrM.GroupMaxOip.ToString(RF) & ","
            End If
        Next
        'Delete the last comma
        line = Microsoft.VisualBasic.Left(line, line.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(line & vbCrLf))
    End Sub

    ''' <summary>
    ''' Sets the Prated and Vrated values for a EN50530 efficiency test
    ''' </summary>
    ''' <remarks>
    ''' Syntax:
    '''           "CURV:EN50530:MPP Pmpp,Vmpp"  /Prated > 0, Vrated > 0
    ''' </remarks>
    Public Sub Cmd_CURV_EN50530_MPP()
        '
        'Inserts the Prated and Vrated values for a EN50530 efficiency test.
        'We will use to these valued different kind of energy efficiency calculations
        'possibly different from the EN50530 sake.
        '

        If SystemDynamicMode = True Then
            ScpiAddError(16)
            Exit Sub
        End If

        Dim Prated, Vrated As Double

        Prated = CType(ScpiParams(0), Double)
        Vrated = CType(ScpiParams(1), Double)
        If Prated <= 0 Or Vrated <= 0 Then
            ScpiAddError(15)
            Exit Sub
        End If

        Dim crv As oCurve = Nothing

        'First search a EN50530 curve, if any.
        If CurvePool.Count > 0 Then
            ' The first pool curve flagged EN_flag is used. The member is read late-bound, so
            ' every pool entry must expose EN_flag.
            For Each obj As Object In CurvePool
                If obj.EN_flag Then
                    crv = CType(obj, oCurve)
                    Exit For
                End If
            Next
        End If

        'If found one, assign to the static variable for the creator form.
        If crv IsNot Nothing Then
            ' A flagged curve from the pool replaces whatever the creator form held. With none in
            ' the pool, the form keeps its earlier curve.
            FormCreateEN50530Curve.crv = crv
        End If

        ' if none is avaialable then create it.
        If FormCreateEN50530Curve.crv Is Nothing Then
            ' A new curve is built only when neither the pool nor the creator form has one. It
            ' starts at the standard 1000 W/m2 and 25 degrees.
            crv = New oCurve
            crv.CurveName = En50530_CurveName
            crv.EN_flag = True
            crv.EN_Plevel = 1.0
            crv.EN_Vmax = 0
            crv.EN_Vmin = 0
            crv.EN_Vsel = 1
            crv.E = StandardIrradiance
            crv.T = StandardTemperature
            'Configure the static variable for the creator form.
            FormCreateEN50530Curve.crv = crv
        End If

        ' Assign the (new) Prated,Vrated information
        FormCreateEN50530Curve.crv.EN_Prated = Prated
        FormCreateEN50530Curve.crv.EN_Vrated = Vrated

    End Sub
    ''' <summary>
    ''' Query the Prated and Vrated values for a EN50530 efficiency test
    ''' </summary>
    ''' <remarks>
    ''' Queries the Prated and Vrated values for a EN50530 efficiency test.
    ''' </remarks>
    Public Sub Cmd_CURV_EN50530_MPPq()
        '
        'Query the Prated and Vrated values for a EN50530 efficiency test.
        '

        Dim line As String

        Dim crv As oCurve = Nothing

        'First search a EN50530 curve, if any.
        If CurvePool.Count > 0 Then
            For Each obj As Object In CurvePool
                If obj.EN_flag Then
                    crv = CType(obj, oCurve)
                    Exit For
                End If
            Next
        End If

        ' If no active curve is found, fall back to the one held by the creation form
        If crv Is Nothing Then
            crv = FormCreateEN50530Curve.crv
        End If

        ' To be perfectly sane we also check if it is valid
        If crv Is Nothing Then
            ScpiAddError(18)
            Exit Sub
        End If

        line = crv.EN_Prated.ToString(RF) & "," & crv.EN_Vrated.ToString(RF)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(line & vbCrLf))
    End Sub

#End Region

End Class
