' Discovers hardware channels through up to two local network adapters and rebuilds the stored
' system configuration from them. Load fills the grid from the existing tab-separated
' configuration file. START clears it and starts a timer; each tick broadcasts a discovery
' command, reads one UDP reply, and adds any new IP address as a channel after reading its
' calibration data through a BelmeRixLink. Grid rows and the four ArrayLists are appended
' together, so a row's index also indexes that channel's model, variant and limits. FINISH stops
' the timer, asks for confirmation, rewrites the configuration and settings files, then closes the
' application.
Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
Imports System.IO

Public Class FormSystemConfig

    ''' <summary>
    ''' Every tick uses this socket to send discovery commands and receive replies; it is created in
    ''' Load and closed when the form closes.
    ''' </summary>
    Private ts As UdpClient

    ''' <summary>
    ''' Last datagram received: bytes 0-3 hold the replying unit's IP address and bytes 4-9 its MAC
    ''' address.
    ''' </summary>
    Private rec As Byte()
    Private IPaddr As String
    Private MACaddr As String
    Private FirmwRev As String
    Private SerNum As String
    ''' <summary>
    ''' Number given to the next discovered channel; START and FINISH reset it to 1, and each new
    ''' row increments it.
    ''' </summary>
    Private ChannelNumber As Integer = 1

    Private DefColor As Color = Control.DefaultForeColor
    ''' <summary>
    ''' The START button's fore color doubles as the acquiring flag that btSTART_Click checks.
    ''' </summary>
    Private AcqColor As Color = Color.OrangeRed

    ''' <summary>
    ''' One link object serves every discovered unit: its endpoints are repointed at each new IP
    ''' address before its calibration constants are read.
    ''' </summary>
    Private tsl As New BelmeRixLink

    ''' <summary>
    ''' These four lists run parallel to the grid rows, one entry per channel added by a tick, and
    ''' btFINISH_Click reads them by row index.
    ''' </summary>
    Private MaxOvp As New ArrayList
    Private MaxOip As New ArrayList
    Private mv As New ArrayList
    Private model As New ArrayList

    Private Sub FormSystemConfig_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ts = ts
    End Sub

    Private Sub FormSystemConfig_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        QueryTimer.Stop()
        ts.Close()
    End Sub

    Private Sub FormSystemConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ts = New UdpClient()
        ' Receive waits at most 100 ms per tick and then throws, which the tick treats as no
        ' reply.
        ts.Client.ReceiveTimeout = 100
        ts.EnableBroadcast = True
        ts.DontFragment = True

        btSTART.Text = "START"
        btSTART.ForeColor = DefColor
        If FormMain.SimulationMode Then
            btSTART.Enabled = False
        End If

        With FormMain
            .GetAdaptersInfo()
            If .AdaptersCount > 0 Then       'first adapter
                cbEth1.Checked = True
                cbEth1.Text = .AdaptersNames(0) & " , IP address=" & .AdaptersIPaddrs(0) & " , Subnet mask=" & .AdaptersIPmasks(0)
            Else
                cbEth1.Text = "There are no active local area connections on this computer."
                cbEth1.Checked = False
                cbEth1.Enabled = False
            End If
            ' Checked boxes decide where each tick sends: cbEth1 to DiscoverySendEndpoints(0) and
            ' cbEth2 to DiscoverySendEndpoints(1).
            If .AdaptersCount > 1 Then       'second adapter
                cbEth2.Visible = True
                cbEth2.Checked = True
                cbEth2.Text = .AdaptersNames(1) & " , IP address=" & .AdaptersIPaddrs(1) & " , Subnet mask=" & .AdaptersIPmasks(1)
            Else
                cbEth2.Visible = False
                cbEth2.Checked = False
            End If
        End With

        dgSysConfig.Rows.Clear()

        Dim ConFile As StreamReader
        ' A missing or unreadable configuration file leaves the grid empty and shows no message.
        Try
            ConFile = File.OpenText(FormMain.DefaultConfigDir & FormMain.DefaultConfig)
        Catch ex As Exception
            Exit Sub
        End Try

        Dim ConStr() As String
        Try
            Do Until (ConFile.EndOfStream())
                ' Each line holds channel, IP, MAC, firmware and serial number separated by tabs.
                ' A line with fewer than five fields throws on indexing, which is reported as a
                ' corrupted file and empties the grid; extra fields are ignored.
                ConStr = Split(ConFile.ReadLine(), Chr(9))
                dgSysConfig.Rows.Add(ConStr(0), ConStr(1), ConStr(2), ConStr(3), ConStr(4))
            Loop
        Catch ex As Exception
            Dim silent_end As Integer = MsgBox("Corrupted system configuration file.", MsgBoxStyle.Critical, "Retrieve system configuration table")
            dgSysConfig.Rows.Clear()
            ConFile.Close()
            Exit Sub
        End Try

        ConFile.Close()

    End Sub

    Private Sub QueryTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueryTimer.Tick

        Dim IpStep, MacStep As Integer
        Dim IPstring, MACstring As String

        IPstring = Nothing

        ' Switching the text between ACQUIRING and empty on each tick makes the button blink while
        ' discovery runs.
        If btSTART.Text = "ACQUIRING" Then
            btSTART.Text = ""
        Else
            btSTART.Text = "ACQUIRING"
        End If

        ' re-send the discovery command
        With FormMain
            If cbEth1.Checked = True Then
                ts.Send(.DiscoveryCommand2, .DiscoveryCommand2.Length, .DiscoverySendEndpoints(0))
            End If
            If cbEth2.Checked = True Then
                ts.Send(.DiscoveryCommand2, .DiscoveryCommand2.Length, .DiscoverySendEndpoints(1))
            End If
        End With
        ' wait for the replies
        Try
            ' Only one datagram is read per tick; any further replies stay in the socket buffer
            ' for later ticks.
            rec = ts.Receive(FormMain.DiscoveryListEndpoint)
        Catch repl As Exception
            IPaddr = Nothing
            MACaddr = Nothing
            Exit Sub
        End Try

        ' compute the IP Address and make it into a string
        IpStep = 0
        IPstring = Nothing
        Do
            IPstring &= Val(rec(IpStep))
            If IpStep < 3 Then
                IPstring &= "."
            End If
            IPaddr = IPstring
            IpStep += 1
        Loop Until IpStep > 3


        ' compute the MAC Address and make it into a string
        MacStep = 0
        MACstring = Nothing
        Do
            ' Bytes 4-9 become two-digit uppercase hex pairs joined by dashes; PadLeft turns a
            ' byte such as 0x5 into 05, so 0x00,0x1B,0x05,... gives 00-1B-05-...
            MACstring &= Hex(rec(MacStep + 4)).PadLeft(2, "0"c)
            If MacStep < 5 Then
                MACstring &= "-"
            End If
            MACaddr = MACstring
            MacStep += 1
        Loop Until MacStep > 5

        If IPaddr = Nothing Then
            Exit Sub     ' discovery command reply not found
        End If

        ' check if the channel is already in the configuration
        For Each row As DataGridViewRow In dgSysConfig.Rows
            ' A unit is identified by its IP address alone; a repeated reply plays a sound and
            ' adds nothing.
            If row.Cells("IP_ADDR").Value = IPaddr Then
                My.Computer.Audio.Play(Path.Combine("Resources", "ChannelRepeat.wav"))
                Exit Sub
            End If
        Next


        ' new channel found
        My.Computer.Audio.Play(Path.Combine("Resources", "ChannelFound.wav"))
        ' This pause blocks the UI thread, and with it the timer, for half a second.
        Thread.Sleep(500)


        tsl.send_ep = New System.Net.IPEndPoint(System.Net.IPAddress.Parse(IPaddr), FormMain.PvSimUdpDataPort)
        tsl.recv_ep = New System.Net.IPEndPoint(System.Net.IPAddress.Parse(IPaddr), 0)

        ' FirmwareVersion, SerialNumber, ModelVariant, Model, MaxOvp and MaxOip are read from tsl
        ' after this call, so it must come before them.
        tsl.ReadCalConstants(1, False)

        FirmwRev = tsl.FirmwareVersion
        SerNum = tsl.SerialNumber

        ' The row and the four list entries are appended in the same step so their indices stay
        ' aligned for btFINISH_Click.
        dgSysConfig.Rows.Add(ChannelNumber, IPaddr, MACaddr, FirmwRev, SerNum)
        mv.Add(tsl.ModelVariant)
        model.Add(tsl.Model)
        MaxOvp.Add(tsl.MaxOvp)
        MaxOip.Add(tsl.MaxOip)

        btFINISH.Enabled = True

        ChannelNumber += 1

    End Sub

    Private Sub btSTART_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSTART.Click

        ' FormMain's hardware communication is switched off and 200 ms pass before the acquiring
        ' check, so this happens even when the click is otherwise ignored.
        FormMain.HwCommEnable = False
        Thread.Sleep(200)

        If btSTART.ForeColor = Color.OrangeRed Then
            ' unit is already acquiring
            Exit Sub
        End If

        ' Discovery always starts from an empty table, so channels are numbered from 1 in the
        ' order they answer.
        dgSysConfig.Rows.Clear()
        mv.Clear()
        model.Clear()
        MaxOvp.Clear()
        MaxOip.Clear()
        ChannelNumber = 1
        btSTART.Text = "ACQUIRING"
        btSTART.ForeColor = AcqColor
        QueryTimer.Start()

    End Sub

    Private Sub btABORT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btABORT.Click
        QueryTimer.Stop()
        Thread.Sleep(200)
        ' Hardware communication is handed back only after the timer has stopped and 200 ms have
        ' passed.
        FormMain.HwCommEnable = True
        Me.Close()
    End Sub

    Private Sub btFINISH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFINISH.Click


        Dim repl_alert As Integer
        Dim OvpDefVal, OipDefVal As Double
        Dim slew As Double

        btSTART.Text = "START"
        btSTART.ForeColor = DefColor
        QueryTimer.Stop()
        Thread.Sleep(200)
        ChannelNumber = 1

        repl_alert = MsgBox("You are about to permanently change the" & vbCrLf & _
                            "system configuration table." & vbCrLf & vbLf & _
                            "Are you sure ?", _
            MsgBoxStyle.YesNo, "Store configuration table")

        ' Declining keeps the discovered rows in the grid but disables FINISH and returns hardware
        ' communication to FormMain; only a later tick that finds a new channel enables FINISH
        ' again.
        If repl_alert = MsgBoxResult.No Then
            btFINISH.Enabled = False
            FormMain.HwCommEnable = True
            Exit Sub
        End If

        FormSystemConfigSelection.lbMessage.Text = "Optional configuration ID that can be retrieved when BelmeRix starts by holding the SHIFT key down."
        ' The selection dialog is modal; the files are written only after it closes, whatever it
        ' returns.
        FormSystemConfigSelection.ShowDialog()


        ' overwrite the configuration table with the content of the grid combined with the
        ' initial values in the settings file

        Dim ConfigFile, SettingsFile As StreamWriter

        Try
            ' Both files are truncated and recreated. If the second cannot be created, the first,
            ' already emptied, is closed and the method returns.
            ConfigFile = File.CreateText(FormMain.DefaultConfigDir & FormMain.DefaultConfig)
            SettingsFile = File.CreateText(FormMain.DefaultConfigDir & FormMain.DefaultSettings)
        Catch ex As Exception
            Dim silent_end As Integer = MsgBox("System error. Could not write to disk.", MsgBoxStyle.Critical, "Store configuration table")
            If ConfigFile IsNot Nothing Then ConfigFile.Close()
            Exit Sub
        End Try

        Try
            For Each row As DataGridViewRow In dgSysConfig.Rows
                ' Default protection limits are half of the unit's maximum; for example, a MaxOvp
                ' of 60 is written as 30.0000.
                OvpDefVal = 0.5 * CDbl(MaxOvp(row.Index))
                OipDefVal = 0.5 * CDbl(MaxOip(row.Index))
                slew = 2.0
                ' Configuration lines use the same five tab-separated columns that Load reads
                ' back.
                ConfigFile.WriteLine(row.Cells("CH").Value & vbTab & _
                                     row.Cells("IP_ADDR").Value & vbTab & _
                                     row.Cells("MAC_ADDR").Value & vbTab & _
                                     row.Cells("FW_VER").Value & vbTab & _
                                     row.Cells("SER_NUM").Value)

                ' Models below ETS take current-loop gains from the per-model Default gain tables
                ' and write zero for the three voltage gains. ETS and later models index the 3G
                ' tables by model variant instead. Either way the settings line has fifteen
                ' tab-separated fields.
                If model(row.Index) < BelmeRixLink.Models.ETS Then
                    SettingsFile.WriteLine(FormMain.AvgValuesSG(FormMain.DefaultAvg) & vbTab & _
                                           FormMain.DefaultPgain(CInt(model(row.Index))).ToString("0.0000") & vbTab & _
                                           FormMain.DefaultIgain(CInt(model(row.Index))).ToString("0.0000") & vbTab & _
                                           FormMain.DefaultDgain(CInt(model(row.Index))).ToString("0.0000") & vbTab & _
                                           0.ToString("0.0000") & vbTab & _
                                           0.ToString("0.0000") & vbTab & _
                                           0.ToString("0.0000") & vbTab & _
                                           OvpDefVal.ToString("###0.0000") & vbTab & _
                                           OipDefVal.ToString("###0.0000") & vbTab & _
                                           0.ToString("0") & vbTab & _
                                           0.ToString("0") & vbTab & _
                                           0.ToString("0") & vbTab & _
                                           0.ToString("0.0000") & vbTab & _
                                           FormMain.AvgValuesSlew(FormMain.DefaultSlew) & vbTab & _
                                           slew.ToString("0.0000"))
                Else
                    If model(row.Index) = BelmeRixLink.Models.ETS Then
                        ' DefaultSlew belongs to FormMain, so once an ETS row sets it to 0, every
                        ' later row of any model writes AvgValuesSlew(0).
                        FormMain.DefaultSlew = 0
                    End If
                    SettingsFile.WriteLine(FormMain.AvgValuesSG(FormMain.DefaultAvg) & vbTab & _
                                       FormMain.DefaultPgain3G(CInt(mv(row.Index))).ToString("0.0000") & vbTab & _
                                       FormMain.DefaultIgain3G(CInt(mv(row.Index))).ToString("0.0000") & vbTab & _
                                       FormMain.DefaultDgain3G(CInt(mv(row.Index))).ToString("0.0000") & vbTab & _
                                       FormMain.DefaultVPgain3G(CInt(mv(row.Index))).ToString("0.0000") & vbTab & _
                                       FormMain.DefaultVIgain3G(CInt(mv(row.Index))).ToString("0.0000") & vbTab & _
                                       FormMain.DefaultVDgain3G(CInt(mv(row.Index))).ToString("0.0000") & vbTab & _
                                       OvpDefVal.ToString("####0.0000") & vbTab & _
                                       OipDefVal.ToString("####0.0000") & vbTab & _
                                       0.ToString("0") & vbTab & _
                                       0.ToString("0") & vbTab & _
                                       0.ToString("0") & vbTab & _
                                       0.ToString("0.0000") & vbTab & _
                                       FormMain.AvgValuesSlew(FormMain.DefaultSlew) & vbTab & _
                                       slew.ToString("0.0000"))
                End If

            Next
        Catch ex As Exception
            ' Files written up to this point are closed, so a partial table and settings file
            ' remain on disk.
            Dim silent_end As Integer = MsgBox("System error. Could not write to disk.", MsgBoxStyle.Critical, "Store configuration table")
            ConfigFile.Close()
            SettingsFile.Close()
            Exit Sub
        End Try

        ConfigFile.Close()
        SettingsFile.Close()

        Dim silent As Integer = MsgBox("The new system configuration table was stored successfully." & vbCrLf & _
                                "The application will now terminate and will need to be manually restarted.", MsgBoxStyle.Information, "Store configuration table")
        ' Closing the main form ends the application.
        ' Mono ignores Close on the main form while this dialog keeps it disabled: it is closed
        ' once the dialog has.
        Me.Close()
        FormMain.BeginInvoke(New MethodInvoker(AddressOf FormMain.Close))

    End Sub


End Class
