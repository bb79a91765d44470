' Drives the Dynamic grid, where each row below row 0 controls one channel's profile playback and
' row 0 is a command row that acts on every channel. A cell click changes a channel's Dynamic,
' DynamicPause, StopRequest, Time or loop flags in ChannelsPool, and UpdateDynamicStatus then
' redraws the row's colours, button glyphs and speed lock from those flags. When a group master is
' clicked, the action is repeated for every member in its GroupChannelList, and grid row r always
' maps to ChannelsPool(r - 1). The rest of the file resets the software state, finds up to two
' IPv4 Ethernet adapters and builds their UDP broadcast endpoints for discovery, formats
' timestamps, and fills the data-logging, inverter-setup, energy and error forms with one entry
' per channel. InitDataLoggingForm has to run before StoreLogConfig, because StoreLogConfig reads
' the check boxes by position.
Imports System.ComponentModel
Imports System.IO
Imports System.Math
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ' Structure to store IP address and subnet for selected adapters

    ' Discovery

    ' Global loop mode

    ' MPPT measurement

    'Simulation variables


    ' PV Simulator discovery

    ' Remote status and variables

    ' Data logging settings

    Private Sub dgDynamic_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgDynamic.CellClick
        ' This procedure determines wether the user pushed some button in the Dynamic data-grid.
        ' Cases handled by this procedure are: sim start/stop/pause, time slew given by speed, offset updates
        ' The procedure is also dealing with channel grouping: changes in the master channel are propagate to the other channels in the group. 

        Dim CommandString As String
        ' Columns used below: 5 resets to offset, 6 starts or resumes, 7 pauses, 8 steps back, 9
        ' steps forward, 10 stops and 11 toggles loop mode; row 0 is the command row, and row r is
        ' ChannelsPool(r - 1).
        Dim ColIndex, RowIndex As Integer

        ColIndex = e.ColumnIndex
        RowIndex = e.RowIndex
        ' Columns 0 to 4 carry data, with the speed in column 4, so clicks on them are left to the
        ' grid and to the CellValueChanged handler; row -1 is the header.
        If ColIndex < 5 Then Exit Sub
        If RowIndex = -1 Then Exit Sub

        If RowIndex > 0 Then
            ' Pressing button on a single channel
            With CType(ChannelsPool(RowIndex - 1), BelmeRixLink)
                ' Toggling the loop cell only swaps its value between a marker string and null and
                ' then leaves early, so UpdateDynamicStatus is skipped; dgDynamic_CellValueChanged
                ' turns that value into LoopMode.
                If ColIndex = 11 Then

                    CommandString = dgDynamic.Rows(RowIndex).Cells(11).Value

                    If CommandString = vbNullString Then
                        CommandString = "ï"
                    Else
                        CommandString = vbNullString
                    End If
                    dgDynamic.Rows(RowIndex).Cells(11).Value = CommandString

                    Exit Sub

                End If
                ' Group members' indices are zero-based positions in ChannelsPool, which is why
                ' display and timer calls use MemberId + 1.
                If .GroupMaster Then
                    ' Channel is part of a group & it is the master of the group
                    ' Propagate the action to the other channels in the group
                    For Each MemberId As Object In .GroupChannelList
                        With CType(ChannelsPool(CType(MemberId, Integer)), BelmeRixLink)
                            ' Members with no profile loaded are skipped one by one, while the
                            ' rest of the group is still handled.
                            If .ProfileId = 0 Then Continue For
                            If ColIndex = 6 Then
                                ' Start sim
                                If .Dynamic = False Then
                                    .Dynamic = True
                                    ' CurrentChannelChanged is raised only when the channel now
                                    ' being viewed has just been switched from idle to dynamic; a
                                    ' paused channel that resumes does not raise it.
                                    If CurrentChannel = MemberId + 1 Then CurrentChannelChanged = True
                                End If
                                If .Dynamic And .DynamicPause Then
                                    .DynamicPause = False
                                End If
                            End If
                            ' A pause is set only while the channel is running and not already
                            ' paused, so pressing pause twice changes nothing.
                            If ColIndex = 7 Then If .Dynamic And Not .DynamicPause Then .DynamicPause = True
                            If ColIndex = 10 Then
                                If .Dynamic Then
                                    .DynamicPause = False
                                    ' Stopping clears the pause and raises StopRequest, but
                                    ' Dynamic itself is left True here.
                                    .StopRequest = True
                                End If
                            End If
                            ' Position ---
                            If ColIndex = 8 Then
                                If .Dynamic = False Then
                                    ' Stepping moves Time by one speed-scaled curve step, and only
                                    ' while the channel is not dynamic. With CurveTicks = 10,
                                    ' Speed = 3, Time = 20 and Offset = 1, Time becomes -10 and is
                                    ' then clamped up to 10.
                                    .Time -= (CurveTicks * .Speed)
                                    If .Time < .Offset * CurveTicks Then .Time = .Offset * CurveTicks
                                    UpdateTimerDisplay(MemberId + 1)
                                    ' ShowTimeMarker takes the time in profile points (Time /
                                    ' CurveTicks), not in ticks.
                                    If MemberId + 1 = CurrentChannel Then ShowTimeMarker(.Time / CurveTicks)
                                End If
                            End If
                            ' Position +++
                            If ColIndex = 9 Then
                                If .Dynamic = False Then
                                    .Time += (CurveTicks * .Speed)
                                    ' The upper bound is the last point of the profile's E array.
                                    ' With 50 points and CurveTicks = 10 the limit is 490, so Time
                                    ' = 480 plus a step of 30 is clamped to 490.
                                    If .Time > CurveTicks * (ProfilePool(.ProfileId - 1).E.Length - 1) Then .Time = (CurveTicks * (ProfilePool(.ProfileId - 1).E.Length - 1))
                                    UpdateTimerDisplay(MemberId + 1)
                                    If MemberId + 1 = CurrentChannel Then ShowTimeMarker(.Time / CurveTicks)
                                End If
                            End If
                            ' Offset
                            If ColIndex = 5 Then
                                If Not .Dynamic Then
                                    ' Resetting puts an idle channel back at its offset point,
                                    ' expressed in ticks.
                                    .Time = .Offset * CurveTicks
                                    UpdateTimerDisplay(MemberId + 1)
                                    If MemberId + 1 = CurrentChannel Then ShowTimeMarker(.Time / CurveTicks)
                                End If
                            End If
                        End With
                    Next
                Else
                    ' Channel is not part of a group, or it is a member of a group but not the master
                    ' Do the normal actions
                    If .ProfileId = 0 Then Exit Sub
                    If ColIndex = 6 Then
                        ' Start sim
                        If .Dynamic = False Then
                            .Dynamic = True
                            ' Here the row index equals the one-based channel number, so it is
                            ' compared directly with CurrentChannel.
                            If CurrentChannel = e.RowIndex Then CurrentChannelChanged = True
                        End If
                        If .Dynamic And .DynamicPause Then
                            .DynamicPause = False
                        End If
                    End If
                    If ColIndex = 7 Then If .Dynamic And Not .DynamicPause Then .DynamicPause = True
                    If ColIndex = 10 Then
                        If .Dynamic Then
                            .DynamicPause = False
                            .StopRequest = True
                        End If
                    End If
                    ' Position ---
                    If ColIndex = 8 Then
                        If .Dynamic = False Then
                            ' Same step-and-clamp rule as the group branch, but applied to this
                            ' channel alone and refreshed through its own row index.
                            .Time -= (CurveTicks * .Speed)
                            If .Time < .Offset * CurveTicks Then .Time = .Offset * CurveTicks
                            UpdateTimerDisplay(RowIndex)
                            If RowIndex = CurrentChannel Then ShowTimeMarker(.Time / CurveTicks)
                        End If
                    End If
                    ' Position +++
                    If ColIndex = 9 Then
                        If .Dynamic = False Then
                            .Time += (CurveTicks * .Speed)
                            If .Time > CurveTicks * (ProfilePool(.ProfileId - 1).E.Length - 1) Then .Time = (CurveTicks * (ProfilePool(.ProfileId - 1).E.Length - 1))
                            UpdateTimerDisplay(RowIndex)
                            If RowIndex = CurrentChannel Then ShowTimeMarker(.Time / CurveTicks)
                        End If
                    End If
                    ' Offset
                    If ColIndex = 5 Then
                        If Not .Dynamic Then
                            .Time = .Offset * CurveTicks
                            UpdateTimerDisplay(RowIndex)
                            If RowIndex = CurrentChannel Then ShowTimeMarker(.Time / CurveTicks)
                        End If
                    End If
                End If
            End With
        Else
            ' Pressing a button on the command line, for multiple channels
            If ColIndex = 11 Then
                ' The command-row loop cell flips GlobalLoopMode and writes the matching marker or
                ' null into every channel row; each write raises CellValueChanged, which updates
                ' that channel's LoopMode.
                GlobalLoopMode += 1
                If GlobalLoopMode Then
                    CommandString = "ï"
                Else
                    CommandString = vbNullString
                End If
                ' The loop starts at 1 so that row 0, the command row, keeps its own cell.
                For k As Integer = 1 To dgDynamic.Rows.Count - 1 'skip command line
                    dgDynamic.Rows(k).Cells(11).Value = CommandString
                Next
                Exit Sub
            End If
            ' Start-all covers only channels with MaxVoc > 0 that are group masters or ungrouped;
            ' non-master members are reached only through their master's list.
            If ColIndex = 6 Then
                ' BlockStart records whether any channel switched from idle to dynamic, so
                ' CurrentChannelChanged is raised once after the loop rather than once per
                ' channel.
                Dim BlockStart As Boolean = False
                For k As Integer = 0 To ChannelsPool.Count - 1
                    With CType(ChannelsPool(k), BelmeRixLink)
                        If .MaxVoc > 0 And (.GroupMaster Or .GroupStatus = BelmeRixLink.Grouping.GROUP_NONE) Then
                            ' Start sim for group master only
                            If .GroupMaster Then
                                For Each MemberId As Object In .GroupChannelList
                                    With CType(ChannelsPool(CType(MemberId, Integer)), BelmeRixLink)
                                        If .ProfileId > 0 Then
                                            If .Dynamic = False Then
                                                .Dynamic = True
                                                BlockStart = True
                                            End If
                                            If .Dynamic And .DynamicPause Then
                                                .DynamicPause = False
                                            End If
                                        End If
                                    End With
                                Next
                            Else
                                If .ProfileId > 0 Then
                                    If .Dynamic = False Then
                                        .Dynamic = True
                                        BlockStart = True
                                    End If
                                    If .Dynamic And .DynamicPause Then
                                        .DynamicPause = False
                                    End If
                                End If
                            End If
                        End If
                    End With
                Next
                If BlockStart Then CurrentChannelChanged = True
            End If
            ' Stop-all uses the same master-or-ungrouped filter, through AllChannelsStopSim.
            If ColIndex = 10 Then AllChannelsStopSim()
            If ColIndex = 5 Then
                ' Offset
                Dim ChNum As Integer
                ' Offset reset for all idle channels. ChNum turns the zero-based index into the
                ' one-based channel number used by UpdateTimerDisplay, and the marker moves only
                ' for the channel currently shown.
                For k As Integer = 0 To ChannelsPool.Count - 1
                    With CType(ChannelsPool(k), BelmeRixLink)
                        If .MaxVoc > 0 And (.GroupMaster Or .GroupStatus = BelmeRixLink.Grouping.GROUP_NONE) Then
                            If .GroupMaster Then
                                For Each MemberId As Object In .GroupChannelList
                                    With CType(ChannelsPool(CType(MemberId, Integer)), BelmeRixLink)
                                        If .Dynamic = False Then
                                            .Time = .Offset * CurveTicks
                                            ChNum = MemberId + 1
                                            UpdateTimerDisplay(ChNum)
                                            If MemberId = CurrentChannel - 1 Then ShowTimeMarker(.Time / CurveTicks)
                                        End If
                                    End With
                                Next
                            Else
                                If .Dynamic = False Then
                                    .Time = .Offset * CurveTicks
                                    ChNum = k + 1
                                    UpdateTimerDisplay(ChNum)
                                    If k = CurrentChannel - 1 Then ShowTimeMarker(.Time / CurveTicks)
                                End If
                            End If
                        End If
                    End With
                Next
            End If
        End If

        ' For a click on the command row, RowIndex is 0, so every row is redrawn; otherwise only
        ' the clicked row is.
        UpdateDynamicStatus(RowIndex)

    End Sub


    ''' <summary>
    ''' The blocks below run in order and later ones overwrite earlier ones. Running shows pause and
    ''' stop, paused shows start and stop, idle shows offset, start and the two steps, and no
    ''' profile blanks every button. The glyph values are written as given.
    ''' </summary>
    Public Sub UpdateDynamicStatus(ByVal chan As Integer)
        ' Updates the status of the Dynamic data-row
        ' If chan = 0 update the entire data-grid
        ' If chan is between 1 and the number of active channels update just the chan-th channel

        ' This procedure also controls the status of the "speed" cell: it becomes read-only when the channel is dynamic

        Dim i As Integer
        Dim ThisRow As DataGridViewRow

        ' A full refresh skips channels with MaxVoc <= 0 and non-master group members, so their
        ' rows keep their last state. A single-channel refresh applies no such filter.
        If chan = 0 Then
            ' update all rows
            For i = 0 To ChannelsPool.Count - 1
                With CType(ChannelsPool(i), BelmeRixLink)
                    If .MaxVoc > 0 And (.GroupMaster Or .GroupStatus = BelmeRixLink.Grouping.GROUP_NONE) Then
                        ' Row i + 1 belongs to channel i, because row 0 is the command row.
                        ThisRow = dgDynamic.Rows(i + 1)
                        If .Dynamic Then
                            For k As Integer = 0 To 4
                                ThisRow.Cells(k).Style.BackColor = Color.LightGreen
                            Next
                        Else
                            For k As Integer = 0 To 4
                                ThisRow.Cells(k).Style.BackColor = Color.FromKnownColor(KnownColor.Window)
                            Next
                        End If
                        If .Dynamic And Not .DynamicPause Then
                            ThisRow.Cells(5).Value = ""
                            ThisRow.Cells(6).Value = ""
                            ThisRow.Cells(7).Value = ChrW(&HF03B)
                            ThisRow.Cells(8).Value = ""
                            ThisRow.Cells(9).Value = ""
                            ThisRow.Cells(10).Value = ChrW(&HF03C)
                        End If
                        If .DynamicPause Then
                            ThisRow.Cells(5).Value = ""
                            ThisRow.Cells(6).Value = ChrW(&HF034)
                            ThisRow.Cells(7).Value = ""
                            ThisRow.Cells(8).Value = ""
                            ThisRow.Cells(9).Value = ""
                            ThisRow.Cells(10).Value = ChrW(&HF03C)
                        End If
                        If Not .Dynamic Then
                            ThisRow.Cells(5).Value = ChrW(&HF039)
                            ThisRow.Cells(6).Value = ChrW(&HF034)
                            ThisRow.Cells(7).Value = ""
                            ThisRow.Cells(8).Value = ChrW(&HF037)
                            ThisRow.Cells(9).Value = ChrW(&HF038)
                            ThisRow.Cells(10).Value = ""
                        End If
                        ' This check comes last, so a channel without a profile never shows
                        ' buttons, whatever its Dynamic state.
                        If .ProfileId = 0 Then
                            ThisRow.Cells(5).Value = ""
                            ThisRow.Cells(6).Value = ""
                            ThisRow.Cells(7).Value = ""
                            ThisRow.Cells(8).Value = ""
                            ThisRow.Cells(9).Value = ""
                            ThisRow.Cells(10).Value = ""
                        End If
                        ' Speed (column 4) is locked while the channel is dynamic, so it can only
                        ' be edited when idle or stopped.
                        If .Dynamic Then
                            ThisRow.Cells(4).ReadOnly = True
                        Else
                            ThisRow.Cells(4).ReadOnly = False
                        End If

                        ' Clearing ThisRow here has no effect on the grid; the row object itself
                        ' stays in dgDynamic.Rows.
                        ThisRow = Nothing
                    End If
                End With
            Next
        Else
            ' chan is one-based. chan - 1 selects the channel, and chan selects its grid row.
            With CType(ChannelsPool(chan - 1), BelmeRixLink)
                ThisRow = dgDynamic.Rows(chan)
                If .Dynamic Then
                    For k As Integer = 0 To 4
                        ThisRow.Cells(k).Style.BackColor = Color.LightGreen
                    Next
                Else
                    For k As Integer = 0 To 4
                        ThisRow.Cells(k).Style.BackColor = Color.FromKnownColor(KnownColor.Window)
                    Next
                End If
                If .Dynamic And Not .DynamicPause Then
                    ThisRow.Cells(5).Value = ""
                    ThisRow.Cells(6).Value = ""
                    ThisRow.Cells(7).Value = ChrW(&HF03B)
                    ThisRow.Cells(8).Value = ""
                    ThisRow.Cells(9).Value = ""
                    ThisRow.Cells(10).Value = ChrW(&HF03C)
                End If
                If .DynamicPause Then
                    ThisRow.Cells(5).Value = ""
                    ThisRow.Cells(6).Value = ChrW(&HF034)
                    ThisRow.Cells(7).Value = ""
                    ThisRow.Cells(8).Value = ""
                    ThisRow.Cells(9).Value = ""
                    ThisRow.Cells(10).Value = ChrW(&HF03C)
                End If
                If Not .Dynamic Then
                    ThisRow.Cells(5).Value = ChrW(&HF039)
                    ThisRow.Cells(6).Value = ChrW(&HF034)
                    ThisRow.Cells(7).Value = ""
                    ThisRow.Cells(8).Value = ChrW(&HF037)
                    ThisRow.Cells(9).Value = ChrW(&HF038)
                    ThisRow.Cells(10).Value = ""
                End If
                If .ProfileId = 0 Then
                    ThisRow.Cells(5).Value = ""
                    ThisRow.Cells(6).Value = ""
                    ThisRow.Cells(7).Value = ""
                    ThisRow.Cells(8).Value = ""
                    ThisRow.Cells(9).Value = ""
                    ThisRow.Cells(10).Value = ""
                End If
                If .Dynamic Then
                    ThisRow.Cells(4).ReadOnly = True
                Else
                    ThisRow.Cells(4).ReadOnly = False
                End If

                ThisRow = Nothing
            End With

        End If

    End Sub


    ''' <summary>
    ''' Stops by raising StopRequest and clearing DynamicPause on each dynamic channel. Masters pass
    ''' this to their members, ungrouped channels handle themselves, and channels with MaxVoc &lt;=
    ''' 0 are skipped.
    ''' </summary>
    Public Sub AllChannelsStopSim()
        ' Stop all the active sims

        For k As Integer = 0 To ChannelsPool.Count - 1
            With CType(ChannelsPool(k), BelmeRixLink)
                If .MaxVoc > 0 And (.GroupMaster Or .GroupStatus = BelmeRixLink.Grouping.GROUP_NONE) Then
                    If .GroupMaster Then
                        For Each MemberId As Object In .GroupChannelList
                            With CType(ChannelsPool(CType(MemberId, Integer)), BelmeRixLink)
                                If .Dynamic Then
                                    .DynamicPause = False
                                    .StopRequest = True
                                End If
                            End With
                        Next
                    Else
                        If .Dynamic Then
                            .DynamicPause = False
                            .StopRequest = True
                        End If
                    End If
                End If
            End With
        Next

    End Sub

    ''' <summary>
    ''' Shuts down logging and any MPPT measurement, clears curves, profiles and arrays, opens the
    ''' relays, leaves remote mode, and returns every channel's E and T to their reference values
    ''' with all set values at zero.
    ''' </summary>
    Public Sub SystemReset()
        ' Resets the system software:
        Dim myexc As Exception
        If LogActive Then
            LogActive = False
            ' The 200 ms sleep falls between clearing LogActive and closing the stream. If Flush
            ' or Close throws, the error is swallowed and LogFileName keeps its old value.
            Thread.Sleep(200)
            Try
                LogStream.Flush()
                LogStream.Close()
                LogFileName = vbNullString
            Catch myexc
            End Try
            ' The logging form is put back into its idle state, with start enabled and the
            ' selection panels editable again.
            FormDatalogging.btSTART.Enabled = True
            FormDatalogging.btSTOP.Enabled = False
            FormDatalogging.fpLogChannels.Enabled = True
            FormDatalogging.fpParms.Enabled = True
            FormDatalogging.Update()
        End If

        If MpptMeasInProgress Then
            For k As Integer = 0 To ChannelsPool.Count - 1
                ' Every channel's MpptMeasStatus entry is zeroed, not just those of channels that
                ' were being measured.
                MpptMeasStatus(k) = 0
            Next
            MpptMeasInProgress = False
            FormMeasMppRecovery.btABORT.Enabled = False
            FormMeasMppRecovery.btSTART.Enabled = True
            FormMeasMppRecovery.btSTART.Text = "START"
        End If
        RemoveAllCurves()
        RemoveAllProfiles()
        RemoveAllArrays()
        OpenAllRelays()
        ' The form is enabled and remote status is cleared before UpdateStatusLine, so the status
        ' line shows local control.
        Me.Enabled = True
        Me.RemoteStatus = False

        UpdateStatusLine()

        For Each L As BelmeRixLink In ChannelsPool
            With L
                .E = .Eref
                .T = .Tref
                .SetVoltage = 0
                .GroupSetVoltage = 0
                .SetCurrent = 0
                .GroupSetCurrent = 0
                ' ExternalSim is cleared for every channel, so none of them stays marked as
                ' externally driven after the reset.
                .ExternalSim = False
            End With
        Next

        ' Raising CurrentChannelChanged marks the shown channel as changed after all of its values
        ' have been reset.
        CurrentChannelChanged = True

    End Sub

    Public Function UdpBroadcastIp(ByVal IPaddr As String, ByVal Subnet As String) As IPAddress
        ' Compute UDP broadcast address given a device IP and subnet mask
        Dim OptetIp(3) As Byte
        Dim OctetIpMask(3) As Byte
        Dim OctetBroadcast(3) As Byte

        ' Octets are converted from text to Byte, so a non-numeric octet or a value above 255
        ' throws, and more than four octets overflows the arrays.
        Dim IpAddrOctetExtr() As String = IPaddr.Split(".")
        Dim SubnetOctetExtr() As String = Subnet.Split(".")
        For k As Integer = 0 To IpAddrOctetExtr.Length - 1
            OptetIp(k) = IpAddrOctetExtr(k)
            OctetIpMask(k) = SubnetOctetExtr(k)
            OctetBroadcast(k) = OptetIp(k) And OctetIpMask(k)
            ' Not on a Byte inverts only its 8 bits, so Not 255 is 0 and Not 0 is 255.
            OctetBroadcast(k) = OctetBroadcast(k) Or (Not OctetIpMask(k))
        Next

        Return IPAddress.Parse(OctetBroadcast(0) & "." & OctetBroadcast(1) & "." & OctetBroadcast(2) & "." & OctetBroadcast(3))

    End Function

    ''' <summary>
    ''' Fills at most two slots in AdaptersIPaddrs, AdaptersIPmasks and AdaptersNames with IPv4
    ''' addresses of Ethernet adapters that are up, in the order the system lists them. A single
    ''' adapter with two IPv4 addresses can fill both slots.
    ''' </summary>
    Public Sub GetAdaptersInfo()
        ' Get the list of NICs on this machine
        Dim AdaptersList() As Net.NetworkInformation.NetworkInterface = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
        Dim UnicastAddrInfo As Net.NetworkInformation.UnicastIPAddressInformationCollection
        Dim AdaptersFound As Integer

        ' Only two entries are cleared, matching the two slots the search can fill; unused slots
        ' stay empty.
        Array.Clear(AdaptersIPaddrs, 0, 2)
        Array.Clear(AdaptersIPmasks, 0, 2)
        Array.Clear(AdaptersNames, 0, 2)
        AdaptersCount = 0
        Dim LoopExit As Boolean = False
        For k As Integer = 0 To AdaptersList.Length - 1
            If LoopExit Then Exit For
            If AdaptersList(k).NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Ethernet Then
                UnicastAddrInfo = AdaptersList(k).GetIPProperties.UnicastAddresses
                If UnicastAddrInfo.Count > 0 And AdaptersList(k).OperationalStatus = Net.NetworkInformation.OperationalStatus.Up Then
                    For j As Integer = 0 To UnicastAddrInfo.Count - 1
                        If UnicastAddrInfo(j).Address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                            AdaptersIPaddrs(AdaptersFound) = UnicastAddrInfo(j).Address.ToString
                            AdaptersIPmasks(AdaptersFound) = UnicastAddrInfo(j).IPv4Mask.ToString
                            AdaptersNames(AdaptersFound) = AdaptersList(k).Name
                            AdaptersFound += 1
                            ' After the second address the inner Exit For leaves the address loop,
                            ' and LoopExit makes the outer adapter loop stop on its next pass.
                            If AdaptersFound > 1 Then
                                LoopExit = True
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If
        Next
        AdaptersCount = AdaptersFound
        'Compute broadcast IPs
        DiscoverySendEndpoints(0) = Nothing
        DiscoverySendEndpoints(1) = Nothing
        ' An endpoint is built only for a slot that holds an address; an empty slot leaves its
        ' endpoint as Nothing.
        If AdaptersIPaddrs(0) <> vbNullString Then DiscoverySendEndpoints(0) = New IPEndPoint(UdpBroadcastIp(AdaptersIPaddrs(0), AdaptersIPmasks(0)), PvSimDiscoveryPort)
        If AdaptersIPaddrs(1) <> vbNullString Then DiscoverySendEndpoints(1) = New IPEndPoint(UdpBroadcastIp(AdaptersIPaddrs(1), AdaptersIPmasks(1)), PvSimDiscoveryPort)
    End Sub

    ''' <summary>
    ''' Column 4 holds the speed and column 11 the loop marker. A change on a group master is copied
    ''' to every member, and row 0 is ignored.
    ''' </summary>
    Private Sub dgDynamic_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgDynamic.CellValueChanged
        ' CONTROL WHAT HAPPENS WHEN THE USER CHANGES THE SPEED OF A SINGLE CHANNEL (cell 4 in Dynamic)
        If e.ColumnIndex = 4 And e.RowIndex > 0 Then
            With CType(ChannelsPool(e.RowIndex - 1), BelmeRixLink)
                ' Val reads the cell text, and the result is clamped to 1..MaxSpeed. Text such as
                ' "abc" gives 0, which becomes 1.
                Dim NewSpeed As Integer = Val(dgDynamic.Rows(e.RowIndex).Cells(4).Value)
                If NewSpeed > MaxSpeed Then NewSpeed = MaxSpeed
                If NewSpeed < 1 Then NewSpeed = 1
                ' Writing the clamped value back raises this event again (Mono raises it even for
                ' an equal value), so it is written only when it differs.
                If Not NewSpeed.Equals(dgDynamic.Rows(e.RowIndex).Cells(4).Value) Then dgDynamic.Rows(e.RowIndex).Cells(4).Value = NewSpeed
                If .GroupMaster Then
                    For Each MemberId As Object In .GroupChannelList
                        CType(ChannelsPool(CType(MemberId, Integer)), BelmeRixLink).Speed = NewSpeed
                        ' SpeedId is indexed by zero-based channel, the same as ChannelsPool.
                        SpeedId(MemberId) = NewSpeed
                    Next
                Else
                    .Speed = NewSpeed
                    SpeedId(e.RowIndex - 1) = NewSpeed
                End If
            End With
        End If
        If e.ColumnIndex = 11 And e.RowIndex > 0 Then
            With CType(ChannelsPool(e.RowIndex - 1), BelmeRixLink)
                Dim NewLoopState As Boolean
                ' Any non-null value in the loop cell means loop on, which matches the marker
                ' string written by the click handler.
                If dgDynamic.Rows(e.RowIndex).Cells(11).Value = Nothing Then
                    NewLoopState = False
                Else
                    NewLoopState = True
                End If
                If .GroupMaster Then
                    For Each MemberId As Object In .GroupChannelList
                        CType(ChannelsPool(CType(MemberId, Integer)), BelmeRixLink).LoopMode = NewLoopState
                    Next
                Else
                    ' A non-master group member does not take the change, so its LoopMode stays
                    ' whatever its master last set.
                    If .GroupStatus = BelmeRixLink.Grouping.GROUP_NONE Then .LoopMode = NewLoopState
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Builds a local-time stamp as year-month-day-hour-minute-second-millisecond, joined by
    ''' dashes.
    ''' </summary>
    Public Function GetTimeStamp() As String

        Dim Realtime As Date = Now

        ' Fixed widths of 4, 2 and 3 digits keep every stamp the same length, so stamps sort in
        ' time order as plain text.
        Return Realtime.Year.ToString("0000") & "-" & Realtime.Month.ToString("00") & "-" & Realtime.Day.ToString("00") & "-" & Realtime.Hour.ToString("00") & "-" & _
        Realtime.Minute.ToString("00") & "-" & Realtime.Second.ToString("00") & "-" & Realtime.Millisecond.ToString("000")

    End Function

    ''' <summary>
    ''' Copies the data-logging check boxes into LogEnabledChannels and LogEnabledParms by position,
    ''' which relies on InitDataLoggingForm having added them in channel and parameter order.
    ''' </summary>
    Public Sub StoreLogConfig()
        For j As Integer = 0 To ChannelsPool.Count - 1
            ' Control j of fpLogChannels is taken as channel j, so any other control added to that
            ' panel would shift the mapping.
            With CType(FormDatalogging.fpLogChannels.Controls(j), CheckBox)
                LogEnabledChannels(j) = .Checked
            End With
        Next
        For j As Integer = 0 To LogParametersList.Length - 1
            With CType(FormDatalogging.fpParms.Controls(j), CheckBox)
                LogEnabledParms(j) = .Checked
            End With
        Next

    End Sub

    ''' <summary>
    ''' Each call adds a new set of check boxes, so calling it more than once creates duplicates and
    ''' breaks the position mapping used by StoreLogConfig.
    ''' </summary>
    Public Sub InitDataLoggingForm()
        ' Initializes some fields in FormDatalogging
        With FormDatalogging

            ' The smallest rate and the step are both HwCommInterval / StandardIrradiance, so
            ' every allowed rate is a multiple of that value.
            .udRate.Minimum = HwCommInterval / StandardIrradiance
            .udRate.Increment = HwCommInterval / StandardIrradiance
            .udRate.Maximum = DatalogMaxInterval + 0.001
            ' Value is assigned after Minimum and Maximum, because a NumericUpDown rejects a value
            ' outside its current range.
            .udRate.Value = DatalogDefaultInterval

            ' One fixed-size check box per entry in LogParametersList is added to fpParms, in list
            ' order.
            For j As Integer = 0 To LogParametersList.Length - 1
                Dim NewCheckBox As New CheckBox
                NewCheckBox.AutoSize = False
                NewCheckBox.Size = New Size(100, 20)
                NewCheckBox.Text = LogParametersList(j)
                .fpParms.Controls.Add(NewCheckBox)
            Next
            For j As Integer = 0 To ChannelsPool.Count - 1
                With CType(ChannelsPool(j), BelmeRixLink)
                    Dim NewCheckBox As New CheckBox
                    NewCheckBox.AutoSize = False
                    NewCheckBox.Size = New Size(60, 20)
                    ' Labels are one-based ("CH 1" for channel 0), while the control's position in
                    ' the panel stays zero-based.
                    NewCheckBox.Text = "CH " & j + 1
                    FormDatalogging.fpLogChannels.Controls.Add(NewCheckBox)
                End With
            Next
        End With
    End Sub


    ''' <summary>
    ''' Adds one "CH n" check box per channel to the inverter setup form, in channel order. Like the
    ''' logging form, repeated calls add duplicates.
    ''' </summary>
    Public Sub InitInverterSetupForm()
        With FormInverterSetup
            For j As Integer = 0 To ChannelsPool.Count - 1
                With CType(ChannelsPool(j), BelmeRixLink)
                    Dim NewCheckBox As New CheckBox
                    NewCheckBox.AutoSize = False
                    NewCheckBox.Size = New Size(60, 20)
                    NewCheckBox.Text = "CH " & j + 1
                    FormInverterSetup.fpLogChannels.Controls.Add(NewCheckBox)
                End With
            Next
        End With
    End Sub

    Public Sub InitMeasEnergyForm()
        ' Initializes some fields in FormMeasEnergy
        For j As Integer = 0 To ChannelsPool.Count - 1
            ' Each row holds the one-based channel number, that channel's inverter name and its
            ' current energy value.
            FormMeasEnergy.dgEnergy.Rows.Add(New Object() {j + 1, InverterNames(j), EnergykWh(j)})
        Next
        ' Only header alignment is set: column 2 is right-aligned and column 3 is centred.
        FormMeasEnergy.dgEnergy.Columns(2).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        FormMeasEnergy.dgEnergy.Columns(3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
    End Sub

    Public Sub InitShowErrorsForm()
        ' Initializes some fields in FormShowErrors
        For j As Integer = 0 To ChannelsPool.Count - 1
            ' One row per channel, starting with both counters at zero.
            FormShowErrors.dgErrors.Rows.Add(New Object() {j + 1, 0, 0})
        Next
    End Sub

End Class
