Imports BelmeRix

''' <summary>
''' Curves, EN 50530 coefficients and curves, irradiance profiles in the running demo program:
''' created through their forms, stored in and read from the data folders, run on a channel.
''' </summary>
<Collection("Program")>
Public Class CurveProfileTests
    ''' <summary>
    ''' The one running program shared by every test in the "Program" collection, so pool counts and
    ''' channel state carry over from test to test unless a test restores them.
    ''' </summary>
    Private ReadOnly P As DemoProgram

    ''' <summary>
    ''' xUnit hands in the DemoProgram fixture of the collection; it is built once, not once per
    ''' test.
    ''' </summary>
    Public Sub New(ByVal program As DemoProgram)
        P = program
    End Sub

    ' Runs an action that shows message boxes, closing each one as it comes up; returns their
    ' count. The timer ticks inside the message box's own loop on the UI thread.
    Private Shared Function ClosingMessages(ByVal action As Action) As Integer
        ' Counts the boxes the tick handler closes; it is captured by the lambda, so the count
        ' survives until the return.
        Dim n As Integer
        ' A Forms timer ticks on the thread that created it, so this helper must itself run on the
        ' UI thread, inside P.Run, for the ticks to reach the message box.
        Dim t As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               ' The open forms are copied to an array first, because closing a
                               ' form changes Application.OpenForms while it is being walked.
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                                   ' Only forms of that type name are closed, so the form under
                                   ' test stays open.
                                   If f.GetType.Name = "MessageBoxForm" Then f.Close() : n += 1
                               Next
                           End Sub
        t.Start()
        ' The action blocks while a box is up; each tick within 200 ms closes it and lets the
        ' action go on. With no box the count stays 0.
        action()
        ' Disposing stops the timer before the count is read, so no later box is closed or
        ' counted.
        t.Dispose()
        Return n
    End Function

    ' Takes the curve at a 1-based pool position off the panel, as Remove > Selected does.
    Private Sub RemoveSelectedCurve(ByVal id As Integer)
        ' The pool position is 1-based while Controls is 0-based. The cast to Object makes Checked
        ' late-bound, since the tile's checkbox is only reached as a Control.
        CType(P.Main.IvCurvePanel.Controls(id - 1).Controls("cbSelect"), Object).Checked = True
        P.Main.SelectedItem.PerformClick()
    End Sub

    <Fact>
    Public Sub CreatedCurveIsStoredAndASecondOfTheSameNameIsRefused()
        P.Run(Sub()
                  Dim file = P.Main.DefaultCurveDir & "TestCreated.crv"
                  ' The new curve lands at index n of the pool and at 1-based position n + 1.
                  Dim n = P.Main.CurvePool.Count
                  Dim f = BelmeRix.My.MyProject.Forms.FormCreateCurve
                  f.Show()
                  f.tbCurveName.Text = "TestCreated"
                  ' The add both writes TestCreated.crv and appends the curve to the pool.
                  f.btAddCurve.PerformClick()
                  Assert.Equal(n + 1, P.Main.CurvePool.Count)
                  Dim c As FormMain.oCurve = P.Main.CurvePool(n)
                  Assert.Equal("TestCreated", c.CurveName)
                  ' The stored file is expected to hold one line more than the 1024 points a curve
                  ' holds elsewhere in this file.
                  Assert.Equal(1025, IO.File.ReadAllLines(file).Length)
                  ' A second store under a name already on disk gives 3, while a first store, as
                  ' in the next test, gives 0.
                  Assert.Equal(3, P.Main.StoreCurve(P.Main.DefaultCurveDir, "TestCreated", c))
                  ' The curve is taken off again so that later tests counting the pool find the
                  ' same count.
                  RemoveSelectedCurve(n + 1)
                  Assert.Equal(n, P.Main.CurvePool.Count)
                  IO.File.Delete(file)
              End Sub)
    End Sub

    <Fact>
    Public Sub StoredCurveLoadsBackAndAMalformedOneIsRefused()
        P.Run(Sub()
                  Dim dir = P.Main.DefaultCurveDir
                  ' Each coefficient gets a distinct value so a mix-up on read-back would show.
                  Dim c As New FormMain.oCurve With {.CurveName = "TestLoaded", .Vcoef = -0.3, .Pcoef = -0.4, .Kcoef = 0.2}
                  For i = 0 To 1023
                      ' The voltage falls linearly from 40 at point 0 to 0 at point 1023 at a
                      ' constant 8 A. Point 100 is 40 − 4000/1023 ≈ 36.08993, and the power at
                      ' point 0 is 40 × 8 = 320.
                      c.Vcurve(i) = 40 - 40 * i / 1023
                      c.Icurve(i) = 8
                  Next
                  Assert.Equal(0, P.Main.StoreCurve(dir, "TestLoaded", c))
                  Dim back As New FormMain.oCurve With {.CurveName = "TestLoaded"}
                  Assert.Equal(0, P.Main.LoadCurveFromDisk(dir, back))
                  Assert.Equal(c.Vcurve(100), back.Vcurve(100), 5)
                  Assert.Equal(320.0, back.Pcurve(0), 5)
                  Assert.Equal(0.2, back.Kcoef, 6)
                  ' The first line has two fields and the second only one; this malformed file
                  ' gives 5.
                  IO.File.WriteAllText(dir & "TestBad.crv", "1.0" & vbTab & "2.0" & vbCrLf & "3.0" & vbCrLf)
                  Assert.Equal(5, P.Main.LoadCurveFromDisk(dir, New FormMain.oCurve With {.CurveName = "TestBad"}))
                  Assert.Equal(2, P.Main.LoadCurveFromDisk(dir, New FormMain.oCurve With {.CurveName = "TestNone"}))
                  ' Loaded as Load does, then deleted as Remove > Selected does
                  Dim n = P.Main.CurvePool.Count
                  ' This is the path Load takes; renumbering afterwards keeps tile positions in
                  ' step with the pool, which RemoveSelectedCurve relies on.
                  P.Main.AddCurveToFlowPanel(P.Main.IvCurvePanel, back, False)
                  P.Main.UpdateCurveNumbers(P.Main.IvCurvePanel)
                  Assert.Equal(n + 1, P.Main.CurvePool.Count)
                  RemoveSelectedCurve(n + 1)
                  Assert.Equal(n, P.Main.CurvePool.Count)
                  ' A leftover TestLoaded.crv would make the store at the top of this test refuse
                  ' the name on the next run.
                  IO.File.Delete(dir & "TestLoaded.crv")
                  IO.File.Delete(dir & "TestBad.crv")
              End Sub)
    End Sub

    <Fact>
    Public Sub En50530CoefficientsAreStoredReadAtStartAndRestored()
        P.Run(Sub()
                  Dim f = BelmeRix.My.MyProject.Forms.FormEN50530coefs
                  Dim file = P.Main.DefaultConfigDir & P.Main.EN50530CoefsFile
                  f.Show()
                  f.udFFU_csi.Value = 0.85D
                  ' Update writes the file and reports with exactly one message box.
                  Assert.Equal(1, ClosingMessages(Sub() f.btUpdate.PerformClick()))
                  ' 0.85 is written to the first line in scientific form with six decimals.
                  Assert.Equal("8.500000E-001", IO.File.ReadAllLines(file)(0))
                  ' The value in memory and the control are both spoiled, so only a reread of the
                  ' file by LoadCoefs can bring 0.85 back into each.
                  P.Main.En50530_Coefs(0) = 0
                  f.udFFU_csi.Value = 0.5D
                  f.LoadCoefs()
                  Assert.Equal(0.85, P.Main.En50530_Coefs(0), 6)
                  Assert.Equal(0.85D, f.udFFU_csi.Value)
                  Assert.Equal(1, ClosingMessages(Sub() f.btRestore.PerformClick()))
                  Assert.Equal(P.Main.En50530_DefaultCoefs, P.Main.En50530_Coefs)
                  ' After Restore the file holds 16 lines, the first being the default 0.8.
                  Assert.Equal(16, IO.File.ReadAllLines(file).Length)
                  Assert.Equal("8.000000E-001", IO.File.ReadAllLines(file)(0))
                  f.Close()
              End Sub)
    End Sub

    <Fact>
    Public Sub En50530CurveIsCreatedRunOnAChannelAndUpdatedFromItsTile()
        P.Run(Sub()
                  Dim n = P.Main.CurvePool.Count
                  Dim create = BelmeRix.My.MyProject.Forms.FormCreateEN50530Curve
                  ' The form is a shared default instance, so its crv field is cleared before it
                  ' is shown.
                  create.crv = Nothing
                  create.Show()
                  create.btUpdate.PerformClick()
                  create.Close()
                  Dim c As FormMain.oCurve = P.Main.CurvePool(n)
                  Assert.Equal(P.Main.En50530_CurveName, c.CurveName)
                  ' 1000 W at 100 V, cSi: Voc = 100 / FFU 0.8
                  Assert.Equal(125.0, c.Vcurve(0), 6)
                  ' Runs curve n + 1 on channel 2; ChannelsPool is 0-based, so channel 2 is index
                  ' 1.
                  P.Main.ExecuteCurve(n + 1, 2, True)
                  Dim ch2 As BelmeRixLink = P.Main.ChannelsPool(1)
                  Assert.True(ch2.EN_flag)
                  ' PGM on the tile opens the update form for an EN curve
                  P.Main.tabMain.SelectedIndex = 1
                  ' Tile k sits at index k of ChannelsPanel. btPRG is fetched late-bound because
                  ' the tile's type is not named here.
                  CallByName(P.Main.ChannelsPanel.Controls(2), "btPRG", CallType.Get).PerformClick()
                  Dim upd = BelmeRix.My.MyProject.Forms.FormUpdateEN50530Curve
                  Assert.True(upd.Visible)
                  upd.udPower.Value = 500
                  upd.btUpdate.PerformClick()
                  upd.Close()
                  P.Main.tabMain.SelectedIndex = 0
                  Assert.Equal(500.0, ch2.EN_Prated)
                  Dim pmax = Enumerable.Range(0, 1024).Max(Function(i) ch2.Vcurve(i) * ch2.Icurve(i))
                  Assert.InRange(pmax, 450.0, 510.0)
                  RemoveSelectedCurve(n + 1)
                  Assert.Equal(n, P.Main.CurvePool.Count)
              End Sub)
    End Sub

    <Fact>
    Public Sub ProfileTableIsValidatedAndAProfileRunsOnAChannel()
        P.Run(Sub()
                  ' Creating: a value typed into a table row is checked and written in the
                  ' column's format (under Mono this used to re-enter itself without end).
                  Dim f = BelmeRix.My.MyProject.Forms.FormCreateProfile
                  f.Show()
                  f.dgCreateProfile.Rows.Add()
                  Dim cell = f.dgCreateProfile.Rows(0).Cells("RampToE")
                  ' The cell is made current before values are typed into it, as when a user edits
                  ' it.
                  f.dgCreateProfile.CurrentCell = cell
                  cell.Value = "12.34"
                  ' The value is kept to one decimal: 12.34 becomes 12.3.
                  Assert.Equal("12.3", cell.Value)
                  cell.Value = "x"
                  Assert.Equal("Invalid characters", cell.ErrorText)
                  ' The rows are cleared because the same default form is reused by the
                  ' nested-loop part below.
                  f.dgCreateProfile.Rows.Clear()
                  f.Close()
                  ' Loading: codes 0, 2 (no file) and 5 (malformed line)
                  Dim dir = P.Main.DefaultProfileDir
                  ' One line per second with E and temperature, so the two lines load as times 0
                  ' and 1.
                  IO.File.WriteAllText(dir & "TestProf.irtp", "100.0" & vbTab & "25.00" & vbCrLf & "800.0" & vbTab & "40.00" & vbCrLf)
                  ' A third field on a line makes it malformed.
                  IO.File.WriteAllText(dir & "TestBad.irtp", "100.0" & vbTab & "25.00" & vbTab & "1" & vbCrLf)
                  Dim pr As New FormMain.oProfile With {.Name = "TestProf"}
                  Assert.Equal(0, P.Main.LoadProfile(dir, pr))
                  Assert.Equal({100.0, 800.0}, pr.E)
                  Assert.Equal({0.0, 1.0}, pr.Time)
                  Assert.Equal(5, P.Main.LoadProfile(dir, New FormMain.oProfile With {.Name = "TestBad"}))
                  Assert.Equal(2, P.Main.LoadProfile(dir, New FormMain.oProfile With {.Name = "TestNone"}))
                  ' Assigning (what a drop on a tile does), then Remove > Selected clears the channel
                  Dim n = P.Main.ProfilePool.Count
                  P.Main.AddProfileToFlowPanel(P.Main.ProfilePanel, pr)
                  P.Main.UpdateProfileNumbers(P.Main.ProfilePanel)
                  P.Main.AssignProfile(n + 1, 1)
                  Dim ch1 As BelmeRixLink = P.Main.ChannelsPool(0)
                  Assert.Equal("TestProf", ch1.ProfileName)
                  ' Row k of dgDynamic is channel k; its column 1 names the profile as "P" and the
                  ' profile id.
                  Assert.Equal("P" & (n + 1), P.Main.dgDynamic.Rows(1).Cells(1).Value)
                  ' Channel 2 runs it too, at its own speed, which a refresh of the numbers keeps.
                  P.Main.AssignProfile(n + 1, 2)
                  ' Column 4 of channel 2's row is its speed.
                  P.Main.dgDynamic.Rows(2).Cells(4).Value = 7
                  P.Main.UpdateProfileNumbers(P.Main.ProfilePanel)
                  Assert.Equal(7, CType(P.Main.ChannelsPool(1), BelmeRixLink).Speed)
                  ' Index n of ProfilePanel is the profile just added, the last in the pool.
                  CType(P.Main.ProfilePanel.Controls(n).Controls("cbSelect"), Object).Checked = True
                  P.Main.SelectedToolStripMenuItem.PerformClick()
                  Assert.Equal(n, P.Main.ProfilePool.Count)
                  ' Removing the profile leaves channel 1 with the name "P.0".
                  Assert.Equal("P.0", ch1.ProfileName)
                  IO.File.Delete(dir & "TestProf.irtp")
                  IO.File.Delete(dir & "TestBad.irtp")
              End Sub)
        ' Computing nested loops: row 2 repeats itself once, row 3 repeats rows 1 to 3 once. The
        ' name is typed, and loading the new profile is declined.
        Dim create = BelmeRix.My.MyProject.Forms.FormCreateProfile
        P.Run(Sub()
                  create.Show()
                  ' Columns 6 to 9 are E, temperature, loop start row and play count. Row 2 (start
                  ' 2, count 2) plays 200 twice, and row 3 (start 1, count 2) plays rows 1 to 3
                  ' twice, giving 100, 200, 200, 300 and then the same again.
                  create.dgCreateProfile.Rows.Add("", "0", "0", "0", "1", "100", "25", "0", "0")
                  create.dgCreateProfile.Rows.Add("", "0", "0", "0", "1", "200", "25", "2", "2")
                  create.dgCreateProfile.Rows.Add("", "0", "0", "0", "1", "300", "25", "1", "2")
              End Sub)
        ' Started before the click, because the store and load dialogs are modal and hold the UI
        ' thread. The script waits for each dialog, types the name "Nested" with Return, then
        ' presses Tab and Space on the second dialog.
        Process.Start("sh", "-c ""xdotool search --sync --name 'Store irradiance profile' windowfocus --sync type Nested; xdotool key Return; sleep 1; xdotool search --sync --name 'Load new profile' windowfocus --sync key Tab space""")
        ' BeginInvoke leaves the test thread free while the dialogs are open, and the wait gives
        ' the click and both dialogs 30 s to finish.
        Assert.True(P.Main.BeginInvoke(New Action(Sub() create.btCreate.PerformClick())).AsyncWaitHandle.WaitOne(30000))
        Dim stored = P.Main.DefaultProfileDir & "Nested.irtp"
        ' Only the first column, E, of each stored line is compared, which matches the trace of
        ' the loops.
        Assert.Equal({"100.0", "200.0", "200.0", "300.0", "100.0", "200.0", "200.0", "300.0"}, IO.File.ReadAllLines(stored).Select(Function(l) l.Split(ControlChars.Tab)(0)))
        IO.File.Delete(stored)
        P.Run(Sub()
                  create.dgCreateProfile.Rows.Clear()
                  create.Close()
              End Sub)
    End Sub
End Class
