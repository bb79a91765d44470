''' <summary>
''' Lets the user set a grouping type and group number for each channel in FormMain.ChannelsPool
''' through a grid, then applies the settings. Grid rows match pool entries by index, and channels
''' with zero MaxVoc are hidden. Applying is refused while a profile, datalogging or an MPPT
''' measurement is running. Otherwise it turns outputs off, clears curves, profiles and the channel
''' selections on other forms, and selects the first available channel. It then calls
''' FormMain.SetupChannelGrouping, whose status code decides whether the form closes or shows a
''' message naming the problem group.
''' </summary>
Public Class FormChannelGrouping
    Private Sub FormChannelGrouping_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim x As BelmeRixLink

        ' Row i of the grid describes pool entry i, so the grid needs at least as many rows as the
        ' pool.
        For i As Integer = 0 To FormMain.ChannelsPool.Count - 1
            x = FormMain.ChannelsPool(i)
            dgGrouping.Rows(i).Cells(3).Value = FormMain.GroupingText(x.GroupStatus)
            ' Group numbers are stored from zero but shown from one, so a stored 0 appears as "1".
            dgGrouping.Rows(i).Cells(4).Value = (x.GroupNumber + 1).ToString

            ' Channels with no voltage rating are hidden, and btALL_Click relies on that
            ' visibility.
            If x.MaxVoc = 0 Then
                dgGrouping.Rows(i).Visible = False
            Else
                dgGrouping.Rows(i).Visible = True
            End If
        Next i
    End Sub

    Private LastGroup As Integer

    Private Sub btApply_Click(sender As Object, e As EventArgs) Handles btApply.Click
        Dim retData(1) As Integer
        Dim firstChFound As Integer = 0


        If FormMain.SystemDynamicMode Then
            MsgBox("Please stop profile execution before changing channel grouping.", MsgBoxStyle.Exclamation, "Channels Grouping Setup")
            Exit Sub
        End If

        If FormMain.LogActive Then
            MsgBox("Please stop datalogging before changing channel grouping.", MsgBoxStyle.Exclamation, "Channels Grouping Setup")
            Exit Sub
        End If

        If FormMain.MpptMeasInProgress Then
            MsgBox("Please stop MPPT recovery time measurement before changing channel grouping.", MsgBoxStyle.Exclamation, "Channels Grouping Setup")
            Exit Sub
        End If

        ' Past this point, outputs are reset and relays opened before the new grouping is
        ' validated.
        If MsgBox("All output channels will now be turned off.", MsgBoxStyle.OkCancel, "Channels Grouping Setup") = MsgBoxResult.Cancel Then Exit Sub

        FormMain.ClearAllCurves()
        FormMain.PSmodeAllReset()
        FormMain.ClearAllProfiles()
        FormMain.OpenAllRelays()

        For Each chk In FormDatalogging.fpLogChannels.Controls
            chk.checked = False
        Next

        For Each chk In FormMeasMppRecovery.fpChannels.Controls
            chk.checked = False
        Next

        ' firstChFound is one-based (pool index 2 gives 3) and stays 0 if no channel has MaxVoc
        ' above zero.
        For i6 = 0 To FormMain.ChannelsPool.Count - 1
            If CType(FormMain.ChannelsPool(i6), BelmeRixLink).MaxVoc > 0 Then
                firstChFound = i6 + 1
                Exit For
            End If
        Next


        FormMain.CurrentChannel = firstChFound
        FormMain.CurrentChannelChanged = True


        For Each ctrl In FormMain.ChannelsPanel.Controls

            ' Every tile except TileControlZero is accessed late-bound, and only the tile whose
            ' ChannelNumber equals firstChFound is selected.
            If ctrl.GetType IsNot GetType(TileControlZero) Then
                If ctrl.ChannelNumber = firstChFound Then
                    ctrl.TileSelected = True
                Else
                    ctrl.TileSelected = False
                End If

                ctrl.Update()
            End If

        Next ctrl

        ' Converts back to a zero-based pool index.
        FormMain.WriteChannelInfoOnGui(firstChFound - 1)


        ' The returned array replaces retData: element 0 is the status, 1 the group number, and 2
        ' the grouping type index passed to GroupingText.
        retData = FormMain.SetupChannelGrouping

        ' Status 0 closes the form, while codes 1 to 5 leave it open so the grid can be corrected.
        If retData(0) = 0 Then
            Me.Close()
            Exit Sub
        End If

        If retData(0) = 3 Then
            MsgBox(FormMain.GroupingText(retData(2)) & " group " & retData(1) & " only has one channel assigned.", MsgBoxStyle.Exclamation, "Channels Grouping Setup")
        End If


        If retData(0) = 4 Then
            MsgBox(FormMain.GroupingText(retData(2)) & " group " & retData(1) & " has too many channels assigned.", MsgBoxStyle.Exclamation, "Channels Grouping Setup")
        End If

        If retData(0) = 1 Then
            MsgBox(FormMain.GroupingText(retData(2)) & " group " & retData(1) & " members have incompatible voltage ratings.", MsgBoxStyle.Exclamation, "Channels Grouping Setup")
        End If

        If retData(0) = 2 Then
            MsgBox(FormMain.GroupingText(retData(2)) & " group " & retData(1) & " members have incompatible current ratings.", MsgBoxStyle.Exclamation, "Channels Grouping Setup")
        End If

        If retData(0) = 5 Then
            MsgBox(FormMain.GroupingText(retData(2)) & " group " & retData(1) & " members have incompatible operating mode.", MsgBoxStyle.Exclamation, "Channels Grouping Setup")
        End If


    End Sub

    Private Sub btRESET_Click(sender As Object, e As EventArgs) Handles btRESET.Click
        ' Cancelling a pending cell edit stops it from being committed over the values written
        ' below.
        dgGrouping.CancelEdit()
        dgGrouping.ClearSelection()

        ' Hidden rows are reset as well.
        For Each row In dgGrouping.Rows
            row.Cells(3).Value = FormMain.GroupingText(0)
            row.Cells(4).Value = "1"
        Next

    End Sub

    Private Sub btALL_Click(sender As Object, e As EventArgs) Handles btALL.Click
        dgGrouping.CancelEdit()
        dgGrouping.ClearSelection()

        For Each row In dgGrouping.Rows
            ' Only visible rows, that is channels with MaxVoc above zero, get grouping type 1 and
            ' group 1.
            If row.visible = True Then
                row.Cells(3).Value = FormMain.GroupingText(1)
                row.Cells(4).Value = "1"
            End If
        Next
    End Sub
End Class
