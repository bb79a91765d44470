' Refreshes the main window from the channel links and loads curve and profile selections into
' them. UpdateGui has a fast part that runs on every call (charts, the readback dot, the scope and
' the SCPI completion flags). Its slow part runs only when GuiRefreshTimer is zero and updates the
' text boxes, channel tiles, global fault flags, energy totals and menu states. A channel switch
' freezes charting for SuspendTime calls through SuspendTimer and FreezeGraphics. ExecuteCurve
' loads a curve into a channel, or into each channel of a group when the channel is its master,
' and sets CurveTransfer for it; AssignProfile attaches or clears a profile the same way and
' resets time and offset. Channel numbers passed in are 1-based, while ChannelsPool and the
' per-channel arrays are 0-based.
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports ZedGraph
Imports BelmeRix.LibRS232
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.DateTime

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ' ********************************************************************************
    '                   UPDATE GUI
    ' ********************************************************************************
    Private Sub UpdateGui()

        Dim SasLink As BelmeRixLink
        Dim ch As Integer
        Dim IVPcurvesAreFrozen As Boolean
        Dim ETprofilesAreFrozen As Boolean
        Dim Temp As String

        ' SuspendTimer counts calls down, and the call that reaches zero resumes charting. For
        ' example, with SuspendTime = 5 set at a channel change, the fifth following call brings
        ' it to 0 and clears FreezeGraphics before the freeze checks below, so charts redraw again
        ' on that call.
        If SuspendTimer > 0 Then      'check app pause flag
            SuspendTimer -= 1
            If SuspendTimer = 0 Then
                FreezeGraphics = False
            End If
        End If

        'Channel change check
        If CurrentChannelChanged = True Then
            CurrentChannelChanged = False        'reset channel change flag

            ' CurrentChannel is 1-based, hence the -1 for both the info writer and the pool.
            WriteChannelInfoOnGui(CurrentChannel - 1)

            ' Live chart updates are held off for SuspendTime calls after a switch, but the new
            ' channel's curve and profile are still drawn once here regardless of the freeze.
            FreezeGraphics = True            'stop charting
            SuspendTimer = SuspendTime       'suspend charting 

            SasLink = ChannelsPool(CurrentChannel - 1)

            ' A MaxVoc of zero marks a channel that is not on line (see the tile loop), and
            ' nothing is drawn for it here.
            If SasLink.MaxVoc > 0 Then
                ScaleIVPCurveRealTime(SasLink)
                WriteIVPCurveRealTime(SasLink)             'Write real time curve

                ' ProfileId is 1-based into ProfilePool, and 0 means no profile, so the ET, TT and
                ' marker traces are emptied and the chart repainted.
                If SasLink.ProfileId > 0 Then
                    ScaleETprofileRealTime(ProfilePool(SasLink.ProfileId - 1))
                    WriteETprofileRealTime(ProfilePool(SasLink.ProfileId - 1))
                    ' The marker position is Time divided by CurveTicks; for example, Time 250
                    ' with CurveTicks 10 places it at 25.
                    ShowTimeMarker(SasLink.Time / CurveTicks)
                Else
                    ETcurve.Clear()
                    TTcurve.Clear()
                    MarkerCurve.Clear()
                    RtChartET.Refresh()
                End If
            End If
        End If

        ' Charts update only while tab index 1 is selected. On any other tab both chart kinds
        ' count as frozen, so the refresh and rewrite calls below are skipped, though the readback
        ' points are still rebuilt.
        If tabMain.SelectedIndex = 1 Then
            IVPcurvesAreFrozen = FreezeGraphics Or SuspendIVP
            ETprofilesAreFrozen = FreezeGraphics Or SuspendET
        Else
            IVPcurvesAreFrozen = True
            ETprofilesAreFrozen = True
        End If

        ' Read again because the channel may just have changed; this link serves the fast section
        ' and the slow section's text boxes before the tile loop reuses the variable.
        SasLink = ChannelsPool(CurrentChannel - 1)

        'Mark the dot on the real time chart
        If UpdateTimeMarker = True Then
            UpdateTimeMarker = False
            ' This path plots one step earlier than the channel-change path: Time 250 with
            ' CurveTicks 10 shows at 24 here and at 25 there.
            If ETprofilesAreFrozen = False Then
                ShowTimeMarker(SasLink.Time / CurveTicks - 1)
            End If
        End If
        'Send live curve to screen
        If SasLink.MaxVoc > 0 Then
            ' RDBKcurve is rebuilt from scratch on every call, either as one dot at the measured
            ' output or as a short trace across the ripple span.
            RDBKcurve.Clear()
            ' Negative readings are clamped to 0 so the dot stays on the positive axes of the I-V
            ' chart.
            If SasLink.PSmode Then
                Dim v As Double = SasLink.GroupOutputVoltage
                Dim i As Double = SasLink.GroupOutputCurrent
                If i < 0 Then i = 0
                If v < 0 Then v = 0
                RDBKcurve.Symbol.IsVisible = True
                RDBKcurve.AddPoint(v, i)       'single point
            Else
                'Find IVP curve index for currently measured Vmp and Imp 
                Dim IMPindex As Double = 0
                Dim VMPindex As Double = 0

                ' With Voc at index 0 and Isc at LAST_POINT (as the text boxes below read them),
                ' each index settles on the first point whose voltage is below its ripple limit:
                ' GroupVripHigh for VMPindex and GroupVripLow for IMPindex. A match at index 0
                ' leaves the index at 0, so the next matching point still overwrites it.
                For ch = 0 To LAST_POINT
                    If VMPindex = 0 And SasLink.GroupVripHigh > SasLink.VcurveTrans(ch) Then
                        VMPindex = ch
                    End If

                    If IMPindex = 0 And SasLink.GroupVripLow > SasLink.VcurveTrans(ch) Then
                        IMPindex = ch
                    End If
                Next

                ' The span is drawn as a trace only when it covers more than one and fewer than
                ' 500 points and the model is not 4. The loop steps a tenth of the span: VMPindex
                ' 100 and IMPindex 150 step by 5 through 100, 105 … 150, eleven points. With a
                ' fractional step such as 0.3, CInt rounds each position to the nearest index.
                If SasLink.Model <> 4 And ((IMPindex - VMPindex) > 1) And (Abs(IMPindex - VMPindex) < 500) Then 'Map operation region segment as discrete pts
                    For pt As Double = VMPindex To IMPindex Step (IMPindex - VMPindex) / 10
                        RDBKcurve.Symbol.IsVisible = False
                        RDBKcurve.AddPoint(SasLink.VcurveTrans(CInt(pt)), SasLink.IcurveTrans(CInt(pt)))  'trace of dot pts
                    Next
                Else
                    ' Otherwise the measured operating point is shown as one visible dot, clamped
                    ' at zero as in the PS-mode case.
                    Dim V As Double = SasLink.GroupOutputVoltage
                    Dim I As Double = SasLink.GroupOutputCurrent
                    If I < 0 Then I = 0
                    If V < 0 Then V = 0

                    RDBKcurve.Symbol.IsVisible = True
                    RDBKcurve.AddPoint(V, I)       'single point
                End If
            End If

            'update MPPT chart
            If SasLink.Dynamic = False And IVPcurvesAreFrozen = False Then
                ' A static curve is not rewritten here, only repainted; dynamic and externally
                ' simulated curves are rewritten below.
                RtChartIV.Refresh()
            End If

            If IVPcurvesAreFrozen = False Then WriteMppBar(MaxPowerPercent)

            ' Dynamic and externally simulated curves can change between calls, so they are
            ' rewritten in full whenever the I-V chart is not frozen.
            If SasLink.Dynamic And Not IVPcurvesAreFrozen Then
                WriteIVPCurveRealTime(SasLink)
            End If

            If SasLink.ExternalSim Then
                If IVPcurvesAreFrozen = False Then
                    WriteIVPCurveRealTime(SasLink)
                End If
            End If

            'update scope traces
            If FormScope.Visible Then
                ' ScopeSampling is 1 plus the list index while the scope is shown and 0 while it
                ' is hidden; the scope's meanv is fed back as ScopeTrigger after the buffers are
                ' drawn.
                SasLink.ScopeSampling = 1 + FormScope.lbHor.SelectedIndex               'scope horizontal scale    
                FormScope.WriteWaveform(SasLink.ScopeV, SasLink.ScopeI, SasLink.OutputVoltage)    'send data to scope traces
                SasLink.ScopeTrigger = FormScope.meanv
            Else
                SasLink.ScopeSampling = 0
            End If
        End If

        ' Slow section: GuiRefreshTimer runs from 0 to GuiTicks-1 and is wrapped at the end of
        ' this sub, so this block runs once every GuiTicks calls; with GuiTicks 5 that is calls 1,
        ' 6, 11 and so on.
        If GuiRefreshTimer = 0 Then
            'check PS mode and set GUI
            If SasLink.PSmode = True Then
                ' In PS mode the I-V curve and MPP group boxes and the MPP chart are hidden, and
                ' they reappear once the current channel leaves PS mode.
                gbIVC.Visible = False
                gbMPP.Visible = False
                RtChartMpp.Visible = False
            Else
                gbIVC.Visible = True
                gbMPP.Visible = True
                RtChartMpp.Visible = True
            End If

            'Update 3rd party comm link
            BlinkTimer += 1
            ' BlinkTimer cycles through 0, 1, 2 and 3 across slow passes.
            If BlinkTimer > 3 Then BlinkTimer = 0

            '(Slowly) Update channel info on 'Single Channel View' Group Box
            tbVpp.Text = Abs(SasLink.GroupVripHigh - SasLink.GroupVripLow).ToString("N2")
            tbIpp.Text = Abs(SasLink.GroupIripHigh - SasLink.GroupIripLow).ToString("N2")
            tbMPP.Text = MaxPowerPercent.ToString("N2")                 'pmax%
            tbVmp.Text = SasLink.TransVmp.ToString("N2")           'vmp of IVP curve
            tbImp.Text = SasLink.TransImp.ToString("N3")           'imp of IVP curve
            tbWatts.Text = SasLink.TransPmp.ToString("N2")         'pmax of IVP curve
            ' Voc and Isc are read from the two ends of the transferred curve: index 0 for voltage
            ' and LAST_POINT for current.
            tbVoc.Text = SasLink.VcurveTrans(0).ToString("N2")         'voc of transferred ivp curve
            tbIsc.Text = SasLink.IcurveTrans(LAST_POINT).ToString("N3")     'isc of transferred ivp curve

            ' These flags are cleared on each slow pass and rebuilt by OR-ing over the on-line
            ' channels in the tile loop, so a fault shows only while some channel still reports
            ' it; DeadGlobal is set by any channel whose MaxVoc is 0.
            EmgGlobal = False
            FltGlobal = False
            OvpGlobal = False
            CommLossGlobal = False
            DeadGlobal = False
            ClipGlobal = False

            ' MPP recovery results are posted once. Each selected channel adds a row of its
            ' 1-based number, rise and fall; then the flag is cleared and START is re-enabled.
            If MpptMeasDoneFlag Then
                For ch = 0 To ChannelsPool.Count - 1
                    If MpptMeasSelectedChannels(ch) Then
                        FormMeasMppRecovery.dgMppResults.Rows.Add(ch + 1, MpptMeasRise(ch), MpptMeasFall(ch))
                    End If
                Next
                MpptMeasDoneFlag = False
                FormMeasMppRecovery.btSTART.Text = "START"
                FormMeasMppRecovery.btSTART.Enabled = True
            End If

            'update IL energy meas. results on FormILenergyMeas 
            If FormILenergyMeas.Visible Then
                FormILenergyMeas.ILEnergyMeas.Text = SasLink.ILenergyMeas.ToString("N1")
            End If

            'update GUI
            For ch = 0 To ChannelsPool.Count - 1
                ' Panel item ch+1 and grid row ch+1 belong to 0-based channel ch; panel item 0 is
                ' the global tile, handled after the loop.
                SasLink = ChannelsPool(ch)
                til = ChannelsPanel.Controls.Item(ch + 1)

                'reposition tiles
                If (SasLink.GroupMaster Or SasLink.GroupStatus = 0) Then
                    ' Only group masters and ungrouped channels (GroupStatus 0) get a visible row
                    ' and tile, and group slaves are hidden.
                    dgDynamic.Rows.Item(ch + 1).Visible = True
                Else
                    dgDynamic.Rows.Item(ch + 1).Visible = False
                End If

                til.GroupingStatus = SasLink.GroupStatus
                til.Visible = SasLink.GroupMaster Or SasLink.GroupStatus = 0

                ' The current label keeps at most four characters of the one-decimal text and
                ' drops a bare trailing point: 123.4 gives 123, 12.5 stays 12.5, and 1234.5 gives
                ' 1234.
                Temp = Microsoft.VisualBasic.Left(SasLink.GroupMaxIsc.ToString("F1"), 4)
                Temp = Temp.TrimEnd("."c)
                ' Labels for model 4 also show GroupMaxPower with a kW unit.
                If SasLink.Model = 4 Then
                    til.lbModel.Text = SasLink.GroupMaxVoc & "V " & Temp & "A " & SasLink.GroupMaxPower & "kW"
                Else
                    til.lbModel.Text = SasLink.GroupMaxVoc & "V " & Temp & "A"
                End If

                til.Volts = SasLink.GroupOutputVoltage
                til.Amps = SasLink.GroupOutputCurrent
                til.Watts = SasLink.GroupOutputPower
                til.Emg = SasLink.GroupEmergency
                til.Ovp = SasLink.GroupOvp
                til.Flt = SasLink.GroupFlt
                til.OPP = SasLink.GroupOpp
                til.OCP = SasLink.GroupOcp
                til.OTP = SasLink.GroupOtp
                til.PowerSupplyOn = SasLink.GroupPowerSupplyOn
                ' The output relay state is bit &H8 of SetRelays.
                til.OutputRelay = ((SasLink.SetRelays And &H8) <> 0)
                til.CommStatusOk = (Not SasLink.GroupCommFail)

                til.Clip = SasLink.Clip

                ' Comm loss is taken from the link's Status, not from the tile, so any nonzero
                ' Status counts.
                If SasLink.MaxVoc > 0 Then         'array is on line
                    EmgGlobal = EmgGlobal Or til.Emg
                    OvpGlobal = OvpGlobal Or til.Ovp
                    FltGlobal = FltGlobal Or til.Flt
                    CommLossGlobal = CommLossGlobal Or (SasLink.Status <> 0)
                    ClipGlobal = ClipGlobal Or til.Clip
                Else
                    DeadGlobal = True
                End If

                ' The button state and output timer for this channel are set on the tile before
                ' UpdateTile is called.
                til.ButtonStatus = ButtonStatus(ch)
                til.ButtonTimer = OutputTimer(ch)
                til.UpdateTile()

                If SasLink.Dynamic Then
                    UpdateTimerDisplay(ch + 1)
                    ' A stop request is acted on here: the channel leaves dynamic mode and its
                    ' status cell is refreshed, at most one slow pass after the request was
                    ' raised.
                    If SasLink.StopRequest Then
                        SasLink.Dynamic = False    'Dynamic flag goes off on master
                        SasLink.StopRequest = False       'stop request
                        UpdateDynamicStatus(ch + 1)                   'update display
                    End If
                End If

                ' Each reset flag is consumed once and only restores the tile's arrow cursor.
                If ResetOvpFlag(ch) Then
                    ResetOvpFlag(ch) = False
                    til.Cursor = Cursors.Arrow
                End If

                If ResetEmgFlag(ch) Then
                    ResetEmgFlag(ch) = False
                    til.Cursor = Cursors.Arrow
                End If

                'TIMER ACCUMULATE ENERGY DELIVERED
                EnergyJoules(ch) = EnergyJoules(ch) + (SasLink.GroupOutputPower / (CurveTicks / GuiTicks))
                ' The line above adds GroupOutputPower divided by CurveTicks/GuiTicks once per
                ' slow pass; for example, 2000 with CurveTicks 10 and GuiTicks 5 adds 1000 each
                ' pass. kWh then uses 3,600,000 joules per kWh.
                EnergykWh(ch) = EnergyJoules(ch) / 3600000

                If FormShowExternalInputs.Visible And SasLink.MaxVoc > 0 Then
                    If SasLink.Model = 2 Or SasLink.Model = 3 Then
                        ' Models 2 and 3 report inputs read as 0 to 1023. AnalogE is scaled to 0
                        ' to 1999 (1023 gives 1999), and AnalogT is centred on 511.5 at 5.115
                        ' counts per unit (0 gives -100 and 1023 gives +100). Cell 3 shows bit &H2
                        ' of Inputs.
                        FormShowExternalInputs.dgExternalInputs.Rows.Item(ch).Cells(1).Value = SasLink.AnalogE / 1023 * 1999
                        FormShowExternalInputs.dgExternalInputs.Rows.Item(ch).Cells(2).Value = (SasLink.AnalogT - 511.5) / 5.115
                        FormShowExternalInputs.dgExternalInputs.Rows.Item(ch).Cells(3).Value = (SasLink.Inputs And &H2)
                    Else
                        ' Other models show the fixed values 1000, StandardTemperature and False.
                        FormShowExternalInputs.dgExternalInputs.Rows.Item(ch).Cells(1).Value = 1000
                        FormShowExternalInputs.dgExternalInputs.Rows.Item(ch).Cells(2).Value = StandardTemperature
                        FormShowExternalInputs.dgExternalInputs.Rows.Item(ch).Cells(3).Value = False
                    End If
                End If
            Next

            'send global data tile
            tilz = ChannelsPanel.Controls.Item(0)
            ' Only the emergency, OVP and flyback flags are passed to the global tile here.
            tilz.Emg = EmgGlobal      'send global emergency to tiles
            tilz.Ovp = OvpGlobal      'send global ovp to tiles

            tilz.Flt = FltGlobal     'send global flyback detect to tiles

            If LogActive Then
                Temp = "DLOG ON"
            Else
                Temp = "DLOG OFF"
            End If

            StatusStrip1.Items.Item("slbDatalog").Text = Temp

            ' During a dynamic simulation, curve and profile clearing, the main menus and the
            ' config START button are disabled. Leaving it re-enables them, with START enabled
            ' only when SimulationMode is False.
            If SystemDynamicMode Then
                tilz.btClrCurves.Enabled = False
                tilz.btClrProfiles.Enabled = False
                MainMenuStrip.Items.Item("IVcurveItem").Enabled = False
                MainMenuStrip.Items.Item("ETProfileItem").Enabled = False
                MainMenuStrip.Items.Item("ArrayToolStripMenuItem").Enabled = False
                MainMenuStrip.Items.Item("FileToolStripMenuItem").Enabled = False
                StatusStrip1.Items.Item("slbStatus").Text = "DYNAMIC SIM"

                FormSystemConfig.btSTART.Enabled = False
            Else
                tilz.btClrCurves.Enabled = True
                tilz.btClrProfiles.Enabled = True
                MainMenuStrip.Items.Item("IVcurveItem").Enabled = True
                MainMenuStrip.Items.Item("ETProfileItem").Enabled = True
                MainMenuStrip.Items.Item("ArrayToolStripMenuItem").Enabled = True
                MainMenuStrip.Items.Item("FileToolStripMenuItem").Enabled = True
                StatusStrip1.Items.Item("slbStatus").Text = "STATIC SIM"          'change indicator on status strip

                If SimulationMode = False Then FormSystemConfig.btSTART.Enabled = True
            End If

            tilz.UpdateTile()              'update global tile

            'System recovery from fault in dynamic simulation
            If SystemResetRequest And (Not SystemDynamicMode) Then
                ' A reset requested during a dynamic simulation waits here until SystemDynamicMode
                ' is off, and the flag is cleared before SystemReset so the reset runs once.
                SystemResetRequest = False
                SystemReset()
            End If
        End If

        'show timing
        If FormShowTiming.Visible Then
            With FormShowTiming
                .tbCOMM.Text = CommTime
                .tbMAXCOMM.Text = MaxCommTime
                .tbCYC.Text = CycleTime
                .tbMAXCYC.Text = MaxCycleTime
                ' udCh is 1-based, while DynamicTimer is indexed from 0.
                .tbINTERP.Text = DynamicTimer(.udCh.Value - 1)
            End With
        End If

        'delayed gui update
        GuiRefreshTimer += 1
        ' The counter wraps to 0 at GuiTicks, which arms the slow section for the next call.
        If GuiRefreshTimer = GuiTicks Then GuiRefreshTimer = 0

        ' The SCPI completion flags are serviced only once ScpiBusy clears, so each waits for the
        ' running command to finish.
        If ScpiWaiActive AndAlso (Not ScpiBusy) Then
            ScpiWaiActive = False
        End If

        If ScpiOpcFlag AndAlso (Not ScpiBusy) Then
            ScpiOpcFlag = False
            ' Bit 0 of ESRreg is the IEEE 488.2 Operation Complete bit.
            ESRreg = ESRreg Or &H1
        End If

        If ScpiOpcQueryFlag AndAlso (Not ScpiBusy) Then
            ScpiOpcQueryFlag = False
            ' The query reply is the ASCII text 1 ended by CR LF, sent on ScpiSocket.
            ScpiSocket.Send(Encoding.ASCII.GetBytes("1" & vbCrLf), SocketFlags.None) 'send the message
        End If

    End Sub

    ' ********************************************************************************
    '
    ' ********************************************************************************
    Public Sub ExecuteCurve(CurveId As Integer, Chan As Integer, TransferCurve As Boolean)

        ' A CurveId of 0 selects this fresh default curve named C.0; other ids are 1-based into
        ' CurvePool.
        Dim DefaultCurve As New oCurve With {.CurveName = "C.0"}

        Dim TargetCurve As oCurve

        If CurveId = 0 Then
            TargetCurve = DefaultCurve
        Else
            TargetCurve = CurvePool(CurveId - 1)
            Dim Pmax = TargetCurve.Pcurve.Max
        End If

        ' Chan is 1-based, and an off-line channel (MaxVoc 0) is left unchanged.
        Dim SasLink As BelmeRixLink = ChannelsPool(Chan - 1)
        Dim otherSasLink As BelmeRixLink
        If SasLink.MaxVoc = 0 Then Exit Sub

        If SasLink.PSmode Then             'exit point if we are in ps mode
            ' In PS mode no curve is loaded; the group is instead set to the curve's Voc
            ' (Vcurve(0)) as its voltage and its Isc (Icurve(LAST_POINT)) as its current.
            SetGroupVoltCurr(Chan - 1, TargetCurve.Vcurve(0), TargetCurve.Icurve(LAST_POINT))
            Exit Sub
        End If

        ' EN_flag curves are built on the link from the EN parameters, E and T, while other curves
        ' have their point arrays and coefficients copied. Either way TranslateCurve(True),
        ' InterpolateMPP(20) and CreateIcurveBuffer then run in that order, and the channel's
        ' CurveTransfer entry is set when TransferCurve is True.
        If TargetCurve.EN_flag Then
            ' A master applies the curve to each 0-based index in GroupChannelList, though
            ' ArrayModel is reset only on the master's own link. A slave (GroupStatus nonzero, not
            ' master) matches neither branch, so nothing changes.
            If SasLink.GroupMaster Then                'single master for group
                SasLink.ArrayModel = Nothing               'reset flag = make a new copy of the curve
                For Each chn In SasLink.GroupChannelList
                    otherSasLink = ChannelsPool(chn)
                    otherSasLink.EN_flag = TargetCurve.EN_flag
                    otherSasLink.EN_Prated = TargetCurve.EN_Prated
                    otherSasLink.EN_Plevel = TargetCurve.EN_Plevel
                    otherSasLink.EN_Static = TargetCurve.EN_Static
                    otherSasLink.EN_TF = TargetCurve.EN_TF
                    otherSasLink.EN_Vmax = TargetCurve.EN_Vmax
                    otherSasLink.EN_Vrated = TargetCurve.EN_Vrated
                    otherSasLink.EN_Vmin = TargetCurve.EN_Vmin
                    otherSasLink.EN_Vsel = TargetCurve.EN_Vsel
                    otherSasLink.CurveName = TargetCurve.CurveName
                    otherSasLink.E = TargetCurve.E
                    otherSasLink.T = TargetCurve.T
                    otherSasLink.CreateENcurve()
                    otherSasLink.TranslateCurve(True)
                    otherSasLink.InterpolateMPP(20)
                    otherSasLink.CreateIcurveBuffer()
                    If TransferCurve = True Then CurveTransfer(chn) = True                'transer new curve
                Next
            ElseIf SasLink.GroupStatus = 0 Then
                SasLink.ArrayModel = Nothing
                SasLink.EN_flag = TargetCurve.EN_flag
                SasLink.EN_Prated = TargetCurve.EN_Prated
                SasLink.EN_Plevel = TargetCurve.EN_Plevel
                SasLink.EN_Static = TargetCurve.EN_Static
                SasLink.EN_TF = TargetCurve.EN_TF
                SasLink.EN_Vmax = TargetCurve.EN_Vmax
                SasLink.EN_Vrated = TargetCurve.EN_Vrated
                SasLink.EN_Vmin = TargetCurve.EN_Vmin
                SasLink.EN_Vsel = TargetCurve.EN_Vsel
                SasLink.CurveName = TargetCurve.CurveName
                SasLink.E = TargetCurve.E
                SasLink.T = TargetCurve.T
                SasLink.CreateENcurve()
                SasLink.TranslateCurve(True)
                SasLink.InterpolateMPP(20)
                SasLink.CreateIcurveBuffer()
                If TransferCurve = True Then CurveTransfer(Chan - 1) = True                'transer new curve
            End If
        Else
            If SasLink.GroupMaster Then                'single master for group
                SasLink.ArrayModel = Nothing
                For Each chn In SasLink.GroupChannelList
                    otherSasLink = ChannelsPool(chn)
                    ' POINTS entries of each array are copied into the link's own arrays, while
                    ' the coefficients are assigned directly.
                    Array.Copy(TargetCurve.Vcurve, otherSasLink.Vcurve, POINTS)
                    Array.Copy(TargetCurve.Icurve, otherSasLink.Icurve, POINTS)
                    Array.Copy(TargetCurve.Pcurve, otherSasLink.Pcurve, POINTS)
                    otherSasLink.Vcoef = TargetCurve.Vcoef
                    otherSasLink.Pcoef = TargetCurve.Pcoef
                    otherSasLink.Kcoef = TargetCurve.Kcoef
                    otherSasLink.CurveName = TargetCurve.CurveName
                    ' EN_flag is cleared so an EN setting from an earlier curve does not stay on
                    ' the link.
                    otherSasLink.EN_flag = False
                    otherSasLink.TranslateCurve(True)
                    otherSasLink.InterpolateMPP(20)
                    otherSasLink.CreateIcurveBuffer()
                    If TransferCurve = True Then CurveTransfer(chn) = True                'transer new curve
                Next
            ElseIf SasLink.GroupStatus = 0 Then
                SasLink.ArrayModel = Nothing
                Array.Copy(TargetCurve.Vcurve, SasLink.Vcurve, POINTS)
                Array.Copy(TargetCurve.Icurve, SasLink.Icurve, POINTS)
                Array.Copy(TargetCurve.Pcurve, SasLink.Pcurve, POINTS)
                SasLink.Vcoef = TargetCurve.Vcoef
                SasLink.Pcoef = TargetCurve.Pcoef
                SasLink.Kcoef = TargetCurve.Kcoef
                SasLink.CurveName = TargetCurve.CurveName
                SasLink.EN_flag = False
                SasLink.TranslateCurve(True)
                SasLink.InterpolateMPP(20)
                SasLink.CreateIcurveBuffer()
                If TransferCurve = True Then CurveTransfer(Chan - 1) = True                'transer new curve
            End If
        End If

    End Sub

    ''' <summary>
    ''' Attaches profile ProfileId (1-based into ProfilePool, 0 to detach) to channel Chan
    ''' (1-based), or to each channel of its group when Chan is the master. An off-line channel or a
    ''' group slave is ignored.
    ''' </summary>
    Public Sub AssignProfile(ProfileId As Integer, Chan As Integer)

        Dim SasLink As BelmeRixLink = ChannelsPool(Chan - 1)
        If SasLink.MaxVoc = 0 Then Exit Sub

        If SasLink.GroupStatus <> 0 And Not SasLink.GroupMaster Then Exit Sub     'exit point if slave on a group
        Dim otherSasLink As BelmeRixLink
        ' TargetProfile stays Nothing for ProfileId 0 and is read only in the ProfileId > 0
        ' branches.
        Dim TargetProfile As oProfile = Nothing
        If ProfileId > 0 Then TargetProfile = ProfilePool(ProfileId - 1)

        If SasLink.GroupMaster Then
            ' Grid row chn+1 matches 0-based channel chn, while the single-channel branch uses row
            ' Chan, which is the same row for a 1-based number.
            For Each chn In SasLink.GroupChannelList
                otherSasLink = ChannelsPool(chn)
                If ProfileId > 0 Then
                    otherSasLink.ProfileId = ProfileId
                    otherSasLink.ProfileName = TargetProfile.Name     'attach profile name
                    ' Time and Offset go to 0 in both branches, so an attached profile starts from
                    ' its beginning.
                    otherSasLink.Time = 0                      'reset interpolator timer and ramp pointers
                    otherSasLink.Offset = 0
                    ' Attaching takes Speed from the channel's SpeedId entry, while detaching
                    ' resets both SpeedId and Speed to 1.
                    otherSasLink.Speed = SpeedId(chn)
                    dgDynamic.Rows.Item(chn + 1).Cells(1).Value = "P" & ProfileId      'display profile name Dynamic Table
                    dgDynamic.Rows.Item(chn + 1).Cells(3).Value = 0        'reset timer
                    dgDynamic.Rows.Item(chn + 1).Cells(4).Value = SpeedId(chn)        'select default speed
                Else
                    dgDynamic.Rows.Item(chn + 1).Cells(1).Value = Nothing           'clear profile name 
                    dgDynamic.Rows.Item(chn + 1).Cells(3).Value = 0          'reset timer
                    dgDynamic.Rows.Item(chn + 1).Cells(4).Value = 1            'select default speed
                    SpeedId(chn) = 1            'selected speed 10 min/sec
                    otherSasLink.ProfileId = 0
                    otherSasLink.ProfileName = "P.0"     'attach profile name
                    otherSasLink.Time = 0   'reset interpolator timer and ramp pointers
                    otherSasLink.Offset = 0
                    otherSasLink.Speed = 1            'selected speed for channel
                End If
                UpdateTimerDisplay(chn + 1)            'print timer value
                UpdateDynamicStatus(chn + 1)
            Next
        Else
            If ProfileId > 0 Then
                SasLink.ProfileId = ProfileId
                SasLink.ProfileName = TargetProfile.Name           'attach profile name
                SasLink.Time = 0                      'reset interpolator timer and ramp pointers
                SasLink.Offset = 0
                SasLink.Speed = SpeedId(Chan - 1)
                dgDynamic.Rows.Item(Chan).Cells(1).Value = "P" & ProfileId       'display profile name Dynamic Table
                dgDynamic.Rows.Item(Chan).Cells(3).Value = 0              'reset timer
                dgDynamic.Rows.Item(Chan).Cells(4).Value = SpeedId(Chan - 1)              'select default speed
            Else
                dgDynamic.Rows.Item(Chan).Cells(1).Value = Nothing          'clear profile name 
                dgDynamic.Rows.Item(Chan).Cells(3).Value = 0            'reset timer
                dgDynamic.Rows.Item(Chan).Cells(4).Value = 1            'select default speed
                SpeedId(Chan - 1) = 1                 'selected speed 10 min/sec
                SasLink.ProfileId = 0
                SasLink.ProfileName = "P.0"              'attach profile name
                SasLink.Time = 0                     'reset interpolator timer and ramp pointers
                SasLink.Offset = 0
                SasLink.Speed = 1            'selected speed for channel
            End If
            UpdateTimerDisplay(Chan)            'print timer value (single shot)
            UpdateDynamicStatus(Chan)
        End If

    End Sub

End Class
