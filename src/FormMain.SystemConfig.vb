' Builds the channel pool at startup and fills the tiles and grids that show it. LoadSystemConfig
' reads the serial number and the tab-separated channel list, creates one link object per line
' (simulated, or chosen by firmware code), rebinds real channels to addresses found by UDP
' discovery, reads calibration, and adds one tile per channel to ChannelsPanel. LoadSystemSettings
' must run after it, since it matches settings lines to ChannelsPool by position and clamps
' against limits set there, then writes gains, limits and modes to each channel and to
' FormSettings.dgSettings. InitDynamicSimDataGrid sizes dgDynamic from the same pool.
Option Explicit On

Imports System.Net
Imports System.Net.Sockets
Imports System.IO
Imports System.Threading

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    '        Default Gain Values


#Region "Application Loading Routines"

    ''' <summary>
    ''' Returns 0 on success, 2 when the config file cannot be opened, 5 when any line fails to
    ''' parse or build a channel (the pool is then emptied), and 6 as soon as a live channel's
    ''' firmware is rejected by InvalidFirmwareRevision, before any tile is added; a missing serial
    ''' file is ignored.
    ''' </summary>
    Public Function LoadSystemConfig() As Integer

        Dim TextLine As String = Nothing
        Dim SLine() As String
        Dim LsDev As BelmeRixLink
        Dim ChConfFile As StreamReader = Nothing
        Dim CreateChannel As Object
        Dim i As Integer
        Dim UdpClient As UdpClient
        Dim byteList = New Byte(0) {}
        Dim IpAddr As String = Nothing
        Dim MacAddr As String = Nothing
        Dim TileCntrl As TileControlZero
        Dim LastCounted As Integer
        Dim TileObject As Object

        ' Get System S/N 
        Try
            ChConfFile = File.OpenText(DefaultConfigDir & DefaultSerial)
            TextLine = ChConfFile.ReadLine()
        Catch ex As Exception
        End Try
        ' Set only when the serial file opened, so a missing file keeps the earlier
        ' SystemSerialNumber; only its first line is used.
        If Not ChConfFile Is Nothing Then
            ChConfFile.Close()
            SystemSerialNumber = TextLine
        End If

        ' Load and Open Config Data File
        Try
            ChConfFile = File.OpenText(DefaultConfigDir & DefaultConfig)
        Catch ex As Exception
            Return 2
        End Try

        ' Parse Config Data File to Populate Channels Pool
        Try
            ' Each line is tab-separated: field 1 is the IP address, 2 the MAC, 3 the firmware
            ' version; simulation also reads 4 as serial number, 5 as MaxVoc and 6 as MaxIsc.
            ' Field 0 is not read here.
            Do While Not ChConfFile.EndOfStream
                TextLine = ChConfFile.ReadLine()
                SLine = Split(TextLine, vbTab)

                ' Simulation Mode is Active
                If SimulationMode Then
                    CreateChannel = New BelmeRixLinkSim
                    CreateChannel.SimTraffic = SimulationTraffic
                    CreateChannel.TimerTicks = CurveTicks
                    CreateChannel.FirmwareVersion = SLine(3)
                    CreateChannel.SerialNumber = SLine(4)
                    CreateChannel.MaxVoc = SLine(5)
                    CreateChannel.GroupMaxVoc = CreateChannel.MaxVoc
                    CreateChannel.MaxIsc = SLine(6)
                    CreateChannel.GroupMaxIsc = CreateChannel.MaxIsc
                    ' Power is MaxVoc times MaxIsc over 1000, e.g. 80 × 15 / 1000 = 1.2; the HPW
                    ' cases below overwrite it with fixed values.
                    CreateChannel.MaxPower = CreateChannel.MaxVoc * CreateChannel.MaxIsc / 1000
                    CreateChannel.GroupMaxPower = CreateChannel.MaxPower
                    ' DCS
                    If SLine(5) = "80" And SLine(6) = "15.00" Then
                        CreateChannel.Model = BelmeRixLink.Models.DCS
                        CreateChannel.MaxOvp = 100
                        CreateChannel.GroupMaxOvp = CreateChannel.MaxOvp
                    ElseIf SLine(5) = "1600" And SLine(6) = "1250.00" Then
                        CreateChannel.Model = BelmeRixLink.Models.HPW
                        CreateChannel.MaxPower = 850
                        CreateChannel.GroupMaxPower = 850
                        CreateChannel.MaxOvp = 1760
                        CreateChannel.GroupMaxOvp = 1760
                        CreateChannel.MaxOip = 1375
                        CreateChannel.GroupMaxOip = 1375
                    ElseIf SLine(5) = "1000" And SLine(6) = "1800.00" Then
                        CreateChannel.Model = BelmeRixLink.Models.HPW
                        CreateChannel.MaxPower = 750
                        CreateChannel.GroupMaxPower = 750
                        CreateChannel.MaxOvp = 1100
                        CreateChannel.GroupMaxOvp = 1100
                        CreateChannel.MaxOip = 1980
                        CreateChannel.GroupMaxOip = 1980

                    Else
                        ' Any other pair is treated as ETS with MaxOvp at 110% of MaxVoc, e.g. 500
                        ' gives 550; MaxOip is not set in this branch.
                        CreateChannel.Model = BelmeRixLink.Models.ETS
                        CreateChannel.MaxOvp = CreateChannel.MaxVoc * 1.1
                        CreateChannel.GroupMaxOvp = CreateChannel.MaxOvp
                    End If
                Else

                    ' The function Mid returns a substring from a string argument.
                    ' string is required. String expression from which the substring is returned.
                    If Mid(SLine(3), 9, 4) = "M003" Then
                        ' Characters 9 to 12 of field 3 pick the driver class; an unlisted code,
                        ' or a field too short to hold those characters, gets the plain
                        ' BelmeRixLink.
                        CreateChannel = New BelmeRixLinkETS
                    ElseIf Mid(SLine(3), 9, 4) = "M007" Then
                        CreateChannel = New BelmeRixLinkETS
                    ElseIf Mid(SLine(3), 9, 4) = "M004" Then
                        CreateChannel = New BelmeRixLinkETS_LIN
                    ElseIf Mid(SLine(3), 9, 4) = "M005" Then
                        CreateChannel = New BelmeRixLinkETS_HPW
                    ElseIf Mid(SLine(3), 9, 4) = "M006" Then
                        CreateChannel = New BelmeRixLinkETS_HPW
                    Else
                        CreateChannel = New BelmeRixLink
                    End If

                End If

                ' Save  Object for Connected Channels 
                CreateChannel.Points = POINTS
                ' Endpoints start at the configured address and may be replaced by discovery
                ' below; the receive endpoint carries port 0.
                CreateChannel.send_ep = New IPEndPoint(IPAddress.Parse(SLine(1)), PvSimUdpDataPort)
                CreateChannel.recv_ep = New IPEndPoint(IPAddress.Parse(SLine(1)), 0)
                CreateChannel.MACaddress = SLine(2)
                ' Pool order is file order, which fixes each channel's number (index + 1) and the
                ' settings line it takes later.
                ChannelsPool.Add(CreateChannel)
            Loop
        Catch
            ' Any exception, such as a simulation line with fewer than seven fields, a non-numeric
            ' limit or an unparsable IP, empties the whole pool so no partial list remains.
            ChConfFile.Close()
            ChannelsPool.Clear()
            Return 5
        End Try
        ChConfFile.Close()

        ' Discovery and the firmware check run only for real hardware; simulated channels keep
        ' their configured endpoints and limits.
        If Not SimulationMode Then
            If AdaptersCount > 0 Then
                UdpClient = New UdpClient
                UdpClient.Client.ReceiveTimeout = 100
                UdpClient.EnableBroadcast = True
                UdpClient.DontFragment = True
                For i = 0 To 1
                    If AdaptersIPaddrs(i) <> Nothing And AdaptersIPaddrs(i) <> "1.1.1.1" Then
                        UdpClient.Send(DiscoveryCommand1, DiscoveryCommand1.Length, DiscoverySendEndpoints(i))
                        Thread.Sleep(2000)
                    End If
                Next
                ' Wait to receive answer from Device
                Do While UdpClient.Available <> 0
                    byteList = New Byte(0) {}
                    Try
                        ' Receive fills DiscoveryListEndpoint with the sender; the 100 ms timeout
                        ' or any socket error ends the loop.
                        byteList = UdpClient.Receive(DiscoveryListEndpoint)
                    Catch ex As Exception
                        Exit Do
                    End Try
                    ' A reply under 10 bytes cannot hold the 4-byte IP and 6-byte MAC, so it is
                    ' skipped.
                    If byteList Is Nothing OrElse byteList.Length < 10 Then
                        Continue Do
                    End If
                    TextLine = Nothing

                    For i = 0 To 3
                        TextLine = TextLine & CStr(Val(byteList(i)))
                        If i < 3 Then TextLine = TextLine & "."
                        IpAddr = TextLine
                    Next ' Blank the Channel Text
                    TextLine = Nothing

                    ' Bytes 4–9 become upper-case hex pairs joined by dashes, e.g. 0 and 26 give
                    ' "00-1A"; the match below is an exact string compare, so the config MAC must
                    ' use this same form.
                    For i = 0 To 5
                        TextLine = TextLine & Hex(byteList(i + 4)).PadLeft(2, "0"c)
                        If i < 5 Then
                            TextLine = TextLine & "-"
                        End If
                        MacAddr = TextLine
                    Next ' Bind Response IP/MAC to Channel Object

                    ' Every pool entry with that MAC takes the replying IP, overriding the
                    ' configured one; replies matching no entry are dropped.
                    For Each LsDev In ChannelsPool
                        If MacAddr = LsDev.MACaddress Then
                            LsDev.send_ep = New IPEndPoint(IPAddress.Parse(IpAddr), PvSimUdpDataPort)
                            LsDev.recv_ep = New IPEndPoint(IPAddress.Parse(IpAddr), 0)
                        End If
                    Next
                Loop
            End If

            ' Channels whose MaxVoc is 0 after reading calibration are not version-checked.
            For i = 0 To ChannelsPool.Count - 1
                LsDev = ChannelsPool.Item(i)
                ' Read Calibration Constants from the device, PID GAINS, ADC CAL, DAC CAL 
                LsDev.ReadCalConstants(1, False)
                ' Check if the reported Firmware Version has been tested with this version of software 
                If LsDev.MaxVoc > 0 Then
                    If InvalidFirmwareRevision(LsDev.FirmwareVersion) Then
                        Return 6
                    End If
                End If
            Next
        End If

        ' Add Blank Tiles 
        TileCntrl = New TileControlZero
        ChannelsPanel.Controls.Add(TileCntrl)
        ' LastCounted counts leading channels with MaxVoc 0, so the first live channel is
        ' selected: with channels 0 and 1 at zero and 2 live, LastCounted reaches 2 when i is 2.
        LastCounted = 0

        ' Add Channel Tiles Controls to UI 
        For i = 0 To ChannelsPool.Count - 1
            LsDev = CType(ChannelsPool(i), BelmeRixLink)
            ' Calibration is read again here for every channel, in simulation mode too, before
            ' Model and limits are used.
            LsDev.ReadCalConstants(1, False)
            ' Model 4 gets the HPW tile; every other model gets the LPW tile.
            If LsDev.Model = 4 Then
                TileObject = New TileControl_HPW
            Else
                TileObject = New TileControl_LPW
            End If
            TileObject.ChannelNumber = i + 1
            ' Channels with MaxVoc 0 leave lbFLT untouched; others show it unless Model is 0, and
            ' Models 2 and 3 also set its text.
            If LsDev.MaxVoc = 0 Then
                LastCounted = LastCounted + 1
            Else
                If LsDev.model = 0 Then
                    TileObject.lbFLT.Visible = False
                Else
                    TileObject.lbflt.visible = True
                End If

                If LsDev.Model = 2 Or LsDev.Model = 3 Then TileObject.lbFLT.Text = "FLT"

            End If

            If i = LastCounted Then
                TileObject.TileSelected = True
                CurrentChannel = i + 1
                ' No index reaches this value, so at most one tile is selected; if every channel
                ' has MaxVoc 0, none is.
                LastCounted = 100000
                WriteChannelInfoOnGui(i)
                RtChartET.Refresh()
            End If

            ' Live channels get OVP/OCP at half their maxima, e.g. MaxOvp 1760 gives 880, with a
            ' 100 ms pause between BeginRefreshAll and EndRefreshAll.
            If LsDev.MaxVoc > 0 Then
                ' Write Active Values OVP/OCP to Devices
                LsDev.SetOvervoltage = LsDev.MaxOvp / 2
                LsDev.SetOvercurrent = LsDev.MaxOip / 2
                LsDev.BeginRefreshAll(1)
                Thread.Sleep(100)
                LsDev.EndRefreshAll(1)
            End If

            ' Fix hardware problem for ETS models with Local Voltage Control disabled and Maximum Voltage 
            ' higher than 600V
            If ((LsDev.MaxVoc > 601) And ((LsDev.DipSwitch And &H2) <> 0)) Then
                ' Applies only above 601 V with DipSwitch bit &H2 set; it runs after the
                ' protection write above, so that write used the earlier MaxOvp, while the formats
                ' below and LoadSystemSettings see 600 and 660.
                LsDev.MaxVoc = 600
                LsDev.GroupMaxVoc = 600
                LsDev.MaxOvp = 660
                LsDev.GroupMaxOvp = 660
            End If

            If LsDev.Status = 0 Then
                TileObject.CommStatusOk = True
            Else
                TileObject.CommStatusOk = False
            End If

            ' Set the Number of Decimals to Show in the list of channels
            ' Set the Format for MaxVoc and SetOvervoltage
            If LsDev.MaxVoc > 99 Then
                ' More than 99 V shows two decimals, otherwise three: 1000 gives N2, 80 gives N3;
                ' amps follow the same rule.
                TileObject.VoltsFormat = "N2"
            Else
                TileObject.VoltsFormat = "N3"
            End If

            ' Set the Format for MaxIsc and SetOvercurrent
            If LsDev.MaxIsc > 99 Then
                TileObject.AmpsFormat = "N2"
            Else
                TileObject.AmpsFormat = "N3"
            End If

            ' Set the Format for MaxPower
            If (LsDev.MaxVoc * LsDev.MaxIsc) > 99999 Then
                ' The watts test uses MaxVoc × MaxIsc without the /1000: 1600 × 1250 = 2,000,000
                ' gives N0, 80 × 15 = 1200 gives N2.
                TileObject.WattsFormat = "N0"
            Else
                TileObject.WattsFormat = "N2"
            End If
            ' UpdateTile runs once all formats and flags are set; tiles follow the blank tile in
            ' pool order.
            TileObject.UpdateTile()
            ChannelsPanel.Controls.Add(TileObject)
        Next i

        Return 0
    End Function

    ''' <summary>
    ''' Returns 0 when every settings line was applied, or 2 when the file is missing, a line has
    ''' under 15 fields, or any line fails, in which case every channel gets defaults. A file with
    ''' fewer lines than channels still returns 0 and leaves the remaining channels without rows.
    ''' </summary>
    Public Function LoadSystemSettings() As Integer

        Dim LsDev As BelmeRixLink
        Dim SettingsFile As StreamReader = Nothing
        Dim SLine() As String
        Dim LoadFile As Boolean
        Dim i As Integer
        Dim Combo As DataGridViewComboBoxCell
        Dim p_Ovp As Double
        Dim p_Ocp As Double

        ' Open Settings File
        LoadFile = True
        i = 0
        Try
            SettingsFile = File.OpenText(DefaultConfigDir & DefaultSettings)
        Catch ex As Exception
            LoadFile = False
        End Try

        ' Parse Settings File 
        If LoadFile Then
            Try
                Do While Not SettingsFile.EndOfStream
                    SLine = Split(SettingsFile.ReadLine(), vbTab)
                    ' A short line abandons the file; it is closed here because the final branch
                    ' closes it only when LoadFile is True.
                    If SLine.Count < 15 Then
                        LoadFile = False
                        SettingsFile.Close()
                        Exit Do
                    End If
                    ' Line i belongs to channel i; a line beyond the end of the pool throws into
                    ' the Catch.
                    LsDev = ChannelsPool(i)
                    ' OVP from field 7 is clamped to MaxOvp, e.g. 700 with MaxOvp 660 gives 660;
                    ' OCP from field 8 is used as written. Non-numeric text throws on the implicit
                    ' conversion.
                    p_Ovp = SLine(7)
                    If p_Ovp > LsDev.MaxOvp Then
                        p_Ovp = LsDev.MaxOvp
                    End If

                    p_Ocp = SLine(8)

                    ' Columns: index, Avg text, six gains, MaxVoc, MaxIsc, OVP, MaxOvp, OCP,
                    ' MaxOip, three flags, energy, slew text, minimum-current percent; rows are
                    ' appended to what the grid already holds.
                    FormSettings.dgSettings.Rows.Add(i + 1, SLine(0), Val(SLine(1)), Val(SLine(2)), Val(SLine(3)), Val(SLine(4)), Val(SLine(5)), Val(SLine(6)), LsDev.MaxVoc, LsDev.MaxIsc, p_Ovp, LsDev.MaxOvp, p_Ocp, LsDev.MaxOip, CBool(SLine(9)), CBool(SLine(10)), CBool(SLine(11)), Val(SLine(12)), SLine(13), Val(SLine(14)))
                    ' Set Channel Configuration
                    ' Set Avg Index
                    LsDev.AvgFilter = Array.IndexOf(AvgValuesSG, SLine(0))
                    ' Set Gains
                    LsDev.PID_P = Val(SLine(1)) * 32768
                    ' Gains are stored scaled by 32768, so a file gain of 0.25 becomes 8192.
                    ' Array.IndexOf above gives -1 when the Avg text is not in AvgValuesSG.
                    LsDev.PID_I = Val(SLine(2)) * 32768
                    LsDev.PID_D = Val(SLine(3)) * 32768
                    LsDev.PID_VP = Val(SLine(4)) * 32768
                    LsDev.PID_VI = Val(SLine(5)) * 32768
                    LsDev.PID_VD = Val(SLine(6)) * 32768

                    ' Set OVP/OCP Safety Limits to 110%, 50% of Maximum Voc & Isc if not exceeded Maximum Operating Power
                    ' Set Operating Mode Power/Voltage
                    LsDev.SetOvervoltage = p_Ovp
                    ' Fields 9–11 are assigned as text and converted to Boolean, so text other
                    ' than True/False or a number throws into the Catch.
                    LsDev.SetOvercurrent = p_Ocp

                    ' Set Default Power/Voltage Mode
                    LsDev.PSmode = SLine(9)

                    ' Set Disable Negative Slope Detection mode
                    LsDev.DisSlope = SLine(10)

                    ' Set Default I/L Enable Mode
                    LsDev.ILenable = SLine(11)

                    ' Set Default I/L Incidence Energy 8Wh/m2
                    LsDev.ILenergy = Val(SLine(12))

                    ' Set Slew Filter Factor
                    LsDev.SlewRate = Array.IndexOf(AvgValuesSlew, SLine(13))

                    ' Set Percentage Of Max Current For Module Bypass
                    LsDev.MIN_I = Val(SLine(14)) / 100

                    ' Populate Averaging Filter combo menu to allow updates
                    Combo = FormSettings.dgSettings.Rows(i).Cells("Avg")
                    ' MIN_I above takes field 14 as a percent, e.g. 25 gives 0.25. Model 1 lists
                    ' AvgValuesDCS in the Avg combo; every other model lists AvgValuesSG.
                    If LsDev.Model <> 1 Then
                        Combo.MaxDropDownItems = AvgValuesSG.Length
                        Combo.Items.AddRange(AvgValuesSG)
                    Else
                        Combo.MaxDropDownItems = AvgValuesSG.Length
                        Combo.Items.AddRange(AvgValuesDCS)
                    End If

                    ' Populate Slew Filter combo menu to allow updates
                    Combo = FormSettings.dgSettings.Rows(i).Cells("SlewRate")
                    Combo.MaxDropDownItems = AvgValuesSlew.Length
                    Combo.Items.AddRange(AvgValuesSlew)
                    ' The row index advances only after a complete line, keeping grid rows and
                    ' channels aligned.
                    i = i + 1
                Loop
            Catch
                ' Any failure closes the file and leads to the defaults path.
                SettingsFile.Close()
                LoadFile = False
            End Try

        End If

        If LoadFile Then
            SettingsFile.Close()
            Return 0
        Else
            ' Rows added before a short or extra line was met give way to the default rows.
            FormSettings.dgSettings.Rows.Clear()
            For i = 0 To ChannelsPool.Count - 1
                LsDev = ChannelsPool(i)

                ' Defaults put OVP/OCP at half the maxima, e.g. MaxOip 1980 gives 990.
                LsDev.SetOvervoltage = (0.5 * LsDev.MaxOvp)
                LsDev.SetOvercurrent = (0.5 * LsDev.MaxOip)
                LsDev.AvgFilter = DefaultAvg


                ' Models 0 and 1 index the default tables by Model and set only P/I/D; their row
                ' passes 18 values, leaving the slew and minimum-current cells empty.
                If LsDev.Model < 2 Then
                    LsDev.PID_P = DefaultPgain(LsDev.Model) * 32768
                    LsDev.PID_I = DefaultIgain(LsDev.Model) * 32768
                    LsDev.PID_D = DefaultDgain(LsDev.Model) * 32768
                    FormSettings.dgSettings.Rows.Add(i + 1, AvgValuesSG(DefaultAvg), DefaultPgain(LsDev.Model), DefaultIgain(LsDev.Model), DefaultDgain(LsDev.Model), 0, 0, 0, LsDev.MaxVoc, LsDev.MaxIsc, LsDev.SetOvervoltage, LsDev.MaxOvp, LsDev.SetOvercurrent, LsDev.MaxOip, 0, 0, 0, 0)
                Else
                    ' Higher models index the 3G tables by ModelVariant and also set the
                    ' voltage-loop gains and MIN_I.
                    LsDev.PID_P = DefaultPgain3G(LsDev.ModelVariant) * 32768
                    LsDev.PID_I = DefaultIgain3G(LsDev.ModelVariant) * 32768
                    LsDev.PID_D = DefaultDgain3G(LsDev.ModelVariant) * 32768
                    LsDev.PID_VP = DefaultVPgain3G(LsDev.ModelVariant) * 32768
                    LsDev.PID_VI = DefaultVIgain3G(LsDev.ModelVariant) * 32768
                    LsDev.PID_VD = DefaultVDgain3G(LsDev.ModelVariant) * 32768
                    LsDev.MIN_I = DefaultMinI
                    ' DefaultSlew is shared, so a Model 2 channel sets it to 0 for itself and for
                    ' every later channel in this loop.
                    If LsDev.Model = 2 Then DefaultSlew = 0
                    FormSettings.dgSettings.Rows.Add(i + 1, AvgValuesSG(DefaultAvg), DefaultPgain3G(LsDev.ModelVariant), _
                    DefaultIgain3G(LsDev.ModelVariant), DefaultDgain3G(LsDev.ModelVariant), DefaultVPgain3G(LsDev.ModelVariant), _
                    DefaultVIgain3G(LsDev.ModelVariant), DefaultVDgain3G(LsDev.ModelVariant), LsDev.MaxVoc, LsDev.MaxIsc, _
                    LsDev.SetOvervoltage, LsDev.MaxOvp, LsDev.SetOvercurrent, LsDev.MaxOip, 0, 0, 0, 0, AvgValuesSlew(DefaultSlew), (LsDev.MIN_I * 100))

                End If

                ' Set Default Power/Voltage Mode
                LsDev.PSmode = False
                ' Set Disable Negative Slope Detection mode
                LsDev.DisSlope = False
                ' Set Default I/L Enable Mode
                LsDev.ILenable = False
                ' Set Default I/L Incidence Energy 8Wh/m2
                LsDev.ILenergy = 0

                ' Populate Averaging Filter combo menu to allow updates
                Combo = FormSettings.dgSettings.Rows(i).Cells("Avg")
                If LsDev.Model <> 1 Then
                    Combo.MaxDropDownItems = AvgValuesSG.Length
                    Combo.Items.AddRange(AvgValuesSG)
                Else
                    Combo.MaxDropDownItems = AvgValuesDCS.Length
                    Combo.Items.AddRange(AvgValuesDCS)
                End If

                ' Populate Slew Filter combo menu to allow updates
                Combo = FormSettings.dgSettings.Rows(i).Cells("SlewRate")
                Combo.MaxDropDownItems = AvgValuesSlew.Length
                Combo.Items.AddRange(AvgValuesSlew)

            Next
            ' 2 tells the caller that defaults were applied.
            Return 2
        End If
    End Function

#End Region

    ''' <summary>
    ''' Builds dgDynamic with a leading "ALL" row and one row per channel, then styles row 0 and the
    ''' symbol column headers.
    ''' </summary>
    Public Sub InitDynamicSimDataGrid()
        Dim numChannels As Integer
        Dim row As Integer

        numChannels = ChannelsPool.Count
        ' The bound is inclusive: row 0 is the ALL row and rows 1 to n match channels 1 to n, so 3
        ' channels give 4 rows.
        For row = 0 To numChannels
            If row = 0 Then
                Me.dgDynamic.Rows.Add("ALL")
                ' Cell 4 is read-only only on the ALL row; channel rows start with Nothing, 0, 0
                ' and 1 in cells 1–4.
                Me.dgDynamic.Rows.Item(row).Cells(4).ReadOnly = True
                Me.dgDynamic.Rows.Item(row).Cells(0).Style.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
                Me.dgDynamic.Rows.Item(row).Cells(0).Style.ForeColor = Color.Blue
            Else
                Me.dgDynamic.Rows.Add(row.ToString(), Nothing, 0, 0, 1)
            End If
        Next
        ' Grays the first 12 cells of row 0, which needs the grid to have at least 12 columns.
        For x = 0 To 11
            Me.dgDynamic.Rows.Item(0).Cells(x).Style.BackColor = Color.LightGray
        Next
        ' Columns 5–10 use Webdings and 11 Wingdings, so the private-use characters set below draw
        ' as symbols from those fonts.
        For x = 5 To 10
            Me.dgDynamic.Columns(x).HeaderCell.Style.Font = New Font("Webdings", 10)
        Next

        Me.dgDynamic.Columns(11).HeaderCell.Style.Font = New Font("Wingdings", 12)

        Me.dgDynamic.Columns(5).HeaderCell.Value = ChrW(&HF039)
        Me.dgDynamic.Columns(6).HeaderCell.Value = ChrW(&HF034)
        Me.dgDynamic.Columns(7).HeaderCell.Value = ChrW(&HF03B)
        Me.dgDynamic.Columns(8).HeaderCell.Value = ChrW(&HF037)
        Me.dgDynamic.Columns(9).HeaderCell.Value = ChrW(&HF038)
        Me.dgDynamic.Columns(10).HeaderCell.Value = ChrW(&HF03C)
        Me.dgDynamic.Columns(11).HeaderCell.Value = "ï"

        ' The ALL row repeats the header symbols of columns 5, 6, 10 and 11 and leaves 7–9 blank.
        Me.dgDynamic.Rows.Item(0).Cells(5).Value = ChrW(&HF039)
        Me.dgDynamic.Rows.Item(0).Cells(6).Value = ChrW(&HF034)
        Me.dgDynamic.Rows.Item(0).Cells(7).Value = ""
        Me.dgDynamic.Rows.Item(0).Cells(8).Value = ""
        Me.dgDynamic.Rows.Item(0).Cells(9).Value = ""
        Me.dgDynamic.Rows.Item(0).Cells(10).Value = ChrW(&HF03C)
        Me.dgDynamic.Rows.Item(0).Cells(11).Value = "ï"

    End Sub
End Class
