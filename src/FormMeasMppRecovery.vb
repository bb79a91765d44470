' Collects the settings for an MPP recovery measurement on FormMain's channels and starts or stops
' that run. On load, the curve and profile lists are filled from FormMain's pools, and the channel
' checkboxes are shown or hidden from each channel link. START writes the selections into
' FormMain's shared MpptMeas fields, asks MpptMeasValidate for a result code, and calls
' MpptMeasRun only when no listed error code comes back. ABORT resets the per-channel status and
' the in-progress flag that Load and the run share.
Option Explicit On

Public Class FormMeasMppRecovery

  Private Sub btChanAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btChanAll.Click
    ' Does nothing while the panel is disabled, and only visible checkboxes end up checked.
    If fpChannels.Enabled Then
      For Each ChkBx In fpChannels.Controls
        With ChkBx
          .Checked = .Visible
        End With
      Next
    End If
  End Sub

  Private Sub btChanNone_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btChanNone.Click
    If fpChannels.Enabled Then
      For Each ChkBx In fpChannels.Controls
        With ChkBx
          .Checked = False
        End With
      Next
    End If
  End Sub

  Private Sub FormMeasMppRecovery_Load(sender As Object, e As EventArgs) Handles Me.Load
    cbCurves.Items.Clear()
    cbProfiles.Items.Clear()
    cbCurves.Text = vbNullString
    cbProfiles.Text = vbNullString

    Dim Curve As FormMain.oCurve
    Dim Profile As FormMain.oProfile
    Dim Lnk As BelmeRixLink

    With FormMain

      For i = 0 To .CurvePool.Count - 1
        Curve = DirectCast(.CurvePool(i), FormMain.oCurve)
        cbCurves.Items.Add(Curve.CurveName)
      Next

      For i = 0 To .ProfilePool.Count - 1
        Profile = DirectCast(.ProfilePool(i), FormMain.oProfile)
        cbProfiles.Items.Add(Profile.Name)
      Next

      If cbCurves.Items.Count > 0 Then cbCurves.SelectedIndex = 0
      If cbProfiles.Items.Count > 0 Then cbProfiles.SelectedIndex = 0

      ' Channel visibility is left unchanged while a measurement runs.
      If Not .MpptMeasInProgress Then
        For i = 0 To .ChannelsPool.Count - 1
          Lnk = DirectCast(.ChannelsPool.Item(i), BelmeRixLink)
          ' Checkboxes match channels by position. A checkbox is shown only when MaxVoc is
          ' non-zero and the channel is either a group master or has a GroupStatus that converts
          ' to False.
          fpChannels.Controls.Item(i).Visible = Not (Lnk.MaxVoc = 0) And (Lnk.GroupMaster Or Not CBool(Lnk.GroupStatus))
        Next
      End If

    End With

  End Sub

  Private Sub btSTART_Click(sender As Object, e As EventArgs) Handles btSTART.Click
    With FormMain
      Dim ChkBx As CheckBox
      Dim Result As Byte

      .MpptMeasCurveName = CStr(cbCurves.SelectedItem)
      .MpptMeasProfileName = CStr(cbProfiles.SelectedItem)

      For Each ChkBx In fpChannels.Controls
        ' The checkbox text after its first two characters is a one-based channel number, so a
        ' suffix of "3" sets index 2.
        .MpptMeasSelectedChannels(CInt(ChkBx.Text.Substring(2)) - 1) = ChkBx.Checked
      Next

      ' Time values are scaled to ticks by CurveTicks; for example, 1.5 with CurveTicks 10 gives
      ' 15.
      .MpptMeasTrigRise = CInt(udTriggerRise.Value * .CurveTicks)
      .MpptMeasMaxRise = CInt(udMaxRise.Value * .CurveTicks)
      ' Sets a window centred on the MPP value; for example, 80 with a tolerance of 5 gives High
      ' 85 and Low 75.
      .MpptMeasHighRise = CSng(udMppRise.Value + udTolRise.Value)
      .MpptMeasLowRise = CSng(udMppRise.Value - udTolRise.Value)

      .MpptMeasTrigFall = CInt(udTriggerFall.Value * .CurveTicks)
      .MpptMeasMaxFall = CInt(udMaxFall.Value * .CurveTicks)
      .MpptMeasHighFall = CSng(udMppFall.Value + udTolFall.Value)
      .MpptMeasLowFall = CSng(udMppFall.Value - udTolFall.Value)

      ' Any code not listed below, 0 included, falls through and starts the run.
      Result = .MpptMeasValidate()

      If Result = 1 Then
        MsgBox("Invalid curve name.", vbOKOnly + vbCritical, "Measure MPPT Recovery")
        Exit Sub
      ElseIf Result = 2 Then
        MsgBox("Invalid profile name.", vbOKOnly + vbCritical, "Measure MPPT Recovery")
        Exit Sub
      ElseIf Result = 3 Then
        MsgBox("No channels were selected.", vbOKOnly + vbCritical, "Measure MPPT Recovery")
        Exit Sub
      ElseIf Result = 4 Then
        MsgBox("Invalid raising edge trigger.", vbOKOnly + vbCritical, "Measure MPPT Recovery")
        Exit Sub
      ElseIf Result = 5 Then
        MsgBox("Invalid falling edge trigger.", vbOKOnly + vbCritical, "Measure MPPT Recovery")
        Exit Sub
      ElseIf Result = 8 Then
        MsgBox("One or more channels are executing a profile.", vbOKOnly + vbCritical, "Measure MPPT Recovery")
        Exit Sub
      ElseIf Result = 9 Then
        MsgBox("One or more channels are dead.", vbOKOnly + vbCritical, "Measure MPPT Recovery")
        Exit Sub
      End If

      ' Old results are cleared and START is locked before the run begins.
      dgMppResults.Rows.Clear()
      btSTART.Enabled = False
      btSTART.Text = "BUSY"
      btABORT.Enabled = True
      .MpptMeasRun()
    End With
  End Sub

  Private Sub btABORT_Click(sender As Object, e As EventArgs) Handles btABORT.Click
    With FormMain
      ' Clears the status of every channel before dropping the in-progress flag that Load checks.
      For i = 0 To .ChannelsPool.Count - 1
        .MpptMeasStatus(i) = 0
      Next
      .MpptMeasInProgress = False
    End With
    btABORT.Enabled = False
    btSTART.Enabled = True
    btSTART.Text = "START"
  End Sub
End Class
