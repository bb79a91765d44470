' Fills the channel-grouping, external-input and MPPT channel-selection forms from ChannelsPool,
' and sets chart and group-box titles for a chosen channel. It also turns the grouping grid into
' group settings on each BelmeRixLink. It runs an MPPT recovery measurement for each channel,
' tracked in the shared MpptMeas* arrays and fields. Call MpptMeasValidate first, since it
' resolves the curve and profile ids; MpptMeasRun then arms the selected channels at status 1.
' MpptMeasExecute is then called repeatedly and moves each channel through its states until all
' are done. InvalidFirmwareRevision compares a firmware string against the MinimumFirmware table.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports ZedGraph

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "Global variables"
#Region "MPPT measurements structure"
#End Region
    'Data pools

    'Series-grouping tolerances
#Region "MPPT Measurements routine"

#End Region
#End Region

#Region "Channel Grouping"
#End Region

#Region "Set up channel grouping forms"
    ''' <summary>
    ''' Rebuilds the grouping grid with one row per pool channel, so row index equals pool index.
    ''' Column 0 holds the 1-based channel number, which SetupChannelGrouping later uses to find the
    ''' channel. Rows with MaxVoc = 0 are hidden but still exist, so SetupChannelGrouping scans them
    ''' too.
    ''' </summary>
    Public Sub InitChannelsGroupingForm()

        FormChannelGrouping.dgGrouping.Rows.Clear()
        Dim c As BelmeRixLink
        Dim i As Integer
        Dim combo1 As New DataGridViewComboBoxCell
        Dim combo2 As New DataGridViewComboBoxCell
        combo1.Items.AddRange(New Object() {GroupingText(0), GroupingText(1), GroupingText(2)})
        ' Number of selectable groups is half the channel count, rounded down. For example, 5
        ' channels give Int(2.5) = 2 groups; 1 channel gives 0, which is raised to 1 below.
        i = Int(ChannelsPool.Count / 2)
        If i = 0 Then i = 1
        For t = 1 To i
            combo2.Items.Add(t.ToString)
        Next
        ' Templates are set before rows are added so the new cells are combo boxes; the values
        ' written to columns 3 and 4 come from the same GroupingText entries and numbering.
        FormChannelGrouping.dgGrouping.Columns(3).CellTemplate = combo1
        FormChannelGrouping.dgGrouping.Columns(4).CellTemplate = combo2
        For t = 1 To ChannelsPool.Count
            c = ChannelsPool(t - 1)
            ' GroupNumber is kept zero-based on the channel and shown one-based, matching the
            ' "1".."n" items of combo2.
            FormChannelGrouping.dgGrouping.Rows.Add(New Object() {t, c.MaxVoc, c.MaxIsc, GroupingText(c.GroupStatus), (c.GroupNumber + 1).ToString})
            FormChannelGrouping.dgGrouping.Rows(t - 1).Visible = (c.MaxVoc <> 0)
        Next
    End Sub
    ''' <summary>
    ''' Adds exactly one row per channel, so row t-1 is channel t. Models 2 and 3 show their
    ''' measured AnalogE, AnalogT and input bit; other models show fixed 1000, StandardTemperature
    ''' and False.
    ''' </summary>
    Public Sub InitExternalInputsForm()
        Dim c As BelmeRixLink
        FormShowExternalInputs.dgExternalInputs.Rows.Clear()
        For t = 1 To ChannelsPool.Count
            c = ChannelsPool(t - 1)
            If c.Model = 2 Or c.Model = 3 Then
                ' Inputs And 2 isolates bit 1, so the last cell gets 0 or 2 rather than 0 or 1.
                FormShowExternalInputs.dgExternalInputs.Rows.Add(New Object() {t, c.AnalogE.ToString, c.AnalogT.ToString, CByte(c.Inputs And 2)})
                FormShowExternalInputs.dgExternalInputs.Rows(t - 1).Visible = (c.MaxVoc <> 0)
            Else
                FormShowExternalInputs.dgExternalInputs.Rows.Add(New Object() {t, 1000, StandardTemperature, False})
                FormShowExternalInputs.dgExternalInputs.Rows(t - 1).Visible = (c.MaxVoc <> 0)
            End If
        Next
    End Sub

#End Region

#Region " MPPT measurements "
    ''' <summary>
    ''' Adds one "CH n" checkbox per channel and hides those of channels with MaxVoc = 0.
    ''' Controls(t) is expected to be the box just added, so fpChannels must start empty.
    ''' </summary>
    Public Sub InitMpptMeasureForm()
        Dim c As BelmeRixLink
        With FormMeasMppRecovery
            For t = 0 To ChannelsPool.Count - 1
                c = ChannelsPool(t)
                Dim chBox As New CheckBox
                chBox.AutoSize = False
                chBox.Size = New Size(60, 20)
                chBox.Text = "CH " & CStr(t + 1)
                .fpChannels.Controls.Add(chBox)
                .fpChannels.Controls(t).Visible = (c.MaxVoc <> 0)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Return codes: 0 valid; 1 curve name empty or not in CurvePool; 2 profile name empty or not
    ''' in ProfilePool; 3 no channel selected; 4 rise window longer than the profile or overlapping
    ''' the fall trigger; 5 fall window longer than the profile; 8 a selected channel is already
    ''' Dynamic; 9 a selected channel has MaxVoc = 0. The checks run in this order, so earlier codes
    ''' take precedence.
    ''' </summary>
    Public Function MpptMeasValidate() As Byte  'Checks every provided info
        Dim validInfo As Boolean = False
        Dim profileSel As oProfile = Nothing

        ' Ids are 1-based pool positions, and 0 means not found; resetting here means a failed
        ' lookup never leaves an earlier id behind.
        MpptMeasCurveId = 0
        MpptMeasProfileId = 0

        If MpptMeasCurveName = vbNullString Then Return 1
        If MpptMeasProfileName = vbNullString Then Return 2

        For t = 0 To ChannelsPool.Count - 1
            If MpptMeasSelectedChannels(t) = True Then
                validInfo = True
                Exit For
            End If
        Next
        If validInfo = False Then Return 3

        For t = 0 To CurvePool.Count - 1
            If DirectCast(CurvePool(t), oCurve).CurveName = MpptMeasCurveName Then
                ' The first curve with a matching name wins.
                MpptMeasCurveId = t + 1
                Exit For
            End If
        Next
        If MpptMeasCurveId = 0 Then Return 1

        For t = 0 To ProfilePool.Count - 1
            profileSel = ProfilePool(t)
            If profileSel.Name = MpptMeasProfileName Then
                MpptMeasProfileId = t + 1
                Exit For
            End If
        Next
        If MpptMeasProfileId = 0 Then Return 2

        ' Trigger and window lengths are in ticks, and the profile spans E.Length * CurveTicks
        ' ticks. For example, 60 points at CurveTicks = 10 give 600, so TrigRise 100 plus MaxRise
        ' 450 (550) passes.
        If MpptMeasTrigRise + MpptMeasMaxRise > profileSel.E.Length * CurveTicks Then Return 4
        If MpptMeasTrigFall + MpptMeasMaxFall > profileSel.E.Length * CurveTicks Then Return 5
        ' The rise window must end at least CurveTicks ticks before the fall trigger. With
        ' TrigFall = 600 and CurveTicks = 10, TrigRise + MaxRise may be at most 590.
        If MpptMeasTrigRise + MpptMeasMaxRise > MpptMeasTrigFall - CurveTicks Then Return 4

        Dim tmpChl As BelmeRixLink
        For t = 0 To ChannelsPool.Count - 1
            tmpChl = ChannelsPool(t)
            If tmpChl.Dynamic And MpptMeasSelectedChannels(t) Then Return 8
            If tmpChl.MaxVoc = 0 And MpptMeasSelectedChannels(t) Then Return 9
        Next

        Return 0

    End Function
    ''' <summary>
    ''' Clears the measurement state of every channel. For each selected channel it loads the curve
    ''' and profile using 1-based channel numbers, refreshes the tile and marks the channel Dynamic.
    ''' It then sets the channel's status to 1 so MpptMeasExecute starts waiting for the rise
    ''' trigger.
    ''' </summary>
    Public Sub MpptMeasRun()
        Dim tmpCtl As Object
        Dim tmpChl As BelmeRixLink
        For t = 0 To ChannelsPool.Count - 1
            MpptMeasStatus(t) = 0
            MpptMeasTimer(t) = 0
            MpptMeasRise(t) = 0.0
            MpptMeasFall(t) = 0.0
            If MpptMeasSelectedChannels(t) Then
                ' Tiles sit in ChannelsPanel at index channel + 1. The variable is late-bound
                ' Object, so CurveNum, ProfNum and UpdateTile are resolved at run time.
                tmpCtl = ChannelsPanel.Controls(t + 1)
                tmpChl = ChannelsPool(t)
                ExecuteCurve(MpptMeasCurveId, t + 1, True)
                tmpCtl.CurveNum = MpptMeasCurveId
                AssignProfile(MpptMeasProfileId, t + 1)
                tmpCtl.ProfNum = MpptMeasProfileId
                tmpCtl.UpdateTile()
                If Me.CurrentChannel = t + 1 Then Me.CurrentChannelChanged = True
                If tmpChl.GroupMaster Then
                    ' GroupChannelList holds zero-based pool indices, including the master itself,
                    ' so every member of the group becomes Dynamic.
                    For Each c In tmpChl.GroupChannelList
                        DirectCast(ChannelsPool(c), BelmeRixLink).Dynamic = True
                    Next
                Else
                    tmpChl.Dynamic = True
                End If
                UpdateDynamicStatus(t + 1)
                MpptMeasStatus(t) = 1
            End If
        Next
        ' MpptMeasExecute is meant to be called repeatedly while this flag is set.
        MpptMeasInProgress = True
    End Sub
    ''' <summary>
    ''' Advances each selected channel by at most one state per call: 1 waits for the rise trigger,
    ''' 2 samples the rise window, 3 waits for the fall trigger, 4 samples the fall window and 5 is
    ''' done. When every selected channel reaches 5, all statuses return to 0 and MpptMeasDoneFlag
    ''' is raised.
    ''' </summary>
    Public Sub MpptMeasExecute()
        Dim c As BelmeRixLink
        Dim tmpP As Double
        Dim totalChl As Integer = 0
        Dim doneChl As Integer = 0
        For t = 0 To ChannelsPool.Count - 1
            If MpptMeasSelectedChannels(t) Then
                totalChl += 1
                c = ChannelsPool(t)
                Select Case MpptMeasStatus(t)
                    ' A selected channel still at 0 counts in totalChl but never in doneChl, so
                    ' MpptMeasRun must arm it first or the run never completes.
                    Case 0 : Continue For
                    Case 1
                        ' Fires only once channel time exceeds the trigger by more than
                        ' CurveTicks. With TrigRise = 100 and CurveTicks = 10, the channel
                        ' advances once c.Time > 110.
                        If c.Time - Me.CurveTicks > MpptMeasTrigRise Then MpptMeasStatus(t) += 1
                        Continue For
                    Case 2
                        MpptMeasTimer(t) += 1
                        tmpP = c.IntMppPower
                        ' Output power as a percentage of the MPP power, guarded against near-zero
                        ' MPP power. For example, 190 W out of 200 W gives 95.
                        If tmpP > 0.1 Then
                            tmpP = 100.0 * (c.GroupOutputPower / tmpP)
                        Else
                            tmpP = 0.0
                        End If
                        ' Leaving the [Low, High] band erases the recorded time, so the result is
                        ' the time of the last entry into the band that lasted to the window's
                        ' end. Example: in band at 30–40, out at 41–50, in again from 60 gives 60
                        ' / CurveTicks; out of band at the end gives 0.
                        If tmpP > MpptMeasHighRise Or tmpP < MpptMeasLowRise Then
                            MpptMeasRise(t) = 0
                        Else
                            If MpptMeasRise(t) = 0 Then MpptMeasRise(t) = MpptMeasTimer(t) / Me.CurveTicks
                        End If
                        ' Uses > rather than >=, so the window spans MaxRise + 1 calls before the
                        ' channel moves on.
                        If MpptMeasTimer(t) > MpptMeasMaxRise Then
                            MpptMeasStatus(t) += 1
                            MpptMeasTimer(t) = 0
                        End If
                        Continue For
                    Case 3
                        If c.Time - Me.CurveTicks > MpptMeasTrigFall Then MpptMeasStatus(t) += 1
                        Continue For
                    Case 4
                        MpptMeasTimer(t) += 1
                        tmpP = c.IntMppPower
                        If tmpP > 0.1 Then
                            tmpP = 100.0 * (c.GroupOutputPower / tmpP)
                        Else
                            tmpP = 0.0
                        End If
                        ' Same band logic as the rise window, but with the fall limits.
                        If tmpP > MpptMeasHighFall Or tmpP < MpptMeasLowFall Then
                            MpptMeasFall(t) = 0
                        Else
                            If MpptMeasFall(t) = 0 Then MpptMeasFall(t) = MpptMeasTimer(t) / Me.CurveTicks
                        End If
                        If MpptMeasTimer(t) > MpptMeasMaxFall Then
                            MpptMeasStatus(t) += 1
                            MpptMeasTimer(t) = 0
                        End If
                        Continue For
                    Case 5
                        doneChl += 1
                End Select
            End If
        Next
        ' Also true at once when no channel is selected, since both counts are 0.
        If totalChl = doneChl Then
            For tr = 0 To ChannelsPool.Count - 1
                MpptMeasStatus(tr) = 0
            Next
            MpptMeasDoneFlag = True
            MpptMeasInProgress = False
        End If
    End Sub
