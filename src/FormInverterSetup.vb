''' <summary>
''' Dialog that applies one overvoltage limit to a chosen set of channels and builds or runs an IV
''' curve named after lbName on them. The public fields SetOVP, NomPower and NomVolts are only read
''' here and must hold values before the buttons are used. On load, one checkbox per entry in
''' FormMain.ChannelsPool is shown or hidden, and every handler relies on checkbox index i matching
''' pool index i. Creating a curve derives it from nominal power, nominal voltage and the fill
''' factor in udFF. Executing it looks the curve up by name and applies it to each checked channel.
''' </summary>
Public Class FormInverterSetup
    Public SetOVP As Double
    Public NomPower As Double
    Public NomVolts As Double

    Private Sub FormInverterSetup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim chan As BelmeRixLink
        With FormMain
            For i = 0 To .ChannelsPool.Count - 1
                chan = CType(.ChannelsPool(i), BelmeRixLink)
                With CType(Me.fpLogChannels.Controls(i), CheckBox)
                    .Checked = False
                    ' A box is shown only when MaxVoc is nonzero and the channel is a group master
                    ' or ungrouped (GroupStatus 0). Hidden boxes keep their slot, so indexes still
                    ' line up with the pool.
                    .Visible = ((chan.MaxVoc <> 0) And (chan.GroupMaster Or (chan.GroupStatus = 0)))
                End With
            Next
        End With
        Me.lbSetOvp.Text = SetOVP.ToString("N2") + " V"

        ' The fill-factor spinner takes its limits from FormMain, so the square roots used later
        ' work only within that range.
        Me.udFF.Maximum = FormMain.MaxFF
        Me.udFF.Minimum = FormMain.MinFF
    End Sub

    Private Sub btChanAll_Click(sender As Object, e As EventArgs) Handles btChanAll.Click
        If Me.fpLogChannels.Enabled Then
            For Each obj As Object In Me.fpLogChannels.Controls
                ' Boxes are late-bound, and only visible ones get checked, so hidden group members
                ' stay unselected.
                obj.checked = obj.visible
            Next
        End If
    End Sub

    Private Sub btChanNone_Click(sender As Object, e As EventArgs) Handles btChanNone.Click
        If Me.fpLogChannels.Enabled Then
            For Each obj As Object In Me.fpLogChannels.Controls
                obj.checked = False
            Next
        End If
    End Sub

    Private Sub btSetOvp_Click(sender As Object, e As EventArgs) Handles btSetOvp.Click
        Dim chan As BelmeRixLink

        ' A zero SetOVP means no usable limit was supplied, so nothing is applied.
        If Me.SetOVP = 0.0 Then
            MsgBox("Invalid maximum voltage form library. Please enter manually.", MsgBoxStyle.Exclamation, "Channel setup error")
            Exit Sub
        End If

        With Me.fpLogChannels
            ' Every checked channel is validated before any is changed, so one channel over its
            ' GroupMaxOvp leaves all channels untouched.
            For i = 0 To .Controls.Count - 1
                If CType(.Controls(i), CheckBox).Checked Then
                    chan = CType(FormMain.ChannelsPool(i), BelmeRixLink)
                    If Me.SetOVP > chan.GroupMaxOvp Then
                        MsgBox("Channel " & CInt(i + 1) & " maximum overvoltage is " & chan.GroupMaxOvp.ToString("N2") & " V", MsgBoxStyle.Exclamation, "Channel setup error")
                        Exit Sub
                    End If
                End If
            Next
        End With

        With Me.fpLogChannels
            For i = 0 To .Controls.Count - 1
                If CType(.Controls(i), CheckBox).Checked Then
                    FormMain.SetGroupOvp(i, Me.SetOVP)
                    FormSettings.dgSettings.Rows(i).Cells("OVP").Value = Me.SetOVP
                    FormMain.InverterNames(i) = Me.lbName.Text
                End If
            Next
        End With
        FormSettings.ShowDialog()
    End Sub

    Private Sub btCreateCurve_Click(sender As Object, e As EventArgs) Handles btCreateCurve.Click
        Dim NewSolarCurve As New SolarCurve
        Dim IvCurve As New FormMain.oCurve

        If Me.NomPower <= 0.0 Then
            MsgBox("Nominal power cannot be zero or negative.", MsgBoxStyle.Exclamation, "Create IV curve")
            Exit Sub
        End If

        If NomVolts <= 0.0 Then
            MsgBox("Nominal voltage cannot be zero or negative.", MsgBoxStyle.Exclamation, "Create IV curve")
            Exit Sub
        End If

        ' Curves are matched by name, and an existing name stops the build.
        For Each ivc As FormMain.oCurve In FormMain.CurvePool
            If ivc.CurveName = Me.lbName.Text Then
                MsgBox("This curve is already loaded.", MsgBoxStyle.Information, "Create IV curve")
                Exit Sub
            End If
        Next

        With NewSolarCurve
            ' With NomPower 1000 and NomVolts 40, Imp is 25. With FF 0.81 the square root is 0.9,
            ' giving Isc 27.78 and Voc 44.44, so Imp·Vmp/(Isc·Voc) equals the fill factor.
            .Imp = NomPower / NomVolts
            .Vmp = NomVolts
            .Isc = .Imp / Math.Sqrt(Me.udFF.Value)
            .Voc = .Vmp / Math.Sqrt(Me.udFF.Value)
            .CalculateCurve(.Voc, 0.0)
        End With

        With IvCurve
            .CurveName = Me.lbName.Text
            ' Copies exactly 1024 points per curve, so both the source and target arrays must hold
            ' at least that many.
            Array.Copy(NewSolarCurve.CurveX, .Vcurve, 1024)
            Array.Copy(NewSolarCurve.CurveY, .Icurve, 1024)
            Array.Copy(NewSolarCurve.CurveY2, .Pcurve, 1024)
            .Vcoef = -0.25
            .Pcoef = -0.25
            .Kcoef = 0.3
        End With

        FormMain.dgCurves.Sort(FormMain.dgCurves.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        FormMain.AddCurveToFlowPanel(FormMain.IvCurvePanel, IvCurve, False)
        FormMain.UpdateCurveNumbers(FormMain.IvCurvePanel)
        FormMain.tabMain.SelectedIndex = 0
    End Sub

    Private Sub btExecuteCurve_Click(sender As Object, e As EventArgs) Handles btExecuteCurve.Click
        ' The curve number is 1-based, and 0 means no curve with that name was found.
        Dim curve As Integer = 0
        For i = 0 To FormMain.CurvePool.Count - 1
            If FormMain.CurvePool(i).CurveName = Me.lbName.Text Then
                curve = i + 1
                Exit For
            End If
        Next
        If curve = 0 Then
            MsgBox("IV curve not found.", MsgBoxStyle.Exclamation, "Execute IV curve")
            Exit Sub
        End If

        ' i is the 1-based channel number passed to ExecuteCurve, while its checkbox sits at i-1.
        For i = 1 To Me.fpLogChannels.Controls.Count
            If CType(Me.fpLogChannels.Controls.Item(i - 1), CheckBox).Checked Then
                FormMain.ExecuteCurve(curve, i, True)
                With CObj(FormMain.ChannelsPanel.Controls.Item(i))
                    .CurveNum = curve
                    .UpdateTile()
                End With
                ' Raises a flag when the channel shown in FormMain was changed.
                If FormMain.CurrentChannel = i Then FormMain.CurrentChannelChanged = True
            End If
        Next
        FormMain.tabMain.SelectedIndex = 1
    End Sub
End Class
