Imports System.Drawing
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports BelmeRix

''' <summary>
''' Jobs of the running demo program that measure and keep sessions: the dynamic grid playing a
''' profile on a channel, data logging, MPP recovery, energy, diagnostics, test sessions, reset
''' and About. Each cleans up the profiles it loads, since other tests count them.
''' </summary>
<Collection("Program")>
Public Class MeasureSessionTests
    Private ReadOnly P As DemoProgram

    Public Sub New(ByVal program As DemoProgram)
        P = program
    End Sub

    ' A click on a grid cell: the grid raises CellClick for the program's handler.
    Private Shared Sub Click(ByVal grid As DataGridView, ByVal col As Integer, ByVal row As Integer)
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(col, row)})
    End Sub

    ' Writes a profile of the given irradiances at 25 °C, one a second, and loads it as the
    ' profile menu does; returns its id.
    Private Function LoadProfile(ByVal name As String, ByVal e() As Double) As Integer
        File.WriteAllLines(P.Main.DefaultProfileDir & name & ".irtp", e.Select(Function(v) v.ToString("F1") & vbTab & "25.00"))
        Dim prf As New FormMain.oProfile With {.Name = name}
        Assert.Equal(0, P.Main.LoadProfile(P.Main.DefaultProfileDir, prf))
        P.Main.AddProfileToFlowPanel(P.Main.ProfilePanel, prf)
        P.Main.UpdateProfileNumbers(P.Main.ProfilePanel)
        Return P.Main.ProfilePool.Count
    End Function

    ' Takes the profile off channel 1 and out of the pool.
    Private Sub DropProfile(ByVal id As Integer)
        P.Main.AssignProfile(0, 1)
        P.Main.RemoveProfile(id - 1)
        P.Main.UpdateProfileNumbers(P.Main.ProfilePanel)
    End Sub

    ' Sends SCPI lines to the program's port and returns the last reply line.
    Private Shared Function Scpi(ByVal ParamArray lines() As String) As String
        Using client As New TcpClient("127.0.0.1", 5025)
            client.ReceiveTimeout = 5000
            Dim text = String.Join(vbCrLf, lines) & vbCrLf
            client.GetStream.Write(Encoding.ASCII.GetBytes(text), 0, text.Length)
            Dim buf(4095) As Byte
            Dim n = client.GetStream.Read(buf, 0, buf.Length)
            Return Encoding.ASCII.GetString(buf, 0, n).Trim
        End Using
    End Function

    Private Shared Sub XClick(ByVal screen As Point, ByVal clicks As Integer)
        Process.Start("xdotool", $"mousemove {screen.X} {screen.Y} sleep 0.3 click --repeat {clicks} --delay 80 1").WaitForExit()
    End Sub

    ''' <summary>
    ''' Job 14: a 20 s ramp (50 to 1000 W/m²) on channel 1, driven from its row of the dynamic
    ''' grid and its ET chart. Speed is clamped to 1..MaxSpeed, steps stop at the last point and at
    ''' the offset, a double-click on the chart sets the offset where it is clicked; played in loop
    ''' mode past the end it starts again at the offset, E follows the profile, pause holds the
    ''' time, stop ends the run.
    ''' </summary>
    <Fact>
    Public Sub DynamicGridPlaysAProfileOnAChannel()
        Dim link As BelmeRixLink = Nothing
        Dim id, ticks As Integer
        Dim e0, t0 As Double
        Dim at6 As Point
        P.Run(Sub()
                  link = P.Main.ChannelsPool(0)
                  e0 = link.E : t0 = link.T
                  ticks = P.Main.CurveTicks
                  id = LoadProfile("Dynamic test", Enumerable.Range(1, 20).Select(Function(k) 50.0 * k).ToArray)
                  P.Main.AssignProfile(id, 1)
                  P.Main.CurrentChannel = 1
                  P.Main.CurrentChannelChanged = True
                  P.Main.tabMain.SelectedTab = P.Main.tabSC
                  Dim g = P.Main.dgDynamic
                  Assert.Equal("P" & id, g.Rows(1).Cells(1).Value)
                  g.Rows(1).Cells(4).Value = "250"
                  Assert.Equal(100, link.Speed)
                  Click(g, 9, 1)
                  Assert.Equal(19 * ticks, link.Time)
                  Assert.Equal(19.0, CDbl(g.Rows(1).Cells(2).Value))
                  g.Rows(1).Cells(4).Value = "5"
                  Click(g, 8, 1)
                  Assert.Equal(14 * ticks, link.Time)
                  Click(g, 5, 1)
                  Assert.Equal(0, link.Time)
                  Click(g, 8, 1)
                  Assert.Equal(0, link.Time)
              End Sub)
        ' The chart takes the channel's profile on the next GUI refresh.
        Thread.Sleep(1500)
        P.Run(Sub()
                  Dim c = P.Main.RtChartET
                  Dim pt = c.GraphPane.GeneralTransform(6.0, 500.0, ZedGraph.CoordType.AxisXYScale)
                  at6 = c.PointToScreen(New Point(CInt(pt.X), CInt(pt.Y)))
              End Sub)
        XClick(at6, 2)
        Thread.Sleep(500)
        P.Run(Sub()
                  Dim g = P.Main.dgDynamic
                  Assert.Equal(6, link.Offset)
                  Assert.Equal(6 * ticks, link.Time)
                  Assert.Equal(6, CInt(g.Rows(1).Cells(3).Value))
                  g.Rows(1).Cells(4).Value = "12"
                  Click(g, 9, 1)
                  g.Rows(1).Cells(4).Value = "1"
                  Click(g, 11, 1)
                  Assert.True(link.LoopMode)
                  Click(g, 6, 1)
                  Assert.True(link.Dynamic)
              End Sub)
        ' From point 18 the run passes the last point (19) within a second and loops to 6.
        Thread.Sleep(2500)
        Dim held As Integer
        P.Run(Sub()
                  Assert.True(link.Dynamic)
                  Assert.InRange(link.Time, 6 * ticks, 12 * ticks)
                  ' E moves from the point reached towards the next one (point k is 50 * (k + 1)).
                  Assert.InRange(link.E, 50.0 * (link.Time / ticks - 1), 50.0 * (link.Time / ticks + 2))
                  Click(P.Main.dgDynamic, 7, 1)
                  held = link.Time
              End Sub)
        Thread.Sleep(1000)
        P.Run(Sub()
                  Assert.True(link.DynamicPause)
                  Assert.Equal(held, link.Time)
                  Click(P.Main.dgDynamic, 10, 1)
              End Sub)
        Thread.Sleep(1500)
        P.Run(Sub()
                  Assert.False(link.Dynamic)
                  Click(P.Main.dgDynamic, 11, 1)
                  Assert.False(link.LoopMode)
                  DropProfile(id)
                  link.E = e0 : link.T = t0
                  P.Main.tabMain.SelectedTab = P.Main.tabIV
              End Sub)
    End Sub

    ''' <summary>
    ''' Job 16: the data logging window started with time stamp and voltage of channel 2 writes a
    ''' header naming only those, then a row a second, and closes the file on STOP.
    ''' </summary>
    <Fact>
    Public Sub DataLoggingWritesRowsUntilStopped()
        Dim f As FormDatalogging = Nothing
        Dim name = "Test log " & P.Main.GetTimeStamp
        P.Run(Sub()
                  f = BelmeRix.My.MyProject.Forms.FormDatalogging
                  f.Show()
                  f.tbFileName.Text = name
                  f.btMeasNone.PerformClick()
                  f.btChanNone.PerformClick()
                  CType(f.fpParms.Controls(0), CheckBox).Checked = True
                  CType(f.fpParms.Controls(1), CheckBox).Checked = True
                  CType(f.fpLogChannels.Controls(1), CheckBox).Checked = True
                  f.btSTART.PerformClick()
                  Assert.True(P.Main.LogActive)
                  Assert.False(f.btSTART.Enabled)
              End Sub)
        Thread.Sleep(2700)
        P.Run(Sub()
                  f.btSTOP.PerformClick()
                  Assert.False(P.Main.LogActive)
                  Assert.Null(P.Main.LogFileName)
                  f.Hide()
              End Sub)
        Dim lines = File.ReadAllLines(P.Main.DefaultDatalogDir & name & ".txt")
        Assert.Equal({"TIME STAMP", "CH2 V[V]", ""}, lines(0).Split(ControlChars.Tab).Select(Function(s) s.Trim).ToArray)
        Assert.InRange(lines.Length - 1, 2, 3)
        Dim row = lines(1).Split(ControlChars.Tab)
        Assert.Equal(3, row.Length)
        Assert.True(Date.TryParse(row(0), Nothing))
    End Sub

    ''' <summary>
    ''' Job 17: the recovery window refuses a rise window that runs into the fall trigger and a
    ''' channel already playing a profile; a valid run on channel 1 (output on, simulated tracker)
    ''' plays the profile, times both edges and lists them when done.
    ''' </summary>
    <Fact>
    Public Sub MppRecoveryTimesBothEdgesOnAChannel()
        File.Delete(P.Main.DefaultCurveDir & "Recovery curve.crv")
        Assert.Equal("0,""No error""", Scpi("CURV:VI 40,10;MPP 32,9.2;ADD 'Recovery curve'", "SYST:ERR?"))
        Dim f As FormMeasMppRecovery = Nothing
        Dim id As Integer
        P.Run(Sub()
                  ' The simulated tracker holds the output at zero, then ramps to the MPP: about
                  ' 9 s from here, so the rise is measured from 9 s.
                  P.Main.OutputRelayControl(True, 1)
                  id = LoadProfile("Recovery test", Enumerable.Repeat(200.0, 10).Concat({1000, 1000, 1000, 300, 300, 300}).ToArray)
                  f = BelmeRix.My.MyProject.Forms.FormMeasMppRecovery
                  f.Show()
                  f.cbCurves.SelectedItem = "Recovery curve"
                  f.cbProfiles.SelectedItem = "Recovery test"
                  f.btChanNone.PerformClick()
                  CType(f.fpChannels.Controls(0), CheckBox).Checked = True
                  f.udTriggerRise.Value = 9 : f.udMaxRise.Value = 2
                  f.udTriggerFall.Value = 12 : f.udMaxFall.Value = 2
                  f.btSTART.PerformClick()
                  Assert.Equal("BUSY", f.btSTART.Text)
                  Assert.True(CType(P.Main.ChannelsPool(0), BelmeRixLink).Dynamic)
                  ' Rules the START button rests on, checked against the running channel.
                  Assert.Equal(8, P.Main.MpptMeasValidate())
                  P.Main.MpptMeasTrigFall = 11 * P.Main.CurveTicks
                  Assert.Equal(4, P.Main.MpptMeasValidate())
                  P.Main.MpptMeasTrigFall = 12 * P.Main.CurveTicks
              End Sub)
        Dim done As Boolean
        For i = 1 To 40
            Thread.Sleep(500)
            P.Run(Sub() done = f.btSTART.Text = "START")
            If done Then Exit For
        Next
        P.Run(Sub()
                  Assert.True(done)
                  Assert.False(P.Main.MpptMeasInProgress)
                  Assert.Equal(1, f.dgMppResults.Rows.Count)
                  Dim r = f.dgMppResults.Rows(0)
                  Assert.Equal(1, CInt(r.Cells(0).Value))
                  Assert.InRange(CDbl(r.Cells(1).Value), 0.25, 2.0)
                  Assert.InRange(CDbl(r.Cells(2).Value), 0.25, 2.0)
                  f.Hide()
                  P.Main.AllChannelsStopSim()
              End Sub)
        Thread.Sleep(1000)
        P.Run(Sub()
                  P.Main.OutputRelayControl(False, 1)
                  DropProfile(id)
              End Sub)
    End Sub

    ''' <summary>
    ''' Job 18: the energy window shows and refreshes each channel's kWh, stores inverter names
    ''' and resets a channel's count from its RESET cell; the I/L monitor shows the selected
    ''' channel's measured energy.
    ''' </summary>
    <Fact>
    Public Sub EnergyWindowAndIlMonitor()
        P.Run(Sub()
                  Dim f = BelmeRix.My.MyProject.Forms.FormMeasEnergy
                  P.Main.EnergykWh(1) = 0.25
                  P.Main.EnergyJoules(1) = 0.25 * 3600000
                  f.Show()
                  Assert.Equal(0.25, CDbl(f.dgEnergy.Rows(1).Cells(2).Value))
                  f.dgEnergy.Rows(1).Cells(1).Value = "Inverter B"
                  f.btSave.PerformClick()
                  Assert.Equal("Inverter B", P.Main.InverterNames(1))
                  Click(f.dgEnergy, 3, 1)
                  Assert.Equal(0.0, P.Main.EnergykWh(1))
                  Assert.Equal(0.0, P.Main.EnergyJoules(1))
                  f.btRefresh.PerformClick()
                  Assert.Equal(0.0, CDbl(f.dgEnergy.Rows(1).Cells(2).Value))
                  f.Hide()
                  CType(P.Main.ChannelsPool(P.Main.CurrentChannel - 1), BelmeRixLink).ILenergyMeas = 12.34
                  BelmeRix.My.MyProject.Forms.FormILenergyMeas.Show()
              End Sub)
        Thread.Sleep(1500)
        P.Run(Sub()
                  Dim il = BelmeRix.My.MyProject.Forms.FormILenergyMeas
                  Assert.Equal(12.34.ToString("N1"), il.ILEnergyMeas.Text)
                  il.Hide()
              End Sub)
    End Sub

    ''' <summary>
    ''' Job 20: the error window lists each channel's count and last error, explained in its
    ''' tooltip, and clears them; external inputs show the simulated sensors; the timing window
    ''' shows the cycle; a SCPI line sent to the port appears in the traffic window.
    ''' </summary>
    <Fact>
    Public Sub DiagnosticsWindows()
        Dim inputs As String = Nothing
        P.Run(Sub()
                  Dim link As BelmeRixLink = P.Main.ChannelsPool(2)
                  link.ErrorsCount = 3 : link.LastError = &H81
                  Dim f = BelmeRix.My.MyProject.Forms.FormShowErrors
                  f.Show()
                  f.btRefresh.PerformClick()
                  Assert.Equal(3, CInt(f.dgErrors.Rows(2).Cells(1).Value))
                  Assert.Equal("Receive error" & vbLf & "Transmit error" & vbLf, f.dgErrors.Rows(2).Cells(2).ToolTipText)
                  f.btClear.PerformClick()
                  Assert.Equal(0, link.ErrorsCount)
                  Assert.Equal("No errors", f.dgErrors.Rows(2).Cells(2).ToolTipText)
                  f.Hide()
                  Dim x = BelmeRix.My.MyProject.Forms.FormShowExternalInputs
                  Dim look As EventHandler = Sub()
                                                 Dim r = x.dgExternalInputs.Rows(2)
                                                 inputs = CStr(r.Cells(1).Value) & "|" & CStr(r.Cells(2).Value)
                                                 x.Close()
                                             End Sub
                  AddHandler x.Shown, look
                  P.Main.ShowExternalInputsToolStripMenuItem.PerformClick()
                  RemoveHandler x.Shown, look
                  BelmeRix.My.MyProject.Forms.FormShowTiming.Show()
                  BelmeRix.My.MyProject.Forms.ScpiTrafficForm.Show()
              End Sub)
        Assert.Equal("1000|25", inputs)
        Assert.StartsWith("Cyrivik PPD,BelmeRix,", Scpi("*IDN?"))
        Thread.Sleep(1000)
        P.Run(Sub()
                  Dim t = BelmeRix.My.MyProject.Forms.FormShowTiming
                  Assert.Equal(CStr(P.Main.HwCommInterval), t.tbCYC.Text)
                  t.Hide()
                  Dim s = BelmeRix.My.MyProject.Forms.ScpiTrafficForm
                  Assert.Contains("*IDN?", s.rtbScpiTraffic.Text)
                  s.Hide()
              End Sub)
    End Sub

    ''' <summary>
    ''' Job 21: a stored session brings back, after the reset it starts with, the curve and
    ''' profile of channel 1 and the irradiance of channel 2; a file that cannot be read leaves the
    ''' session as it is.
    ''' </summary>
    <Fact>
    Public Sub TestSessionStoredAndRestored()
        ' Curves other tests imported without a file would stop the restore.
        P.Run(Sub() P.Main.RemoveAllCurves())
        File.Delete(P.Main.DefaultCurveDir & "Session curve.crv")
        Assert.Equal("0,""No error""", Scpi("CURV:VI 40,10;MPP 32,9.2;ADD 'Session curve'", "SYST:ERR?"))
        Dim session = P.Main.DefaultSessionsDir & "Test session.xml"
        P.Run(Sub()
                  Dim id = LoadProfile("Session test", {100, 500, 900})
                  Dim curve = P.Main.CurvePool.Cast(Of FormMain.oCurve).ToList.FindIndex(Function(c) c.CurveName = "Session curve") + 1
                  ' As a curve and a profile dropped on the tile of channel 1.
                  Dim tile As Object = P.Main.ChannelsPanel.Controls(1)
                  tile.CurveNum = curve
                  P.Main.ExecuteCurve(curve, 1, True)
                  tile.ProfNum = id
                  P.Main.AssignProfile(id, 1)
                  CType(P.Main.ChannelsPool(1), BelmeRixLink).E = 640
                  Assert.True(P.Main.StoreSession(session))
                  P.Main.AssignProfile(0, 1)
                  CType(P.Main.ChannelsPool(1), BelmeRixLink).E = 1000
                  Assert.Equal(1, P.Main.RestoreSession(P.Main.DefaultSessionsDir & "none.xml"))
                  Assert.Equal(id, P.Main.ProfilePool.Count)
                  Assert.Equal(0, P.Main.RestoreSession(session))
                  Assert.Equal({"Session test"}, P.Main.ProfilePool.Cast(Of FormMain.oProfile).Select(Function(p) p.Name).ToArray)
                  Assert.Contains("Session curve", P.Main.CurvePool.Cast(Of FormMain.oCurve).Select(Function(c) c.CurveName))
                  Dim ch1 As BelmeRixLink = P.Main.ChannelsPool(0)
                  Assert.Equal("Session curve", ch1.CurveName)
                  Assert.Equal("Session test", ch1.ProfileName)
                  Assert.Equal(640.0, CType(P.Main.ChannelsPool(1), BelmeRixLink).E, 3)
                  DropProfile(1)
                  CType(P.Main.ChannelsPool(1), BelmeRixLink).E = 1000
              End Sub)
    End Sub

    ''' <summary>
    ''' Job 22: System > Reset, served on the next hardware cycle, closes a running data log,
    ''' empties the curve and profile pools and opens the outputs; About shows the version.
    ''' </summary>
    <Fact>
    Public Sub ResetAndAbout()
        Dim f As FormDatalogging = Nothing
        Dim name = "Reset log " & P.Main.GetTimeStamp
        ' The relay closes a few cycles after the request; a request still pending is not undone.
        P.Run(Sub() P.Main.OutputRelayControl(True, 2))
        Thread.Sleep(1500)
        Assert.Equal("ON", Scpi("OUTP? (@2)"))
        P.Run(Sub()
                  LoadProfile("Reset test", {100, 200})
                  f = BelmeRix.My.MyProject.Forms.FormDatalogging
                  f.Show()
                  f.tbFileName.Text = name
                  f.btMeasAll.PerformClick()
                  f.btChanAll.PerformClick()
                  f.btSTART.PerformClick()
                  f.Hide()
                  P.Main.ResetToolStripMenuItem.PerformClick()
              End Sub)
        Thread.Sleep(1500)
        Dim version As String = Nothing
        P.Run(Sub()
                  Assert.False(P.Main.LogActive)
                  Assert.True(f.btSTART.Enabled)
                  Assert.Equal(0, P.Main.ProfilePool.Count)
                  Assert.Equal(0, P.Main.CurvePool.Count)
                  Assert.Equal("0 PROFILES", P.Main.slbProfiles.Text)
                  Dim about = BelmeRix.My.MyProject.Forms.AboutBox
                  Dim look As EventHandler = Sub()
                                                 version = about.LabelVersion.Text
                                                 about.OKButton.PerformClick()
                                             End Sub
                  AddHandler about.Shown, look
                  P.Main.AboutBelmeRixToolStripMenuItem.PerformClick()
                  RemoveHandler about.Shown, look
              End Sub)
        Assert.Equal("OFF", Scpi("OUTP? (@2)"))
        Assert.Equal("Version " & GetType(FormMain).Assembly.GetName.Version.ToString, version)
        Assert.True(File.ReadAllLines(P.Main.DefaultDatalogDir & name & ".txt").Length > 0)
    End Sub
End Class
