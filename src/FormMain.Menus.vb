' Handles the main window's menu commands and the start of drags from its grids. Most handlers
' open another form as a dialog, or add and remove profiles, arrays and sessions through routines
' of the same form. Profile loading and array creation take their input from a file dialog or a
' dialog's controls, call a load or add routine, and then renumber the matching panel. Removing
' selected items rescans the panel from the start after each removal. The three grids share one
' DragInProgress flag, and each drag carries a two-integer payload whose first element names the
' grid it came from.
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The base disposal runs in Finally, so the form is still released if disposing the
        ' component container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Loads each selected .irtp file into a new profile and adds it to the profile panel. The
    ''' first bad extension, failed load or duplicate name shows a message, renumbers the panel and
    ''' ends the whole batch, so files earlier in the selection stay added and later ones are
    ''' skipped.
    ''' </summary>
    Private Sub LoadItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadItem1.Click
        Dim fileDlg As New System.Windows.Forms.OpenFileDialog
        Dim Parts, Parts2 As String()
        Dim Count, I As Integer
        Dim li As oProfile
        Dim rc As Integer

        fileDlg.InitialDirectory = DefaultProfileDir
        fileDlg.DefaultExt = ".irtp"
        fileDlg.Filter = "Profile files (*.irtp)|*.irtp"
        fileDlg.Multiselect = True
        fileDlg.ShowDialog()
        If (Not (fileDlg.SafeFileNames Is Nothing)) Then
            Me.dgProfiles.Sort(Me.dgProfiles.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

            ' FileNames and SafeFileNames share indices, so Count picks the full path and the
            ' short name of the same file.
            For Count = 0 To fileDlg.SafeFileNames.Length - 1
                li = New oProfile
                ' Parts(0) is the text before the last dot and becomes the profile name. Parts(1)
                ' is the text after the last dot and is checked as the extension.
                Parts = New String() {System.IO.Path.GetFileNameWithoutExtension(fileDlg.SafeFileNames(Count)), Mid(System.IO.Path.GetExtension(fileDlg.SafeFileNames(Count)), 2)}
                Parts2 = New String() {System.IO.Path.ChangeExtension(fileDlg.FileNames(Count), Nothing)}
                li.Name = Parts(0)
                ' Removing the extension and then the name leaves only the folder with its
                ' trailing separator. For D:\data\sun.irtp, ChangeExtension gives D:\data\sun,
                ' Parts(0) is sun with length 3, and Left keeps D:\data\, which is what
                ' LoadProfile receives.
                Parts2(0) = Microsoft.VisualBasic.Left(Parts2(0), Len(Parts2(0)) - Len(Parts(0)))
                ' Mid starting at character 2 drops the dot that GetExtension returns, so .irtp is
                ' compared as irtp.
                If Parts(1) <> "irtp" Then
                    MsgBox("File """ & fileDlg.SafeFileNames(Count) & """ is not a valid file.", MsgBoxStyle.Critical, Title:="Add irradiance profile")
                    UpdateProfileNumbers(ProfilePanel)
                    Exit Sub
                End If

                ' LoadProfile fills li using the folder. Codes 2 and 5 are reported below as not
                ' found and invalid, and any other code goes on to the duplicate check.
                rc = LoadProfile(Parts2(0), li)

                If rc = 2 Then
                    MsgBox("File """ & li.Name & """ was not found.", MsgBoxStyle.Critical, Title:="Add irradiance profile")
                    UpdateProfileNumbers(ProfilePanel)
                    Exit Sub
                End If

                If rc = 5 Then
                    MsgBox("File """ & li.Name & """ is invalid.", MsgBoxStyle.Critical, Title:="Add irradiance profile")
                    UpdateProfileNumbers(ProfilePanel)
                    Exit Sub
                End If

                ' Duplicates are found by profile name against ProfilePool, and only after the
                ' file has been read.
                For Each Profile As oProfile In ProfilePool
                    If Profile.Name = li.Name Then
                        MsgBox("Curve file """ & li.Name & """ was already loaded.", MsgBoxStyle.Exclamation, Title:="Add irradiance profile")
                        UpdateProfileNumbers(ProfilePanel)
                        Exit Sub
                    End If
                Next

                AddProfileToFlowPanel(Me.ProfilePanel, li)
            Next
            ' Renumbering runs here after a full pass and in each early exit above, so every path
            ' past the dialog refreshes the numbers.
            UpdateProfileNumbers(Me.ProfilePanel)
        End If
    End Sub

    Private Sub AllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllToolStripMenuItem.Click
        RemoveAllProfiles()
    End Sub

    ''' <summary>
    ''' Removes every profile whose cbSelect check box is ticked.
    ''' </summary>
    Private Sub SelectedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectedToolStripMenuItem.Click
        Dim Repeat As Boolean
        Dim I As Object

        Me.dgProfiles.Sort(Me.dgProfiles.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

        ' After each removal the scan restarts from index 0 instead of continuing, so a control
        ' whose index moves is never skipped. The loop ends when a full pass finds nothing ticked,
        ' so removing k profiles takes k+1 passes.
        Do
            Repeat = False
            For I = 0 To Me.ProfilePanel.Controls.Count - 1
                If Me.ProfilePanel.Controls.Item(I).Controls.Item("cbSelect").checked = True Then
                    RemoveProfile(I)
                    Repeat = True
                    Exit For
                End If
            Next
        Loop While Repeat

        UpdateProfileNumbers(Me.ProfilePanel)
        UpdateDynamicStatus(0)
    End Sub

    Private Sub AddToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToolStripMenuItem.Click
        Dim retv As DialogResult
        Dim index As Integer
        Dim getIndex As Integer
        Dim cc As ArrayControl
        Dim curveName As String = Nothing
        Dim strlen As Integer
        Dim Col As Integer
        Dim curveIndex As Integer
        Dim sel As Integer
        Dim template As oArray

        retv = FormAddArray.ShowDialog()

        If retv = System.Windows.Forms.DialogResult.OK Then

            ' Array names must be unique among the panel's controls, and a match cancels before
            ' anything is added.
            For Each array As ArrayControl In Me.ArrayPanel.Controls
                If array.lbArrayName.Text = FormAddArray.tbName.Text Then
                    MsgBox("This array name already exists.", MsgBoxStyle.Exclamation, Title:="Add Array")
                    Exit Sub
                End If
            Next

            Me.dgArrays.Sort(Me.dgArrays.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

            AddArray(FormAddArray.udElements.Value, FormAddArray.udStrings.Value, FormAddArray.tbName.Text)
            UpdateArrayNumbers(Me.ArrayPanel)

            ' getIndex serves both as the panel position of the array just added and as its entry
            ' in ArrayPool, so both must stay in the same order.
            getIndex = Me.ArrayPanel.Controls.Count - 1

            cc = CType(Me.ArrayPanel.Controls.Item(getIndex), ArrayControl)

            curveName = FormAddArray.cbCurves.SelectedItem

            ' curveIndex is one-based, so the first curve in CurvePool gives 1. If no name
            ' matches, curveIndex keeps its initial 0.
            For a As Integer = 0 To Me.CurvePool.Count - 1
                If CType(Me.CurvePool.Item(a), oCurve).CurveName = curveName Then
                    curveIndex = a + 1
                    Exit For
                End If
            Next

            ' Every cell gets the chosen curve, and UpdateArrayPool receives the cell's values so
            ' the pool entry matches the control.
            For Each Cell As CellControl In cc.pnArray.Controls
                Cell.Cnum = curveIndex
                UpdateArrayPool(getIndex, Cell.N, Cell.Snum, Cell.Cnum, Cell.Pnum, Cell.Diode)
                Cell.UpdateCell()
            Next

            template = CType(Me.ArrayPool.Item(getIndex), oArray)

            ' Length divided by GetLength(0) gives the size of the second dimension. A 3 by 4
            ' CalcArray has Length 12, and 12/3 gives 4, so index runs from 0 to 3. Col starts at
            ' 1, so entries whose first index is 0 get no multiplier.
            For index = 0 To template.CalcArray.Length / template.CalcArray.GetLength(0) - 1
                For Col = 1 To template.CalcArray.GetLength(0) - 1
                    template.CalcArray(Col, index).StringMultiplier = FormAddArray.udMulti.Value
                    template.CalcArray(Col, index).TranslateCurve()
                Next
            Next

            ' The preview is redrawn only after every string multiplier has been set and its curve
            ' translated.
            UpdatePreview(getIndex)
        End If
    End Sub

    Private Sub AllToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllToolStripMenuItem1.Click
        RemoveAllArrays()
    End Sub

    ''' <summary>
    ''' Uses the same restart-after-each-removal scan as the profile handler, keyed on each
    ''' ArrayControl's Selected property.
    ''' </summary>
    Private Sub SelectedToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectedToolStripMenuItem1.Click
        Dim Repeat As Boolean
        Dim Index As Integer

        Me.dgArrays.Sort(Me.dgArrays.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

        Do
            Repeat = False
            For Index = 0 To Me.ArrayPanel.Controls.Count - 1
                If CType(Me.ArrayPanel.Controls.Item(Index), ArrayControl).Selected = True Then
                    RemoveArray(Index)
                    Repeat = True
                    Exit For
                End If
            Next
        Loop While Repeat

        UpdateArrayNumbers(Me.ArrayPanel)
    End Sub

    Private Sub ShowSCPITrafficToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowSCPITrafficToolStripMenuItem.Click
        ' Show does not block, unlike most dialogs in this file, so the main window stays usable
        ' while the traffic view is open.
        ScpiTrafficForm.Show()
    End Sub

    Private Sub ResetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetToolStripMenuItem.Click
        ' Simulation stops on every channel before the reset request flag is raised.
        AllChannelsStopSim()
        SystemResetRequest = True
    End Sub

    Private Sub HardwareLinkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HardwareLinkToolStripMenuItem.Click
        ' SimulationMode picks the demo configuration dialog in place of the hardware one.
        If SimulationMode Then
            FormSystemConfigDemo.ShowDialog()
        Else
            FormSystemConfig.ShowDialog()
        End If
    End Sub

    Private Sub ShowTimingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowTimingToolStripMenuItem.Click
        FormShowTiming.Show()
    End Sub

    Private Sub PIDCoefficientsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PIDCoefficientsToolStripMenuItem.Click
        FormSettings.ShowDialog()
    End Sub

    ' Mono keeps sending the source grid's mouse moves while a drag runs, and each would start
    ' another drag inside it: only one is started at a time.
    Private DragInProgress As Boolean

    Private Sub dgCurves_CellMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgCurves.CellMouseLeave
        Dim objectData(1) As Int32

        ' DoDragDrop does not return until the drag ends, so the flag stays set for the whole drag
        ' and is cleared only afterwards. And evaluates both sides, which does no harm here
        ' because neither side reads a member of CurrentRow.
        If Not dgCurves.CurrentRow Is Nothing And Not DragInProgress Then
            DragInProgress = True
            ' Element 1 holds the first cell of the current row, and element 0 marks the source
            ' grid: 1 for curves, 2 for profiles and 3 for arrays.
            objectData(1) = dgCurves.CurrentRow.Cells(0).Value
            objectData(0) = 1    ' Marker to denote which class member is being used.
            Me.DoDragDrop(objectData, DragDropEffects.Copy)
            DragInProgress = False
        End If
    End Sub

    Private Sub dgProfiles_CellMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgProfiles.CellMouseLeave
        Dim objectData(1) As Int32

        If Not dgProfiles.CurrentRow Is Nothing And Not DragInProgress Then
            DragInProgress = True
            objectData(1) = dgProfiles.CurrentRow.Cells(0).Value
            objectData(0) = 2
            Me.DoDragDrop(objectData, DragDropEffects.Copy)
            DragInProgress = False
        End If
    End Sub

    Private Sub dgArrays_CellMouseLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgArrays.CellMouseLeave
        Dim objectData(1) As Int32

        If Not dgArrays.CurrentRow Is Nothing And Not DragInProgress Then
            DragInProgress = True
            objectData(1) = dgArrays.CurrentRow.Cells(0).Value
            objectData(0) = 3
            Me.DoDragDrop(objectData, DragDropEffects.Copy)
            DragInProgress = False
        End If

    End Sub

    Private Sub DataloggingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataloggingToolStripMenuItem.Click
        FormDatalogging.ShowDialog()
    End Sub

    Private Sub MPPRecoveryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MPPRecoveryToolStripMenuItem.Click
        FormMeasMppRecovery.ShowDialog()
    End Sub


    Private Sub ChannelGroupingManagementToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChannelGroupingManagementToolStripMenuItem.Click
        FormChannelGrouping.ShowDialog()
    End Sub

    Private Sub ImportItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportCurve.Click
        ' One database dialog serves both curve import and inverter import, and the buttons made
        ' visible decide which kind it offers.
        With FormLoadSamDb
            .btInverters.Visible = False
            .btSandia.Visible = True
            .btCEC.Visible = True
            .StartPosition = FormStartPosition.CenterScreen
            .ShowDialog()
        End With
    End Sub

    Private Sub ImportInverterDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportInverterDataToolStripMenuItem.Click
        With FormLoadSamDb
            .btInverters.Visible = True
            .btSandia.Visible = False
            .btCEC.Visible = False
            .StartPosition = FormStartPosition.CenterScreen
            .ShowDialog()
        End With
    End Sub

    Private Sub EnergyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnergyToolStripMenuItem.Click
        FormMeasEnergy.ShowDialog()
    End Sub

    Private Sub tabMain_Index_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged
        ' Changing tabs closes each of these four secondary forms that is open.
        If FormArraySpreadSheet.Visible Then
            FormArraySpreadSheet.Close()
        End If
        If FormProgArrayCell.Visible Then
            FormProgArrayCell.Close()
        End If
        If FormSetIrrTemp.Visible Then
            FormSetIrrTemp.Close()
        End If
        If FormSetVoltCurr.Visible Then
            FormSetVoltCurr.Close()
        End If
    End Sub

    Private Sub ShowErrorsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowErrorsToolStripMenuItem.Click
        FormShowErrors.ShowDialog()
    End Sub

    Private Sub ShowExternalInputsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowExternalInputsToolStripMenuItem.Click
        FormShowExternalInputs.ShowDialog()
    End Sub

    Private Sub OscilloscopeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OscilloscopeToolStripMenuItem.Click
        FormScope.ShowDialog()
    End Sub

    Private Sub ILEnergyMonitorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ILEnergyMonitorToolStripMenuItem.Click
        FormILenergyMeas.Show()
    End Sub

    Private Sub SaveTestSessionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveTestSessionToolStripMenuItem.Click
        Dim sessionName As String
        Dim ret As MsgBoxResult
        sessionName = InputBox("Enter a session name", Title:="Store test session")
        If sessionName <> Nothing Then
            ' The .xml extension is appended, and the name is joined to DefaultSessionsDir with no
            ' separator added.
            sessionName = sessionName & ".xml"
            If System.IO.File.Exists(DefaultSessionsDir & sessionName) Then
                ret = MsgBox("This session file already exists." & vbLf & "Overwrite ?", MsgBoxStyle.OkCancel, Title:="Save test session")
            End If
            ' ret keeps its default 0 when no file of that name exists, so the save goes ahead.
            ' Only Cancel on the overwrite prompt stops it.
            If ret <> MsgBoxResult.Cancel Then
                If StoreSession(DefaultSessionsDir & sessionName) = False Then
                    MsgBox("Error writing session file", MsgBoxStyle.Critical, Title:="Store test session")
                End If
            End If
        End If
    End Sub

    Private Sub LoadTestSessionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadTestSessionToolStripMenuItem.Click
        Dim FileDlg As New System.Windows.Forms.OpenFileDialog
        Dim ret As Integer = 0

        FileDlg.InitialDirectory = DefaultSessionsDir
        FileDlg.RestoreDirectory = True
        FileDlg.DefaultExt = ".xml"
        FileDlg.Filter = "Session files (*.xml)|*.xml"
        FileDlg.Multiselect = False
        FileDlg.ShowDialog()

        If FileDlg.SafeFileName <> Nothing Then
            ret = RestoreSession(FileDlg.FileName)
            ' Each of RestoreSession's codes 1 to 7 has its own message, and 0 or any other value
            ' shows nothing.
            Select Case ret
                Case 1
                    MsgBox("Error reading session file.", MsgBoxStyle.Critical, Title:="Restore test session")
                Case 2
                    MsgBox("The number of channels is different from the channel count stored in the session file.", MsgBoxStyle.Critical, Title:="Restore test session")
                Case 3
                    MsgBox("One or more channels do not match the channel rating stored in the session file.", MsgBoxStyle.Critical, Title:="Restore test session")
                Case 4
                    MsgBox("Error reading one or more curve files.", MsgBoxStyle.Critical, Title:="Restore test session")
                Case 5
                    MsgBox("Error reading one or more irradiance profiles.", MsgBoxStyle.Critical, Title:="Restore test session")
                Case 6
                    MsgBox("Error restoring one or more arrays.", MsgBoxStyle.Critical, Title:="Restore test session")
                Case 7
                    MsgBox("Error restoring one or more channel groups.", MsgBoxStyle.Critical, Title:="Restore test session")
            End Select
        End If
    End Sub

    Private Sub CreateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateToolStripMenuItem.Click
        FormCreateProfile.ShowDialog()
    End Sub

    Private Sub CoefficientsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CoefficientsToolStripMenuItem.Click
        FormEN50530coefs.ShowDialog()
    End Sub

    Private Sub CreateCurveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateCurveToolStripMenuItem.Click
        Dim selectedCurve As oCurve = Nothing
        Dim curve As Object

        If CurvePool.Count > 0 Then
            ' curve is Object, so EN_flag is read through late binding. The first curve with the
            ' flag set is handed to the form, and if none has it, or the pool is empty, crv is
            ' Nothing.
            For Each curve In CurvePool
                If curve.EN_flag Then
                    selectedCurve = curve
                    Exit For
                End If
            Next
        End If
        FormCreateEN50530Curve.crv = selectedCurve
        FormCreateEN50530Curve.ShowDialog()
    End Sub

End Class
