''' <summary>
''' A Windows Forms user control that shows one channel's readings and status and lets the operator
''' act on that channel. The hosting code writes the public fields (measurements, trip flags, curve,
''' profile and array numbers) and then calls UpdateTile, which reads the matching channel object
''' from FormMain.ChannelsPool and repaints labels, tooltips and colors. Clicks, double-clicks and
''' drag-and-drop go back through FormMain to switch the output relay, assign or clear curves,
''' profiles and arrays, reset trips, or open an editing form beside the mouse. Changes made on the
''' selected tile also set FormMain.CurrentChannelChanged so the main form picks them up.
''' </summary>
Public Class TileControl_HPW
    Public CommStatusOk As Boolean = False
    Public TileSelected As Boolean = False
    Public Emg As Boolean = False
    Public Ovp As Boolean = False
    Public Flt As Boolean
    Public PowerSupplyOn As Boolean = False
    Public OPP As Boolean
    Public OTP As Boolean
    Public OCP As Boolean
    ''' <summary>
    ''' Declared without a type; UpdateTile compares it with the BelmeRixLink.Grouping series and
    ''' parallel values and shows no label for anything else.
    ''' </summary>
    Public GroupingStatus
    ''' <summary>
    ''' For CurveNum, ProfNum and ArrayNum, 0 means nothing is assigned; the drop and double-click
    ''' handlers clear curve and profile when an array is set and clear the array when a curve or
    ''' profile is set.
    ''' </summary>
    Public CurveNum As Integer
    Public ProfNum As Integer
    Public ArrayNum As Integer
    Public ChannelNumber As Integer
    Public Volts As Double
    Public Amps As Double
    Public Watts As Double
    ''' <summary>
    ''' These are passed to Double.ToString, so with "F2" a reading of 12.3 is shown as 12.30.
    ''' </summary>
    Public VoltsFormat As String
    Public AmpsFormat As String
    Public WattsFormat As String
    Public Clip As Boolean = False
    ''' <summary>
    ''' A value of 1 shows the orange arrow graphic; any other value shows the power supply's ready
    ''' state instead.
    ''' </summary>
    Public ButtonStatus As Integer
    Public ButtonTimer As Integer
    Public OutputRelay As Boolean
    ''' <summary>
    ''' The two fonts are built once and swapped onto lbONOFF on each refresh, so UpdateTile creates
    ''' no Font objects.
    ''' </summary>
    Private ReadOnly ButtonFontLarge As New Font("Arial", 18, FontStyle.Bold)
    Private ReadOnly ButtonFontSmall As New Font("Arial", 11, FontStyle.Bold)

    Private Sub btOFF_Click(sender As Object, e As EventArgs) Handles btOFF.Click
        FormMain.OutputRelayControl(False, ChannelNumber)
    End Sub

    Private Sub btON_Click(sender As Object, e As EventArgs) Handles btON.Click
        FormMain.OutputRelayControl(True, ChannelNumber)
    End Sub

    Private Sub btSEL_Click(sender As Object, e As EventArgs) Handles btSEL.Click
        ' Selection is exclusive, so every other tile is cleared first; clicking a tile that is
        ' already selected does nothing.
        If TileSelected = False Then
            For Each tile In FormMain.ChannelsPanel.Controls
                ' Tiles of type TileControlZero are skipped; every other control in the panel is
                ' accessed late-bound for TileSelected and update.
                If tile.GetType IsNot GetType(TileControlZero) Then
                    tile.TileSelected = False
                    tile.update()
                End If
            Next
            TileSelected = True
            Update()
            FormMain.CurrentChannel = ChannelNumber
            FormMain.CurrentChannelChanged = True
        End If
    End Sub

    Public Sub UpdateTile()
        lbCH.Text = ChannelNumber

        ' Without communication the whole tile is disabled and greyed, its indicators are cleared,
        ' and it returns before reading the channel pool.
        If Not CommStatusOk Then
            Enabled = False
            BackColor = Color.LightGray
            lbOTEMP.BackColor = Color.Transparent
            lbOVP.BackColor = Color.Transparent
            lbFLT.BackColor = Color.Transparent
            lbSER.Text = Nothing
            lbCRV.Text = Nothing
            lbPRF.Text = Nothing
            lbCLIP.Text = Nothing
            lbModel.BackColor = Color.Transparent
            Exit Sub
        End If
        Dim channel As BelmeRixLink
        Dim ovpval As Single
        Dim oipval As Single
        Dim OVPTxt As String = Nothing
        Dim curvename As String
        Dim profilename As String
        Dim arrayprofilename As String = Nothing

        ' ChannelNumber is 1-based while the pool and group lookups are 0-based, so channel 1
        ' reads index 0.
        channel = FormMain.ChannelsPool(ChannelNumber - 1)
        ovpval = FormMain.GetGroupOvp(ChannelNumber - 1)
        oipval = FormMain.GetGroupOip(ChannelNumber - 1)
        ' Builds a two-line tooltip; for example a group OVP of 60 and OIP of 8.5 gives "60.00V"
        ' over "8.50A".
        OVPTxt = ovpval.ToString("F2") & "V" & vbLf & oipval.ToString("F2") & "A"
        curvename = channel.CurveName
        profilename = channel.ProfileName
        If channel.ArrayModel IsNot Nothing Then
            arrayprofilename = channel.ArrayModel.ArrayName
        End If

        ' Each tooltip is set only when its text has changed, so repeated refreshes don't reassign
        ' it.
        If ToolTipTile.GetToolTip(lbCRV) <> curvename Then
            ToolTipTile.SetToolTip(lbCRV, curvename)
        End If
        ' With no array the profile label's tooltip shows the profile name; with an array it shows
        ' the array name.
        If ArrayNum = 0 And
           ToolTipTile.GetToolTip(lbPRF) <> profilename Then
            ToolTipTile.SetToolTip(lbPRF, profilename)
        End If
        If ArrayNum > 0 And
           ToolTipTile.GetToolTip(lbPRF) <> arrayprofilename Then
            ToolTipTile.SetToolTip(lbPRF, arrayprofilename)
        End If

        If ToolTipTile.GetToolTip(lbOVP) <> OVPTxt Then
            ToolTipTile.SetToolTip(lbOVP, OVPTxt)
        End If

        Enabled = True

        ' Power-supply mode gets a yellow-on-black model label and hides the profile label, since
        ' profiles are not shown in that mode.
        If channel.PSmode = True Then
            lbModel.BackColor = Color.Black
            lbModel.ForeColor = Color.Yellow
            BackColor = Color.LemonChiffon
            lbPRF.Visible = False
        Else
            lbModel.BackColor = Color.Blue
            lbModel.ForeColor = Color.White
            BackColor = Color.LightBlue
            lbPRF.Visible = True
        End If

        lbVolts.Text = Volts.ToString(VoltsFormat)
        lbAmps.Text = Amps.ToString(AmpsFormat)
        lbWatts.Text = Watts.ToString(WattsFormat)

        If TileSelected Then
            btSEL.BackColor = Color.Orange
        Else
            btSEL.BackColor = Color.FromKnownColor(KnownColor.Control)
        End If

        ' The over-temperature light is orange only while FormMain.BlinkTimer is below 2, so it
        ' flashes as that counter cycles.
        If OTP And FormMain.BlinkTimer < 2 Then
            lbOTEMP.BackColor = Color.Orange
        Else
            lbOTEMP.BackColor = Color.Transparent
        End If

        If Ovp Then
            lbOVP.BackColor = Color.Tomato
        Else
            lbOVP.BackColor = Color.Transparent
        End If

        If Emg Then
            lbFLT.BackColor = Color.Tomato
        Else
            lbFLT.BackColor = Color.Transparent
        End If

        If GroupingStatus = BelmeRixLink.Grouping.GROUP_SERIES Then
            lbSER.Text = "SER"
        ElseIf GroupingStatus = BelmeRixLink.Grouping.GROUP_PARALLEL Then
            lbSER.Text = "PAR"
        Else
            lbSER.Text = Nothing
        End If

        ' The curve label is blank when an array is assigned.
        If ArrayNum = 0 Then
            lbCRV.Text = "C" & CurveNum
        Else
            lbCRV.Text = Nothing
        End If

        ' Profile wins over array, and array over external simulation; for example ProfNum 0 with
        ' ArrayNum 4 shows "A4".
        If ProfNum > 0 Then
            lbPRF.Text = "P" & ProfNum
        ElseIf ArrayNum > 0 Then
            lbPRF.Text = "A" & ArrayNum
        ElseIf channel.ExternalSim Then
            lbPRF.Text = "EXT"
        Else
            lbPRF.Text = Nothing
        End If

        If Clip Then
            lbCLIP.Text = "CLIP"
        Else
            lbCLIP.Text = Nothing
        End If

        'On / Off button graphic
        If ButtonStatus = 1 Then
            lbONOFF.BackColor = Color.Orange
            lbONOFF.Text = "<< >>"
            lbONOFF.Font = ButtonFontLarge
        Else
            lbONOFF.Font = ButtonFontSmall
            If PowerSupplyOn Then
                lbONOFF.BackColor = Color.SeaGreen
                lbONOFF.Text = "PS" & vbLf & "READY"
            Else
                lbONOFF.BackColor = Color.Red
                lbONOFF.Text = "PS" & vbLf & "NOT READY"
            End If
        End If

        ' The ON and OFF buttons mirror each other: whichever matches the relay state is dark red
        ' and the other is black.
        If OutputRelay Then
            btON.BackColor = Color.DarkRed
        Else
            btON.BackColor = Color.Black
        End If

        If Not OutputRelay Then
            btOFF.BackColor = Color.DarkRed
        Else
            btOFF.BackColor = Color.Black
        End If

    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub TileControl_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        ' The drag payload is an Integer array of [kind, number], where kind 1 is a curve, 2 a
        ' profile and 3 an array.
        Dim result(1) As Integer
        If e.AllowedEffect = DragDropEffects.Copy Then
            result = e.Data.GetData(GetType(Integer()))
        End If

        ' Dropping a curve sets the curve number, drops any array and runs the curve on the
        ' hardware at once.
        If result(0) = 1 Then
            CurveNum = result(1)
            If ArrayNum > 0 Then
                ArrayNum = 0
            End If
            FormMain.ExecuteCurve(CurveNum, ChannelNumber, True)
            If TileSelected Then
                FormMain.CurrentChannelChanged = True
            End If
        End If
        If result(0) = 2 Then
            ProfNum = result(1)
            ' When a profile is dropped on a channel that had an array, the curve is reset to 0
            ' and executed before the profile is assigned.
            If ArrayNum > 0 Then
                ArrayNum = 0
                CurveNum = 0
                FormMain.ExecuteCurve(CurveNum, ChannelNumber, True)
            End If
            FormMain.AssignProfile(ProfNum, ChannelNumber)
            If TileSelected Then
                FormMain.CurrentChannelChanged = True
            End If
        End If

        ' Dropping an array clears profile and curve and assigns profile 0 before the array, so
        ' the channel is left with only the array.
        If result(0) = 3 Then
            ArrayNum = result(1)
            ProfNum = 0
            CurveNum = 0
            FormMain.AssignProfile(ProfNum, ChannelNumber)
            FormMain.AssignArray(ArrayNum, ChannelNumber, True)
            If TileSelected Then
                FormMain.CurrentChannelChanged = True
            End If
        End If

        ' The tile is repainted after every drop, whatever its kind.
        UpdateTile()

    End Sub

    Private Sub TileControl_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver
        Dim channel As BelmeRixLink
        channel = FormMain.ChannelsPool(ChannelNumber - 1)
        ' Dynamic and external-simulation channels refuse all drops, which is what keeps DragDrop
        ' from firing for them.
        If channel.Dynamic Or channel.ExternalSim Then
            e.Effect = DragDropEffects.None
            Return
        End If
        If e.Data.GetDataPresent(GetType(Integer())) Then
            Dim result(1) As Integer
            result = e.Data.GetData(GetType(Integer()))
            ' Only kinds 1 to 3 are accepted; any other payload leaves the effect as it was.
            If result(0) = 1 Or result(0) = 2 Or result(0) = 3 Then
                e.Effect = DragDropEffects.Copy
            End If
        End If
    End Sub

    Private Sub lbCRV_DoubleClick(sender As Object, e As EventArgs) Handles lbCRV.DoubleClick
        ' Double-clicking the curve label unassigns the curve, only when one is set and the
        ' channel is neither dynamic nor external.
        If CurveNum <> 0 Then
            Dim channel As BelmeRixLink
            channel = FormMain.ChannelsPool(ChannelNumber - 1)
            If Not channel.Dynamic And
               Not channel.ExternalSim Then
                CurveNum = 0
                ' The tile is repainted before ExecuteCurve runs, so the cleared label shows at
                ' once.
                UpdateTile()
                FormMain.ExecuteCurve(CurveNum, ChannelNumber, True)
                If TileSelected Then
                    FormMain.CurrentChannelChanged = True
                End If
            End If
        End If
    End Sub

    Private Sub lbOVP_DoubleClick(sender As Object, e As EventArgs) Handles lbOVP.DoubleClick
        ' The trip reset applies to the whole group of the channel; the wait cursor set here is
        ' not restored in this class.
        If Ovp Then
            FormMain.ResetGroupOvpTrip(ChannelNumber - 1)
            Cursor = Cursors.WaitCursor
        End If
    End Sub

    Private Sub lbFLTDoubleClick(sender As Object, e As EventArgs) Handles lbFLT.DoubleClick
        If Emg Then
            FormMain.ResetGroupEmgTrip(ChannelNumber - 1)
            Cursor = Cursors.WaitCursor
        End If
    End Sub

    Private Sub lbPRF_DoubleClick(sender As Object, e As EventArgs) Handles lbPRF.DoubleClick
        ' Clears the array if one is assigned, otherwise the profile, and is ignored while the
        ' channel runs dynamically.
        If ProfNum <> 0 Or ArrayNum <> 0 Then
            If Not CType(FormMain.ChannelsPool(ChannelNumber - 1), BelmeRixLink).Dynamic Then

                If ArrayNum > 0 Then
                    ArrayNum = 0
                    FormMain.AssignArray(ArrayNum, ChannelNumber, True)
                Else
                    ProfNum = 0
                    FormMain.AssignProfile(ProfNum, ChannelNumber)
                End If
                If TileSelected Then
                    FormMain.CurrentChannelChanged = True
                End If
            End If
        End If
    End Sub

    Private Sub btPRG_Click(sender As Object, e As EventArgs) Handles btPRG.Click
        ' Only one editor window is open at a time; if any of the four is already visible the
        ' click is ignored.
        If FormSetIrrTemp.Visible = True Then Exit Sub
        If FormSetVoltCurr.Visible = True Then Exit Sub
        If FormArraySpreadSheet.Visible = True Then Exit Sub
        If FormUpdateEN50530Curve.Visible = True Then Exit Sub

        Dim tslr As BelmeRixLink
        tslr = FormMain.ChannelsPool(ChannelNumber - 1)

        ' In power-supply mode the voltage/current form opens only when the supply is on;
        ' otherwise the operator gets a message.
        If tslr.PSmode = True Then
            If PowerSupplyOn Then
                ' Each editor gets the channel number in Tag and is placed relative to the mouse,
                ' 200 pixels to its left.
                FormSetVoltCurr.StartPosition = FormStartPosition.Manual
                FormSetVoltCurr.Location = New Point(MousePosition.X - 200, MousePosition.Y)
                FormSetVoltCurr.Tag = ChannelNumber
                FormSetVoltCurr.TopMost = True
                FormSetVoltCurr.Show()
            Else
                MessageBox.Show("PS Not Ready, Can't Program V/I")
            End If
        Else
            ' Channels flagged with EN_flag edit their curve in the EN 50530 form, which receives
            ' the channel object directly.
            If tslr.EN_flag = True Then
                FormUpdateEN50530Curve.tslr = tslr
                FormUpdateEN50530Curve.Tag = ChannelNumber
                FormUpdateEN50530Curve.StartPosition = FormStartPosition.Manual
                FormUpdateEN50530Curve.Location = New Point(MousePosition.X - 200, MousePosition.Y)
                FormUpdateEN50530Curve.TopMost = True
                If tslr.Dynamic Then
                    FormUpdateEN50530Curve.Enabled = False ' don't allow edits during dynamic RUN
                Else
                    FormUpdateEN50530Curve.Enabled = True  'allow edits
                End If
                FormUpdateEN50530Curve.Show()
            Else
                ' An assigned array opens the array spreadsheet on the channel's ArrayModel;
                ' otherwise the irradiance and temperature form opens, read-only while dynamic.
                If ArrayNum > 0 Then
                    FormArraySpreadSheet.PreviewFlag = 0
                    FormArraySpreadSheet.Tag = ChannelNumber
                    FormArraySpreadSheet.ary = tslr.ArrayModel
                    FormArraySpreadSheet.Location = New Point(MousePosition.X - 500, MousePosition.Y)
                    FormArraySpreadSheet.Show()
                Else
                    FormSetIrrTemp.StartPosition = FormStartPosition.Manual
                    FormSetIrrTemp.Location = New Point(MousePosition.X - 200, MousePosition.Y)
                    FormSetIrrTemp.Tag = ChannelNumber
                    FormSetIrrTemp.TopMost = True
                    If tslr.Dynamic Then
                        FormSetIrrTemp.Enabled = False ' don't allow edits during dynamic RUN
                    Else
                        FormSetIrrTemp.Enabled = True  'allow edits
                    End If
                    FormSetIrrTemp.Show()
                End If

            End If
        End If
    End Sub

End Class