#End Region

#Region "Grouping"
    ''' <summary>
    ''' Returns {code, group, kind}. Code is 0 ok, 1 MaxVoc mismatch, 2 MaxIsc mismatch, 3
    ''' single-channel group, 4 series group too large or 5 PSmode mismatch; group is the 1-based
    ''' group number and kind is 1 or 2. All groups are validated before any channel is changed, so
    ''' an error leaves the channels untouched.
    ''' </summary>
    Public Function SetupChannelGrouping() As Integer()

        Dim i As Integer
        Dim firstCh As Integer
        Dim sameGroup As Integer
        Dim currentGroupNum As Integer
        Dim tch1 As BelmeRixLink
        Dim tch2 As BelmeRixLink

        Dim currentComulativeI As Double
        Dim currentVoc As Double
        Dim firstPS As Boolean
        Dim firstOip As Double
        Dim tempList As New ArrayList

        Dim errCode(2) As Integer

        Dim totalGroups As Integer = Int(ChannelsPool.Count / 2)
        If totalGroups = 0 Then totalGroups = 1
        With FormChannelGrouping

            'Verify grouping requirements and resolve illegal configurations
            For i = 1 To totalGroups

                firstCh = 0 : sameGroup = 0
                For j = 0 To .dgGrouping.Rows.Count - 1
                    tch1 = ChannelsPool(.dgGrouping.Rows(j).Cells(0).Value - 1)
                    ' Kind-1 members must share exactly the same MaxVoc and PSmode, with no
                    ' tolerance.
                    If .dgGrouping.Rows(j).Cells(4).Value = i And .dgGrouping.Rows(j).Cells(3).Value = GroupingText(1) Then
                        If firstCh = 0 Then
                            firstCh = .dgGrouping.Rows(j).Cells(0).Value
                            currentVoc = tch1.MaxVoc
                            firstPS = tch1.PSmode
                        End If
                        If currentVoc <> tch1.MaxVoc Then
                            errCode(0) = 1
                            errCode(1) = i
                            errCode(2) = 1
                            Return errCode
                        End If
                        If firstPS <> tch1.PSmode Then
                            errCode(0) = 5
                            errCode(1) = i
                            errCode(2) = 1
                            Return errCode
                        End If
                        sameGroup += 1
                    End If
                Next
                If sameGroup = 1 Then 'the group contains 1 channel only
                    errCode(0) = 3
                    errCode(1) = i
                    errCode(2) = 1
                    Return errCode
                End If

            Next

            For i = 1 To totalGroups

                firstCh = 0 : sameGroup = 0
                For j = 0 To .dgGrouping.Rows.Count - 1
                    tch1 = ChannelsPool(.dgGrouping.Rows(j).Cells(0).Value - 1)
                    If .dgGrouping.Rows(j).Cells(4).Value = i And .dgGrouping.Rows(j).Cells(3).Value = GroupingText(2) Then
                        If firstCh = 0 Then
                            firstCh = .dgGrouping.Rows(j).Cells(0).Value
                            currentComulativeI = tch1.MaxIsc
                            currentVoc = tch1.MaxVoc
                            firstPS = tch1.PSmode
                        End If
                        ' Kind-2 members need equal MaxIsc unless AllowMixedCurrents is set. They
                        ' also need equal MaxVoc unless AllowMixedVoltages is set.
                        If currentComulativeI <> tch1.MaxIsc And Me.AllowMixedCurrents = False Then
                            errCode(0) = 2
                            errCode(1) = i
                            errCode(2) = 2
                            Return errCode
                        End If
                        If currentVoc <> tch1.MaxVoc And Me.AllowMixedVoltages = False Then
                            errCode(0) = 1
                            errCode(1) = i
                            errCode(2) = 2
                            Return errCode
                        Else
                            ' Even with mixed voltages allowed, a difference over 401 is rejected.
                            ' For example, 600 against 150 differs by 450, which gives code 1.
                            If Math.Abs(currentVoc - tch1.MaxVoc) > 401.0 Then
                                errCode(0) = 1
                                errCode(1) = i
                                errCode(2) = 2
                                Return errCode
                            End If
                        End If
                        If firstPS <> tch1.PSmode Then
                            errCode(0) = 5
                            errCode(1) = i
                            errCode(2) = 2
                            Return errCode
                        End If
                        sameGroup += 1
                    End If
                Next
                If sameGroup = 1 Then 'the group contains 1 channel only
                    errCode(0) = 3
                    errCode(1) = i
                    errCode(2) = 2
                    Return errCode
                End If
                ' Kind-2 groups are also capped at MaxSeriesGroupSize members.
                If sameGroup > Me.MaxSeriesGroupSize Then
                    errCode(0) = 4
                    errCode(1) = i
                    errCode(2) = 2
                    Return errCode
                End If

            Next

            'De-allocate all parameters
            For Each tch1 In ChannelsPool

                ' Returns every channel to standalone values: share 1, group ratings equal to its
                ' own ratings and protection limits at half its maximums. Rows with status 0 keep
                ' these values.
                tch1.GroupNumber = 0 : tch1.GroupMaster = False : tch1.GroupShare = 1.0 : tch1.GroupStatus = 0
                tch1.GroupMaxVoc = tch1.MaxVoc : tch1.GroupMaxIsc = tch1.MaxIsc : tch1.GroupMaxPower = tch1.MaxPower
                tch1.GroupMaxOvp = tch1.MaxOvp : tch1.GroupMaxOip = tch1.MaxOip : tch1.SetOvervoltage = 0.5 * tch1.MaxOvp : tch1.SetOvercurrent = 0.5 * tch1.MaxOip
                tch1.GroupChannelList.Clear() : tch1.E = StandardIrradiance : tch1.T = StandardTemperature : tch1.ExternalSim = False

            Next

            'Redistribute current
            For i = 1 To totalGroups

                firstCh = 0 : sameGroup = 0
                ' tpwr is initialised explicitly because a VB local declared inside a loop would
                ' otherwise keep its value from the previous pass.
                currentVoc = 0.0 : currentComulativeI = 0.0 : Dim tpwr As Double = 0.0
                tempList.Clear()
                For j = 0 To .dgGrouping.Rows.Count - 1
                    tch1 = ChannelsPool(.dgGrouping.Rows(j).Cells(0).Value - 1)
                    If .dgGrouping.Rows(j).Cells(4).Value = i And .dgGrouping.Rows(j).Cells(3).Value = GroupingText(1) Then
                        If firstCh = 0 Then
                            firstCh = .dgGrouping.Rows(j).Cells(0).Value
                            currentVoc = tch1.MaxVoc
                        End If
                        currentComulativeI += tch1.MaxIsc
                        tpwr += tch1.MaxPower
                        sameGroup += 1
                        tempList.Add(.dgGrouping.Rows(j).Cells(0).Value - 1)
                    End If
                Next
                ' The first matching row becomes master and its list holds all members. Currents
                ' add and each share is proportional to MaxIsc. Example: 8 A and 4 A give
                ' GroupMaxIsc 12, shares 0.667 and 0.333, and GroupMaxOip 13.2.
                If sameGroup > 1 Then
                    tch1 = ChannelsPool(firstCh - 1)
                    tch1.GroupMaster = True
                    tch1.GroupChannelList.AddRange(tempList)
                    For Each t In tempList
                        tch2 = ChannelsPool(t)
                        tch2.GroupShare = tch2.MaxIsc / currentComulativeI
                        tch2.GroupStatus = 1
                        tch2.GroupNumber = i - 1
                        tch2.GroupMaxVoc = currentVoc
                        tch2.GroupMaxIsc = currentComulativeI
                        tch2.GroupMaxOip = 1.1 * currentComulativeI
                        tch2.GroupMaxPower = tpwr
                        ' Only model 4 keeps a group current-protection limit; other models get 0.
                        If tch2.Model <> 4 Then tch2.GroupMaxOip = 0.0
                    Next
                End If
            Next

            'redistribute voltage
            For i = 1 To totalGroups

                firstCh = 0 : sameGroup = 0
                currentVoc = 0.0 : Dim tpwr As Double = 0.0
                ' The large start value is replaced by the first member's MaxIsc, so this ends as
                ' the smallest MaxIsc in the group.
                firstOip = 9999999.0
                tempList.Clear()
                For j = 0 To .dgGrouping.Rows.Count - 1
                    tch1 = ChannelsPool(.dgGrouping.Rows(j).Cells(0).Value - 1)
                    If .dgGrouping.Rows(j).Cells(4).Value = i And .dgGrouping.Rows(j).Cells(3).Value = GroupingText(2) Then
                        If firstCh = 0 Then firstCh = .dgGrouping.Rows(j).Cells(0).Value
                        If tch1.MaxIsc < firstOip Then firstOip = tch1.MaxIsc
                        currentVoc += tch1.MaxVoc
                        tpwr += tch1.MaxPower
                        sameGroup += 1
                        tempList.Add(.dgGrouping.Rows(j).Cells(0).Value - 1)
                    End If
                Next
                If sameGroup > 1 Then
                    tch1 = ChannelsPool(firstCh - 1)
                    tch1.GroupMaster = True
                    tch1.GroupChannelList.AddRange(tempList)
                    For Each t In tempList
                        tch2 = ChannelsPool(t)
                        ' Voltages add and each share is proportional to MaxVoc. Example: 40 V and
                        ' 60 V give 100 V, shares 0.4 and 0.6, and GroupMaxOvp 110.
                        tch2.GroupShare = tch2.MaxVoc / currentVoc
                        tch2.GroupStatus = 2
                        tch2.GroupNumber = i - 1
                        tch2.GroupMaxVoc = currentVoc
                        tch2.GroupMaxIsc = firstOip
                        tch2.GroupMaxOip = 1.1 * firstOip
                        tch2.GroupMaxOvp = currentVoc * 1.1
                        tch2.GroupMaxPower = tpwr
                        If tch2.Model <> 4 Then tch2.GroupMaxOip = 0.0
                    Next
                    For Each t In tempList
                        tch2 = ChannelsPool(t)
                        ' Each member's overvoltage limit is half its share of GroupMaxOvp. In the
                        ' example above that gives 0.5 * 110 * 0.4 = 22 and 33.
                        tch2.SetOvervoltage = 0.5 * tch2.GroupMaxOvp * tch2.GroupShare
                    Next
                End If
            Next

        End With

        'show info on channel tiles
        For i = 0 To ChannelsPool.Count - 1

            tch1 = ChannelsPool(i)
            til = Me.ChannelsPanel.Controls(i + 1)
            ' Higher ranges get fewer decimals. For example, a 150 V group shows N2 and a 48 V
            ' group shows N3; a power product above 99999 shows N0.
            If tch1.GroupMaxVoc > 99.0 Then
                til.VoltsFormat = "N2"
            Else
                til.VoltsFormat = "N3"
            End If
            If tch1.GroupMaxIsc > 99.0 Then
                til.AmpsFormat = "N2"
            Else
                til.AmpsFormat = "N3"
            End If
            If tch1.GroupMaxVoc * tch1.GroupMaxIsc > 99999.0 Then
                til.WattsFormat = "N0"
            Else
                til.WattsFormat = "N2"
            End If
            ' Regrouping resets each channel's energy counters, its energy-grid cell and its
            ' shutdown flag; FormMeasEnergy needs a row per channel.
            EnergyJoules(i) = 0 : EnergykWh(i) = 0 : FormMeasEnergy.dgEnergy.Rows(i).Cells(2).Value = 0 : GroupShutdown(i) = False
        Next

        errCode(0) = 0
        Return errCode

    End Function
    ''' <summary>
    ''' Takes 4 characters at 1-based positions 9 and 17 as id and revision, and uses the first
    ''' MinimumFirmware "id:minimum" entry whose id matches. It returns True only if Val of the
    ''' revision is below the minimum; no match returns False.
    ''' </summary>
    Public Function InvalidFirmwareRevision(ByVal FirmVer As String) As Boolean

        ' Mid returns an empty string when the start is past the end, so a short string matches no
        ' entry and yields False.
        Dim pX As String = Mid(FirmVer, 9, 4)
        Dim pY As String = Mid(FirmVer, 17, 4)
        Dim tmpS(1) As String

        For h As Integer = 0 To MinimumFirmware.Length - 1

            tmpS = Split(MinimumFirmware(h), ":")

            If pX = tmpS(0) Then
                ' Compared numerically with Val, so leading zeros do not matter. For example,
                ' "0011" against "12" is 11 < 12, which gives True.
                If Val(pY) < Val(tmpS(1)) Then
                    Return True
                Else
                    Return False
                End If
            End If

        Next

        Return False

    End Function
#End Region

#Region "Refresh graph graph"
    ''' <summary>
    ''' i is the zero-based pool index, and the titles show i + 1. The IV chart title depends on
    ''' PSmode.
    ''' </summary>
    Public Sub WriteChannelInfoOnGui(ByVal i As Integer)
        If DirectCast(ChannelsPool(i), BelmeRixLink).PSmode Then
            RtChartIV.GraphPane.Title.Text = "Channel " & CStr(i + 1) & " -- Power Supply Mode"
        Else
            RtChartIV.GraphPane.Title.Text = "Channel " & CStr(i + 1) & " -- Photovoltaic curve"
        End If
        Me.RtChartET.GraphPane.Title.Text = "Channel " & CStr(i + 1) & " -- Irradiance profile"
        Me.gbMPP.Text = "CH " & CStr(i + 1) & " -- MPPT Measurements"
        Me.gbIVC.Text = "CH " & CStr(i + 1) & " -- Photovoltaic Curve Parameters"
    End Sub
#End Region

End Class
