Imports System.Net
Imports System.Threading
Imports BelmeRix

''' <summary>
''' Hardware mode against the simulator unit stand-in (stubs/PvSimDevice), hosted in this process
''' with its units on loopback addresses; discovery broadcasts go out on the veth pair.
''' </summary>
<Collection("Program")>
Public Class HardwareTests
    Private ReadOnly P As DemoProgram
    ''' <summary>
    ''' xUnit makes a new instance for each test, so this shared flag makes sure the simulator is
    ''' started only once per process.
    ''' </summary>
    Private Shared Started As Boolean

    Public Sub New(ByVal program As DemoProgram)
        P = program
        If Not Started Then
            ' Takes the discovery port, the data port, then one unit per string: address, model,
            ' firmware, then a field that reappears as the unit's MaxVoc, then a fifth field. The
            ' unit at .15 carries firmware 1.90 for the minimum-firmware test.
            PvSimDevice.PvSimDevice.Start({CStr(P.Main.PvSimDiscoveryPort), CStr(P.Main.PvSimUdpDataPort),
                "127.0.0.11,M003,2.10,600,10", "127.0.0.12,M004,2.10,80,30", "127.0.0.13,M005,2.10,1000,1800",
                "127.0.0.14,M001,2.10,80,15", "127.0.0.15,M003,1.90,600,10"})
            Started = True
        End If
    End Sub

    <Theory>
    <InlineData("127.0.0.11", BelmeRixLink.Models.ETS)>
    <InlineData("127.0.0.12", BelmeRixLink.Models.ETS_LIN)>
    <InlineData("127.0.0.13", BelmeRixLink.Models.HPW)>
    <InlineData("127.0.0.14", BelmeRixLink.Models.DCS)>
    Public Sub CurveSentToAUnitComesBackAtItsMaximumPower(ByVal ip As String, ByVal model As BelmeRixLink.Models)
        Dim link As BelmeRixLink
        Select Case model
            Case BelmeRixLink.Models.ETS : link = New BelmeRixLinkETS
            Case BelmeRixLink.Models.ETS_LIN : link = New BelmeRixLinkETS_LIN
            Case BelmeRixLink.Models.HPW : link = New BelmeRixLinkETS_HPW
            ' DCS has no derived link class and uses the base BelmeRixLink.
            Case Else : link = New BelmeRixLink
        End Select
        link.send_ep = New IPEndPoint(IPAddress.Parse(ip), P.Main.PvSimUdpDataPort)
        ' Port 0 on the receive endpoint matches replies from any port of that address.
        link.recv_ep = New IPEndPoint(IPAddress.Parse(ip), 0)
        ' Reading the calibration constants fills in the model and the limits used below.
        link.ReadCalConstants(1, False)
        Assert.Equal(model, CType(link.Model, BelmeRixLink.Models))

        link.Points = FormMain.POINTS
        ' The curve stays within the unit at 80% of MaxVoc and 50% of MaxIsc.
        Dim voc As Double = link.MaxVoc * 0.8, isc As Double = link.MaxIsc * 0.5
        For r As Integer = 0 To link.Points - 1
            link.Vcurve(r) = voc * (1 - r / (link.Points - 1))
            ' The current is 0 at V = voc; at V = 0 the exponent is −12, so the current is isc ×
            ' (1 − e^−12), about isc.
            link.Icurve(r) = isc * (1 - Math.Exp((link.Vcurve(r) - voc) / (voc / 12)))
        Next
        link.TranslateCurve(True)
        link.CreateIcurveBuffer()
        ' The set voltage is the translated open-circuit point, VcurveTrans(0).
        link.SetVoltage = link.VcurveTrans(0) : link.SetOvervoltage = link.MaxOvp : link.SetRelays = 8
        link.BeginIcurveTransfer(1) : Thread.Sleep(100) : link.EndIcurveTransfer(1)
        link.BeginCurveModeMonitor(1) : Thread.Sleep(100) : link.EndCurveModeMonitor(1)

        Assert.Equal(0, link.Status)
        ' Power must be within 2% of the translated MPP; the voltage tolerance is 2% of voc.
        Assert.InRange(link.OutputPower, link.TransPmp * 0.98, link.TransPmp * 1.02)
        Assert.InRange(link.OutputVoltage, link.TransVmp - voc * 0.02, link.TransVmp + voc * 0.02)
        If model = BelmeRixLink.Models.ETS Or model = BelmeRixLink.Models.ETS_LIN Then
            ' For the ETS models, the last of 200 scope samples equals the output current to three
            ' decimals.
            Assert.Equal(CDbl(link.OutputCurrent), link.ScopeI(199), 3)
        End If
    End Sub

    <Fact>
    Public Sub HardwareStartFindsTheUnitsOfTheTableAndMakesTheirTiles()
        ' The HPW unit's line holds a stale address: discovery finds it by its MAC.
        Dim hw As FormMain = Start("127.0.0.11" & vbTab & "02-00-7F-00-00-0B" & vbTab & "PVSIM32 M003 Rev2.10",
                                  "127.0.0.12" & vbTab & "02-00-7F-00-00-0C" & vbTab & "PVSIM32 M004 Rev2.10",
                                  "127.0.0.99" & vbTab & "02-00-7F-00-00-0D" & vbTab & "PVSIM32 M005 Rev2.10")
        P.Run(Sub()
                  Assert.Equal(0, hw.LoadSystemConfig())
                  Dim units = hw.ChannelsPool.Cast(Of BelmeRixLink)
                  Assert.Equal(New BelmeRixLink.Models() {BelmeRixLink.Models.ETS, BelmeRixLink.Models.ETS_LIN, BelmeRixLink.Models.HPW}, units.Select(Function(u) CType(u.Model, BelmeRixLink.Models)).ToArray)
                  Assert.Equal(New Single() {600, 80, 1000}, units.Select(Function(u) u.MaxVoc).ToArray)
                  ' Three units make four controls, with the tile of unit k at index k, so index 3
                  ' is the HPW unit's tile.
                  Assert.Equal(4, hw.ChannelsPanel.Controls.Count)
                  Assert.IsType(Of TileControl_HPW)(hw.ChannelsPanel.Controls(3))
              End Sub)
    End Sub

    <Fact>
    Public Sub UnitWithOlderFirmwareThanTheMinimumStopsTheStart()
        Dim hw As FormMain = Start("127.0.0.15" & vbTab & "02-00-7F-00-00-0F" & vbTab & "PVSIM32 M003 Rev1.90")
        ' LoadSystemConfig returns 6 when a unit's firmware is older than the minimum.
        P.Run(Sub() Assert.Equal(6, hw.LoadSystemConfig()))
        ' Started as the program starts (on a port of its own: the demo program holds 5025): the
        ' user confirms the message, then the form closes.
        hw.ScpiPort = 0
        ' The xdotool script waits for the modal message and confirms it; it runs apart from the
        ' UI thread, which Show holds.
        Process.Start("xdotool", "search --sync --name ""System initialization"" windowfocus --sync key Return")
        P.Run(Sub() hw.Show())
        ' This second Run starts only after Show returns, by which time the form has closed
        ' itself.
        P.Run(Sub()
                  Assert.True(hw.IsDisposed)
                  BelmeRix.My.MyProject.Forms.FormStartup.Close()
              End Sub)
    End Sub

    <Fact>
    Public Sub ConfigurationIdNamesTheTableAndSettingsFiles()
        P.Run(Sub()
                  Dim sel As New FormSystemConfigSelection
                  sel.Show()
                  ' The configuration ID is added to both file names after a space; an empty ID
                  ' drops it.
                  sel.tbConfigID.Text = "lab 2"
                  sel.btOK.PerformClick()
                  Assert.Equal("Simulated system channels lab 2.txt", P.Main.DefaultConfig)
                  Assert.Equal("Simulated system settings lab 2.txt", P.Main.DefaultSettings)
                  sel.tbConfigID.Text = ""
                  sel.btOK.PerformClick()
                  Assert.Equal("Simulated system channels.txt", P.Main.DefaultConfig)
                  sel.Close()
              End Sub)
    End Sub

    ''' <summary>A FormMain in hardware mode whose configuration table holds these lines (IP, MAC, firmware).</summary>
    Private Function Start(ParamArray lines() As String) As FormMain
        Dim hw As FormMain = Nothing
        P.Run(Sub()
                  ' The form is built on the UI thread so that it can later be driven through
                  ' P.Run; it is never shown here.
                  hw = New FormMain
                  hw.DefaultConfig = "Hardware test channels.txt"
                  ' Each line is written as its 1-based number, the given fields, and "SN", all
                  ' tab-separated.
                  File.WriteAllLines(hw.DefaultConfigDir & hw.DefaultConfig, lines.Select(Function(l, i) (i + 1) & vbTab & l & vbTab & "SN"))
                  hw.GetAdaptersInfo()
              End Sub)
        Return hw
    End Function
End Class
