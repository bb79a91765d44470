Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Threading

''' <summary>
''' Arrays (job 12), driving a channel from its tile (job 13) and channel grouping (job 15) in the
''' running demo program. Drops reach the cells and tiles as DragDrop events carrying the
''' {kind, number} payload the curve, profile and array sources send.
''' </summary>
<Collection("Program")>
Public Class ArrayChannelTests
    ''' <summary>
    ''' The shared demo program the tests drive; every read or change of its forms and pools is
    ''' wrapped in a P.Run lambda, while waits and socket traffic stay outside.
    ''' </summary>
    Private ReadOnly P As DemoProgram

    Public Sub New(ByVal program As DemoProgram)
        P = program
    End Sub

    ''' <summary>Adds a curve as a remote client does and returns its 1-based number.</summary>
    Private Function AddCurve(ByVal name As String, ByVal voc As Integer, ByVal isc As Integer) As Integer
        File.Delete(P.Main.DefaultCurveDir & name & ".crv")
        Using client As New TcpClient("127.0.0.1", 5025)
            ' The MPP point is set at 80 % of Voc and 92 % of Isc, so 40 V and 10 A give an MPP
            ' near 32 V and 9.2 A. The trailing *OPC? asks the server to answer only once the
            ' commands before it have completed.
            Dim line As String = "CURV:VI " & voc & "," & isc & ";MPP " & voc * 0.8 & "," & isc * 0.92 & ";ADD '" & name & "';*OPC?" & vbCrLf
            ' ASCII encodes one byte per character, so line.Length is also the byte count to send.
            client.GetStream.Write(Encoding.ASCII.GetBytes(line), 0, line.Length)
            Dim buf(99) As Byte
            ' The blocking read waits for the *OPC? reply, so the lookup below runs only after the
            ' ADD has been handled.
            client.GetStream.Read(buf, 0, buf.Length)
        End Using
        Dim number As Integer
        ' FindIndex gives -1 when no curve has the name, so the result is 0 in that case, and
        ' otherwise the 0-based pool index plus one.
        P.Run(Sub() number = P.Main.CurvePool.Cast(Of BelmeRix.FormMain.oCurve).ToList.FindIndex(Function(c) c.CurveName = name) + 1)
        Return number
    End Function

    Private Sub RemoveCurve(ByVal number As Integer)
        P.Run(Sub()
                  ' The main form removes by 0-based index, so the 1-based number is shifted down
                  ' before the curve panel is renumbered.
                  P.Main.RemoveCurve(number - 1)
                  P.Main.UpdateCurveNumbers(P.Main.IvCurvePanel)
              End Sub)
    End Sub

    ''' <summary>A drop of {kind, number} on a control, as Windows Forms delivers it.</summary>
    Private Shared Sub Drop(ByVal target As Control, ByVal kind As Integer, ByVal number As Integer)
        ' The payload is an Integer array {kind, number}; these tests use kind 1 for a curve
        ' number and kind 3 for a 1-based array number.
        Dim data As New DataObject(New Integer() {kind, number})
        ' OnDragDrop is protected on Control, so reflection with NonPublic and Instance is needed
        ' to call it; it raises the control's DragDrop handlers without a real mouse drag.
        Dim onDrop = GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance)
        onDrop.Invoke(target, {New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
    End Sub

    <Fact>
    Public Sub ArrayTakesCurvesOnCellsAndHeaderIsEditedAndRunsOnAChannel()
        Dim k = AddCurve("Array test curve", 40, 10)
        P.Run(Sub()
                  With P.Main
                      .AddArray(2, 2, "Test array")
                      .UpdateArrayNumbers(.ArrayPanel)
                      Dim arr = CType(.ArrayPanel.Controls(.ArrayPanel.Controls.Count - 1), BelmeRix.ArrayControl)
                      Dim cell = CType(arr.pnArray.Controls(0), BelmeRix.CellControl)
                      Drop(cell, 1, k)
                      Assert.Equal("C" & k, cell.lbC.Text)
                      ' Only string 1 has a module yet: its 40 V, 10 A.
                      Assert.StartsWith("Voc: 40 V Isc: 10 A", .ChartResults.Controls("lbParms1").Text)
                      ' Dropping on the array name fills every cell, so the 2 × 2 array of 40 V,
                      ' 10 A modules reads 80 V and 20 A.
                      Drop(arr.lbArrayName, 1, k)
                      Assert.StartsWith("Voc: 80 V Isc: 20 A", .ChartResults.Controls("lbParms1").Text)
                      Assert.Equal("Test array", .ChartResults.zdGraph.GraphPane.Title.Text)

                      ' The spreadsheet keeps an entry in range and flags one out of range.
                      Dim sheet = BelmeRix.My.MyProject.Forms.FormArraySpreadSheet
                      ' The pool is indexed by the array's TabIndex as it stands, while the
                      ' channel drop further down passes TabIndex + 1.
                      sheet.ary = .ArrayPool(arr.TabIndex)
                      sheet.ArrayID = arr.TabIndex
                      sheet.PreviewFlag = True
                      sheet.Show()
                      Dim irr = sheet.dgArray.Rows(0).Cells(2)
                      sheet.dgArray.CurrentCell = irr
                      ' 5000 must be refused with an error text; 500 must then be stored as the
                      ' Double 500.0 with the error cleared.
                      irr.Value = "5000"
                      Assert.Equal("Out of range", irr.ErrorText)
                      irr.Value = "500"
                      Assert.Equal(500.0, irr.Value)
                      Assert.True(String.IsNullOrEmpty(irr.ErrorText))
                      ' Power text taken before Set, so the change after the edit can be checked.
                      Dim full = .ChartResults.Controls("lbParms0").Text
                      sheet.btSet.PerformClick()
                      sheet.Close()
                      ' Half the light on one module lowers the array power in the preview.
                      Assert.Equal(500.0, CType(.ArrayPool(arr.TabIndex), BelmeRix.FormMain.oArray).CalcArray(1, 0).E)
                      Assert.NotEqual(full, .ChartResults.Controls("lbParms0").Text)

                      ' An array row dropped on channel 2 runs the array there; deleting the
                      ' selected array takes it off the channel again.
                      Dim tile = .ChannelsPanel.Controls(2)
                      ' Tile 2 in the channels panel pairs with ChannelsPool(1), so panel index =
                      ' pool index + 1; the same pairing holds for tile 3 and pool index 2 below.
                      Drop(tile, 3, arr.TabIndex + 1)
                      Dim link = CType(.ChannelsPool(1), BelmeRix.BelmeRixLink)
                      Assert.Equal("Test array", link.ArrayModel.ArrayName)
                      ' The first point of the transferred voltage curve must equal the array's 80
                      ' V Voc to one decimal place.
                      Assert.Equal(80.0, link.VcurveTrans(0), 1)
                      arr.Selected = True
                      .SelectedToolStripMenuItem1.PerformClick()
                      Assert.DoesNotContain(.ArrayPool.Cast(Of BelmeRix.FormMain.oArray), Function(a) a.ArrayName = "Test array")
                      ' Late binding through Object reads ArrayNum from the tile without a cast to
                      ' its type.
                      Assert.Equal(0, CType(tile, Object).ArrayNum)
                      Assert.Equal("C.0", link.CurveName)
                  End With
              End Sub)
        ' Runs outside the lambda because RemoveCurve makes its own P.Run call.
        RemoveCurve(k)
    End Sub

    <Fact>
    Public Sub AddArrayRefusesMoreModulesThanTheLimit()
        P.Run(Sub()
                  Dim form = BelmeRix.My.MyProject.Forms.FormAddArray
                  form.Show()
                  ' 10 elements × 11 strings = 110 modules must be refused, while 10 × 10 = 100
                  ' must be accepted.
                  form.udElements.Value = 10 : form.udStrings.Value = 11
                  Assert.True(form.lbTooManyModules.Visible)
                  Assert.False(form.btAdd.Enabled)
                  Assert.Equal("", form.tbVoc.Text)
                  form.udStrings.Value = 10
                  Assert.False(form.lbTooManyModules.Visible)
                  form.Close()
              End Sub)
    End Sub

    <Fact>
    Public Sub ChannelTileExecutesCurveSetsIrradianceAndSwitchesOutput()
        Dim k = AddCurve("Tile test curve", 40, 10)
        ' Declared outside the lambda so the polling loops below can read the tile and link.
        Dim tile As BelmeRix.TileControl_LPW = Nothing
        Dim link As BelmeRix.BelmeRixLink = Nothing
        P.Run(Sub()
                  tile = P.Main.ChannelsPanel.Controls(3)
                  link = P.Main.ChannelsPool(2)
                  Drop(tile, 1, k)
                  Assert.Equal("Tile test curve", link.CurveName)
                  Dim irr = BelmeRix.My.MyProject.Forms.FormSetIrrTemp
                  ' Tag 3 matches tile 3 and ChannelsPool(2), the link whose E is checked after
                  ' Set.
                  irr.Tag = 3
                  irr.Show()
                  irr.tbE.Text = "500"
                  irr.btSET.PerformClick()
                  irr.Close()
                  Assert.Equal(500.0, link.E)
                  ' The same button switches the output off again further down.
                  tile.btON.PerformClick()
              End Sub)
        Dim volts As Single
        ' Polls for up to 40 × 250 ms = 10 s, sleeping outside P.Run and reading the voltage
        ' inside it each pass.
        For i = 1 To 40
            Thread.Sleep(250)
            P.Run(Sub() volts = link.OutputVoltage)
            If volts > 30 Then Exit For
        Next
        Assert.InRange(volts, 30.0F, 41.0F)
        P.Run(Sub() tile.btON.PerformClick())
        For i = 1 To 40
            Thread.Sleep(250)
            P.Run(Sub() volts = link.OutputVoltage)
            If volts < 1 Then Exit For
        Next
        Assert.InRange(volts, -1.0F, 1.0F)
        ' Runs curve 0 on channel 3, returning that channel to the state the grouping test also
        ' uses when it resets channels 1 and 2.
        P.Run(Sub() P.Main.ExecuteCurve(0, 3, True))
        RemoveCurve(k)
    End Sub

    ''' <summary>Sets the grouping grid as a user does and applies it as APPLY does.</summary>
    Private Function ApplyGrouping(ParamArray wiring() As Integer) As Integer()
        ' Rows beyond the given wiring get code 0, so ApplyGrouping() with no arguments writes 0
        ' on every row and undoes any grouping.
        Dim grid = BelmeRix.My.MyProject.Forms.FormChannelGrouping.dgGrouping
        For i = 0 To grid.Rows.Count - 1
            grid.Rows(i).Cells(3).Value = P.Main.GroupingText(If(i < wiring.Length, wiring(i), 0))
            grid.Rows(i).Cells(4).Value = "1"
        Next
        ' The returned Integer array is what the tests compare; an all-zero wiring yields {0, 0,
        ' 0}.
        Return P.Main.SetupChannelGrouping()
    End Function

    <Fact>
    Public Sub GroupingRulesRefuseMismatchedOrSingleChannels()
        P.Run(Sub()
                  ' Channels 1 and 2 are rated 600 V 10 A and 300 V 20 A.
                  Assert.Equal({1, 1, 1}, ApplyGrouping(1, 1))
                  Assert.Equal({2, 1, 2}, ApplyGrouping(2, 2))
                  Assert.Equal({3, 1, 2}, ApplyGrouping(0, 2))
                  Assert.Equal({0, 0, 0}, ApplyGrouping())
              End Sub)
    End Sub

    <Fact>
    Public Sub ParallelGroupRunsTheMasterCurveOnEveryMember()
        Dim k = AddCurve("Group test curve", 40, 10)
        P.Run(Sub()
                  Dim ch1 = CType(P.Main.ChannelsPool(0), BelmeRix.BelmeRixLink)
                  Dim ch2 = CType(P.Main.ChannelsPool(1), BelmeRix.BelmeRixLink)
                  ' Channel 2 rated as channel 1 for the time of the test.
                  ch2.MaxVoc = 600 : ch2.MaxIsc = 10
                  Try
                      Assert.Equal(0, ApplyGrouping(1, 1)(0))
                      Assert.True(ch1.GroupMaster)
                      ' Two 10 A members in parallel give a group Isc of 20 A, and each of the two
                      ' carries a share of 1/2 = 0.5.
                      Assert.Equal(20.0, ch2.GroupMaxIsc)
                      Assert.Equal(0.5, ch2.GroupShare)
                      ' The curve runs only on channel 1, the master, yet channel 2 must then
                      ' carry the same curve name.
                      P.Main.ExecuteCurve(k, 1, True)
                      Assert.Equal("Group test curve", ch2.CurveName)
                  Finally
                      ch2.MaxVoc = 300 : ch2.MaxIsc = 20
                      ' Grouping is cleared before both channels get curve 0, so the next test
                      ' starts from ungrouped, reset channels.
                      ApplyGrouping()
                      P.Main.ExecuteCurve(0, 1, True)
                      P.Main.ExecuteCurve(0, 2, True)
                  End Try
                  Assert.False(ch1.GroupMaster)
                  ' After ungrouping, channel 2's GroupMaxIsc must read 20, matching its restored
                  ' 20 A rating.
                  Assert.Equal(20.0, ch2.GroupMaxIsc)
              End Sub)
        RemoveCurve(k)
    End Sub
End Class
