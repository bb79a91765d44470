''' <summary>
''' A user-control tile that shows and edits the state of one channel. Outside code fills its public
''' fields, and UpdateTile redraws the labels and buttons from those fields and from the
''' BelmeRixLink entry at ChannelsPool index ChannelNumber - 1. Clicks, double-clicks and drag-drop
''' forward curve, profile, array and relay changes to FormMain. When this tile is selected they
''' also raise FormMain.CurrentChannelChanged. Selection is exclusive across FormMain.ChannelsPanel.
''' ChannelNumber must be set, one-based, before UpdateTile or any handler runs, because each of
''' them indexes the pool with it.
''' </summary>
Public Class TileControl_LPW
    ''' <summary>
    ''' When this is False, UpdateTile greys out and disables the tile and returns before it reads
    ''' the pool.
    ''' </summary>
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
    ''' Compared against BelmeRixLink.Grouping values; any other value leaves the SER/PAR label
    ''' empty.
    ''' </summary>
    Public GroupingStatus As Object
    ''' <summary>
    ''' CurveNum, ProfNum and ArrayNum use zero to mean nothing is assigned; assigning an array
    ''' through drag-drop zeroes the other two.
    ''' </summary>
    Public CurveNum As Integer
    Public ProfNum As Integer
    Public ArrayNum As Integer
    ''' <summary>
    ''' One-based; every pool lookup subtracts one from it.
    ''' </summary>
    Public ChannelNumber As Integer
    Public Volts As Double
    Public Amps As Double
    Public Watts As Double
    ''' <summary>
    ''' These strings are passed to Double.ToString, so they must be valid numeric format strings.
    ''' </summary>
    Public VoltsFormat As String
    Public AmpsFormat As String
    Public WattsFormat As String

    Public Clip As Boolean = False
    ''' <summary>
    ''' UpdateTile draws 0 as "OFF", 1 as "---" and 2 as "ON"; the tile itself never changes this
    ''' value.
    ''' </summary>
    Public ButtonStatus As Integer
    Public ButtonTimer As Integer
    Public OutputRelay As Boolean


    ''' <summary>
    ''' Status 0 asks FormMain to close the output relay; any other status, including 1, asks it to
    ''' open it.
    ''' </summary>
    Private Sub btON_Click(sender As Object, e As EventArgs) Handles btON.Click
        If (ButtonStatus = 0) Then
            FormMain.OutputRelayControl(True, ChannelNumber)
        Else
            FormMain.OutputRelayControl(False, ChannelNumber)
        End If
    End Sub

    ''' <summary>
    ''' Clicking an already selected tile does nothing; otherwise every other tile in the panel is
    ''' deselected first.
    ''' </summary>
    Private Sub btSEL_Click(sender As Object, e As EventArgs) Handles btSEL.Click
        If (TileSelected = False) Then
            Dim ctrl As Object

            For Each ctrl In FormMain.ChannelsPanel.Controls
                ' ctrl is late-bound, so every panel control other than TileControlZero must
                ' expose TileSelected.
                If (ctrl.GetType() <> GetType(TileControlZero)) Then
                    ctrl.TileSelected = False
                    ctrl.update()
                End If
            Next

            ' Me.Update only repaints; the orange select button appears on the next UpdateTile
            ' call, which is the only place that colours it.
            TileSelected = True : Me.Update()
            FormMain.CurrentChannel = ChannelNumber
            FormMain.CurrentChannelChanged = True
        End If
    End Sub

    Public Sub UpdateTile()
        Dim i, K As Single
        Dim tooltip As String = Nothing
        Dim crvname As String
        Dim prfname As String
        Dim arrayname As String = Nothing

        lbCH.Text = ChannelNumber
        If (CommStatusOk = False) Then
            Me.Enabled = False : Me.BackColor = Color.LightGray
            lbEMG.BackColor = Color.Transparent
            lbOVP.BackColor = Color.Transparent : lbFLT.BackColor = Color.Transparent
            lbSER.Text = Nothing : lbCRV.Text = Nothing
            lbPRF.Text = Nothing
            lbCLIP.Text = Nothing
            lbModel.BackColor = Color.Transparent
            Exit Sub
        End If

        Dim tslr = CType(FormMain.ChannelsPool.Item(ChannelNumber - 1), BelmeRixLink)
        ' i holds the group OVP value shown in the OVP tooltip, and K holds the group temperature
        ' used for the tooltip and the yellow warning.
        i = FormMain.GetGroupOvp(ChannelNumber - 1)          'Single   
        K = FormMain.GetGroupTemp(ChannelNumber - 1)         'Single

        ' Only model 3 builds the fault tooltip; for other models it stays Nothing. For example, K
        ' = 41.5 with only OPP set gives "41.50 °C" and "OPP" on separate lines.
        If (tslr.Model = 3) Then
            tooltip = K.ToString("N2") + " °C" + vbLf
            If (OPP) Then tooltip += "OPP" + vbLf
            If (OCP) Then tooltip += "OCP" + vbLf
            If (OTP) Then tooltip += "OTP"
        End If

        '---------------------------------------------------
        crvname = tslr.CurveName
        prfname = tslr.ProfileName
        If (tslr.ArrayModel IsNot Nothing) Then arrayname = tslr.ArrayModel.ArrayName
        ' Each tooltip is set only when its text differs, so repeated refreshes leave unchanged
        ' tooltips alone.
        If (ToolTipTile.GetToolTip(lbCRV) <> crvname) Then ToolTipTile.SetToolTip(lbCRV, crvname)
        ' The profile label's tooltip shows the profile name while no array is assigned, and the
        ' array name otherwise.
        If (ArrayNum = 0) And (ToolTipTile.GetToolTip(lbPRF) <> prfname) Then ToolTipTile.SetToolTip(lbPRF, prfname)
        If (ArrayNum > 0) And (ToolTipTile.GetToolTip(lbPRF) <> arrayname) Then ToolTipTile.SetToolTip(lbPRF, arrayname)
        If (ToolTipTile.GetToolTip(lbOVP) <> i.ToString("F2") + "V") Then ToolTipTile.SetToolTip(lbOVP, i.ToString("F2") + "V")
        If (ToolTipTile.GetToolTip(lbFLT) <> tooltip) Then ToolTipTile.SetToolTip(lbFLT, tooltip)
        '---------------------------------------------------

        Me.Enabled = True
        ' In PSmode the profile label is hidden, and the tile uses the black/yellow colour scheme.
        If (tslr.PSmode = True) Then
            lbModel.BackColor = Color.Black
            lbModel.ForeColor = Color.Yellow
            Me.BackColor = Color.LemonChiffon

            lbPRF.Visible = False

        Else
            lbModel.BackColor = Color.Blue
            lbModel.ForeColor = Color.White
            Me.BackColor = Color.LightBlue

            lbPRF.Visible = True

        End If

        lbVolts.Text = Volts.ToString(VoltsFormat)
        lbAmps.Text = Amps.ToString(AmpsFormat)
        lbWatts.Text = Watts.ToString(WattsFormat)

        If (TileSelected) Then btSEL.BackColor = Color.Orange Else btSEL.BackColor = Color.FromKnownColor(KnownColor.Control)

        If (Emg) Then lbEMG.BackColor = Color.Tomato Else lbEMG.BackColor = Color.Transparent
        If (Ovp) Then lbOVP.BackColor = Color.Tomato Else lbOVP.BackColor = Color.Transparent
        ' A fault overrides the temperature warning; yellow appears only when K is strictly above
        ' FormMain.WarningTemp.
        If (Flt) Then
            lbFLT.BackColor = Color.Tomato
        Else

            If (K > FormMain.WarningTemp) Then
                lbFLT.BackColor = Color.Yellow

            Else
                lbFLT.BackColor = Color.Transparent
            End If

        End If


        If (GroupingStatus = BelmeRixLink.Grouping.GROUP_SERIES) Then
            lbSER.Text = "SER"
        ElseIf (GroupingStatus = BelmeRixLink.Grouping.GROUP_PARALLEL) Then
            lbSER.Text = "PAR"
        Else
            lbSER.Text = Nothing
        End If

        ' The curve label is blank while an array is assigned, even when CurveNum is nonzero.
        If (ArrayNum = 0) Then lbCRV.Text = "C" & CurveNum Else lbCRV.Text = Nothing

        ' Precedence is profile, then array, then external simulation. A tile with ProfNum 2 and
        ' ArrayNum 1 shows "P2".
        If (ProfNum > 0) Then
            lbPRF.Text = "P" & ProfNum
        ElseIf (ArrayNum > 0) Then
            lbPRF.Text = "A" & ArrayNum
        ElseIf (tslr.ExternalSim = True) Then

            lbPRF.Text = "EXT"          'Externally Simulated

        Else

            lbPRF.Text = Nothing

        End If

        If (Clip) Then lbCLIP.Text = "CLIP" Else lbCLIP.Text = Nothing

        ' A ButtonStatus outside 0–2 leaves the button text and colour as they were.
        If (ButtonStatus = 0) Then
            btON.Text = "OFF"
            btON.ForeColor = Color.Lime
        End If

        If (ButtonStatus = 1) Then
            btON.Text = "---"
            btON.ForeColor = Color.White
        End If

        If (ButtonStatus = 2) Then
            btON.Text = "ON"
            btON.ForeColor = Color.Orange
        End If

    End Sub

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' The payload is an Integer array of {kind, number}. If the allowed effect is not Copy, typeId
    ''' stays {0, 0}, no branch matches, and only UpdateTile runs.
    ''' </summary>
    Private Sub TileControl_DragDrop(sender As Object, e As DragEventArgs) Handles MyBase.DragDrop
        Dim typeId(1) As Integer
        If (e.AllowedEffect = DragDropEffects.Copy) Then typeId = e.Data.GetData(GetType(Integer())) 'fine

        ' Kind 1 assigns a curve and drops any array, so the curve label becomes visible again.
        If (typeId(0) = 1) Then
            CurveNum = typeId(1)
            If (ArrayNum > 0) Then ArrayNum = 0

            FormMain.ExecuteCurve(CurveNum, ChannelNumber, True)
            If (TileSelected) Then FormMain.CurrentChannelChanged = True

        End If

        If (typeId(0) = 2) Then
            ProfNum = typeId(1)
            ' Leaving array mode resets the curve to zero and executes it before the profile is
            ' assigned.
            If (ArrayNum > 0) Then
                ArrayNum = 0
                CurveNum = 0                                    'manual change 
                FormMain.ExecuteCurve(CurveNum, ChannelNumber, True)
            End If
            FormMain.AssignProfile(ProfNum, ChannelNumber)
            If (TileSelected) Then FormMain.CurrentChannelChanged = True
        End If

        'NEW ARRAY CAPABILITY
        If (typeId(0) = 3) Then
            ' Kind 3 zeroes the profile and curve fields, and clears the profile through
            ' AssignProfile(0) before the array is assigned.
            ArrayNum = typeId(1)
            ProfNum = 0
            CurveNum = 0                                    'manual change 
            FormMain.AssignProfile(ProfNum, ChannelNumber) 'only to clear the profile
            FormMain.AssignArray(ArrayNum, ChannelNumber, True)
            If (TileSelected) Then FormMain.CurrentChannelChanged = True

        End If

        UpdateTile()

    End Sub

    ''' <summary>
    ''' Drops are refused on dynamic or externally simulated channels; otherwise only kinds 1, 2 and
    ''' 3 get the Copy effect.
    ''' </summary>
    Private Sub TileControl_DragOver(sender As Object, e As DragEventArgs) Handles MyBase.DragOver
        Dim tslr = CType(FormMain.ChannelsPool.Item(ChannelNumber - 1), BelmeRixLink)
        If (tslr.Dynamic = True) Or (tslr.ExternalSim = True) Then
            e.Effect = DragDropEffects.None : Exit Sub
        End If
        If (e.Data.GetDataPresent(GetType(Integer()))) Then 'fine
            Dim ID(1) As Integer : ID = e.Data.GetData(GetType(Integer()))
            If (ID(0) = 1) Or (ID(0) = 2) Or (ID(0) = 3) Then e.Effect = DragDropEffects.Copy
        End If

    End Sub

    Private Sub lbCRV_DoubleClick(sender As Object, e As EventArgs) Handles lbCRV.DoubleClick
        If (CurveNum <> 0) Then
            Dim tslr = CType(FormMain.ChannelsPool.Item(ChannelNumber - 1), BelmeRixLink)
            If (tslr.Dynamic = True) Or (tslr.ExternalSim = True) Then Exit Sub

            ' The tile is redrawn before ExecuteCurve, so the label clears even while FormMain is
            ' still applying the change.
            CurveNum = 0
            UpdateTile()
            FormMain.ExecuteCurve(CurveNum, ChannelNumber, True)
            If (TileSelected) Then FormMain.CurrentChannelChanged = True
        End If
    End Sub

    Private Sub lbOVP_DoubleClick(sender As Object, e As EventArgs) Handles lbOVP.DoubleClick
        If (Ovp) Then
            ' The wait cursor set here is not restored in this control.
            FormMain.ResetGroupOvpTrip(ChannelNumber - 1)
            Cursor = Cursors.WaitCursor
        End If
    End Sub

    Private Sub lbPRF_DoubleClick(sender As Object, e As EventArgs) Handles lbPRF.DoubleClick
        ' Does nothing when neither a profile nor an array is assigned.
        If (ProfNum = 0) And (ArrayNum = 0) Then Exit Sub

        Dim tslr = CType(FormMain.ChannelsPool.Item(ChannelNumber - 1), BelmeRixLink)
        If (tslr.Dynamic = True) Then Exit Sub

        ' If an array is assigned, only the array is cleared and ProfNum is left unchanged. This
        ' handler does not call UpdateTile.
        If (ArrayNum > 0) Then
            ArrayNum = 0
            FormMain.AssignArray(ArrayNum, ChannelNumber, True)
        Else
            ProfNum = 0
            FormMain.AssignProfile(ProfNum, ChannelNumber)
        End If

        If (TileSelected) Then FormMain.CurrentChannelChanged = True
    End Sub

    Private Sub btPRG_Click(sender As Object, e As EventArgs) Handles btPRG.Click
        ' No editor opens while any of these four forms is already visible.
        If (FormSetIrrTemp.Visible = True) Then Exit Sub
        If (FormSetVoltCurr.Visible = True) Then Exit Sub
        If (FormArraySpreadSheet.Visible = True) Then Exit Sub  'to avoid problemas editing an array
        If (FormUpdateEN50530Curve.Visible = True) Then Exit Sub 'To edit an EN curve
        Dim tslr = CType(FormMain.ChannelsPool.Item(ChannelNumber - 1), BelmeRixLink)

        ' Editors are chosen in this order: PSmode, EN_flag, an assigned array, and otherwise
        ' FormSetIrrTemp. Each editor receives ChannelNumber through its Tag.
        If (tslr.PSmode = True) Then
            FormSetVoltCurr.StartPosition = System.Windows.Forms.FormStartPosition.Manual
            FormSetVoltCurr.Location = New System.Drawing.Point(MousePosition.X - 200, MousePosition.Y)
            FormSetVoltCurr.Tag = ChannelNumber
            FormSetVoltCurr.TopMost = True
            FormSetVoltCurr.Show()
            Exit Sub
        End If

        If (tslr.EN_flag) Then      'CURRENT EN CURVE EDITING, The EN Flag is checked when an EN Curve is loaded

            FormUpdateEN50530Curve.tslr = tslr
            FormUpdateEN50530Curve.Tag = ChannelNumber
            FormUpdateEN50530Curve.StartPosition = System.Windows.Forms.FormStartPosition.Manual
            FormUpdateEN50530Curve.Location = New System.Drawing.Point(MousePosition.X - 400, MousePosition.Y)
            FormUpdateEN50530Curve.TopMost = True
            ' On a dynamic channel the EN editor is still shown, but it is disabled.
            If (tslr.Dynamic = True) Then FormUpdateEN50530Curve.Enabled = False Else FormUpdateEN50530Curve.Enabled = True
            FormUpdateEN50530Curve.Show()

            Exit Sub

        End If


        ' Unlike the other editors, the array form is not made TopMost and its StartPosition is
        ' not set here.
        If (ArrayNum > 0) Then        ' FORM TO VIEW/EDIT AN ARRAY VALUES

            FormArraySpreadSheet.PreviewFlag = False
            FormArraySpreadSheet.Tag = ChannelNumber
            FormArraySpreadSheet.ary = tslr.ArrayModel
            FormArraySpreadSheet.Location = New System.Drawing.Point(MousePosition.X - 500, MousePosition.Y)
            FormArraySpreadSheet.Show()

            Exit Sub
        End If

        '---------------------------------------------------------
        ' only power meter mode 
        FormSetIrrTemp.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        ' Like FormSetVoltCurr, this form opens 200 pixels to the left of the mouse pointer.
        FormSetIrrTemp.Location = New System.Drawing.Point(MousePosition.X - 200, MousePosition.Y)
        FormSetIrrTemp.Tag = ChannelNumber
        FormSetIrrTemp.TopMost = True

        ' A dynamic channel gets a visible but disabled form.
        If (tslr.Dynamic = True) Then FormSetIrrTemp.Enabled = False Else FormSetIrrTemp.Enabled = True

        FormSetIrrTemp.Show()


    End Sub
End Class
