' Handles SCPI remote commands for EN 50530 curve settings, source setpoints and sense/control
' parameters of the channels in ChannelsPool. Setter commands read already-converted arguments
' from ScpiParams, check them against the selection mask ChannelList and per-channel limits, and
' call ScpiAddError with a numeric code on failure. Otherwise they push values through group
' helpers such as SetGroupVoltCurr or SetGroupENcurve, and some also mirror them into
' FormSettings.dgSettings. Query commands (suffix q) send one comma-separated ASCII line, with one
' item per selected channel in pool order, on ScpiSocket. The CURV commands share
' FormCreateEN50530Curve.crv and the first EN_flag curve found in CurvePool.
Imports System.Net.Sockets
Imports ZedGraph
Imports System.Math
Imports System.Text
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "SCPI частные подпрограммы"
    ''' <summary>
    ''' Sets the EN 50530 technology and simulation flags on the shared EN curve, creating a default
    ''' one if neither CurvePool nor the form holds one yet.
    ''' </summary>
    Public Sub Cmd_CURV_EN50530_SIM()
        Dim tenumerator As IEnumerator
        ' Refused with error 16 while SystemDynamicMode is set, before any parameter is read or
        ' any curve is touched.
        If SystemDynamicMode Then
            ScpiAddError(16)
            Return
        End If
        ' ScpiParams(0) is the technology flag and ScpiParams(1) the simulation flag; both are
        ' narrowed to Boolean here.
        Dim TF As Boolean = ScpiParams(0)
        ' STATIC is a keyword, so the local name is escaped with brackets.
        Dim [STATIC] As Boolean = ScpiParams(1)
        Dim tempCurve As FormMain.oCurve = Nothing
        ' Late-bound scan that stops at the first curve in the pool with EN_flag set, so only that
        ' curve is affected when several exist.
        If CurvePool.Count > 0 Then
            tenumerator = CurvePool.GetEnumerator
            Do While tenumerator.MoveNext
                Dim curvevar As Object = tenumerator.Current
                If curvevar.EN_flag Then
                    tempCurve = curvevar
                    Exit Do
                End If
            Loop
        End If

        ' A pooled EN curve replaces whatever the form held. If none is pooled, an existing crv is
        ' kept with its current fields.
        If Not tempCurve Is Nothing Then FormCreateEN50530Curve.crv = tempCurve
        ' A new curve gets Plevel 1, Vmax and Vmin 0, Vsel 1 and the standard E and T. It is
        ' assigned to the form only and is not added to CurvePool here.
        If FormCreateEN50530Curve.crv Is Nothing Then
            tempCurve = New FormMain.oCurve
            tempCurve.CurveName = En50530_CurveName
            tempCurve.EN_flag = True
            tempCurve.EN_Plevel = 1
            tempCurve.EN_Vmax = 0
            tempCurve.EN_Vmin = 0
            tempCurve.EN_Vsel = 1
            tempCurve.E = StandardIrradiance
            tempCurve.T = StandardTemperature
            FormCreateEN50530Curve.crv = tempCurve
        End If
        FormCreateEN50530Curve.crv.EN_TF = TF
        ' Inverted on purpose: a True second parameter stores EN_Static = False, which the SIM?
        ' queries report as DYN; False stores True, reported as STA.
        FormCreateEN50530Curve.crv.EN_Static = Not [STATIC]

    End Sub
    ''' <summary>
    ''' Replies with "TF" or "CSI", a comma, then "STA" or "DYN" for the shared EN curve. For
    ''' example, EN_TF True with EN_Static False sends "TF,DYN" followed by CRLF.
    ''' </summary>
    Public Sub Cmd_CURV_EN50530_SIMq()
        Dim tresult As String = Nothing
        Dim temp As String = " "
        Dim tempCurve As FormMain.oCurve = Nothing
        If CurvePool.Count > 0 Then
            ' Same first-match rule as the setter, written as For Each; the first curve with
            ' EN_flag wins.
            For Each curvevar As Object In CurvePool

                If curvevar.EN_flag Then
                    tempCurve = curvevar
                    Exit For
                End If
            Next
        End If

        ' The form's curve is the fallback. If both sources are empty, error 18 is raised and
        ' nothing is sent.
        If tempCurve Is Nothing Then tempCurve = FormCreateEN50530Curve.crv

        If tempCurve Is Nothing Then
            ScpiAddError(18)
            Return
        Else
            If tempCurve.EN_TF = True Then temp = "TF" Else temp = "CSI"
            tresult = tresult & temp & ","
            If tempCurve.EN_Static = True Then temp = "STA" Else temp = "DYN"
            tresult = tresult & temp

            ScpiSocket.Send(Encoding.ASCII.GetBytes(tresult & vbCrLf), SocketFlags.None)
        End If

    End Sub
    ''' <summary>
    ''' Resets the EN curve's parameters to defaults, builds it with CreateENcurve and places it in
    ''' the IV curve panel.
    ''' </summary>
    Public Sub Cmd_CURV_EN50530_ADD()
        Dim tenumerator As IEnumerator
        If SystemDynamicMode Then
            ScpiAddError(16)
            Return
        End If
        Dim tempCurve As FormMain.oCurve = Nothing
        Dim NewCurve As Boolean = False
        If CurvePool.Count > 0 Then
            tenumerator = CurvePool.GetEnumerator
            Do While tenumerator.MoveNext
                Dim curvevar As Object = tenumerator.Current
                If curvevar.EN_flag Then
                    tempCurve = curvevar
                    Exit Do
                End If
            Loop
        End If

        ' NewCurve records that the curve came from the form rather than the pool. That choice
        ' decides which panel path runs below.
        If tempCurve Is Nothing Then
            NewCurve = True
            tempCurve = FormCreateEN50530Curve.crv
        End If
        If tempCurve Is Nothing Then
            ScpiAddError(18)
            Return
        Else
            ' These defaults match the ones Cmd_CURV_EN50530_SIM gives a newly created curve, so
            ' ADD always starts from Plevel 1, Vsel 1 and standard E and T.
            tempCurve.EN_Plevel = 1
            tempCurve.EN_Vmax = 0
            tempCurve.EN_Vmin = 0
            tempCurve.EN_Vsel = 1
            tempCurve.E = StandardIrradiance
            tempCurve.T = StandardTemperature
            ' A True return from CreateENcurve is treated as failure and reported as error 15, and
            ' the panel is left unchanged.
            If tempCurve.CreateENcurve Then
                ScpiAddError(15)
                Return
            Else
                If NewCurve Then
                    ' For a curve that was not pooled, the grid is sorted ascending by its first
                    ' column before AddCurveToFlowPanel(..., False), and UpdateCurveNumbers then
                    ' renumbers the panel.
                    dgCurves.Sort(dgCurves.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
                    AddCurveToFlowPanel(IvCurvePanel, tempCurve, False)
                    UpdateCurveNumbers(IvCurvePanel)
                Else
                    ' A curve already in the pool takes the other AddCurveToFlowPanel path, with
                    ' the last argument True and no sort or renumbering.
                    AddCurveToFlowPanel(IvCurvePanel, tempCurve, True)
                End If
            End If
        End If
    End Sub
#End Region


#Region "SCPI SOUR подсистема"
    ''' <summary>
    ''' Sets the output voltage of every selected channel in power-supply mode, keeping each
    ''' channel's current setpoint.
    ''' </summary>
    Public Sub Cmd_SOUR_VOLT()
        Dim index As Integer
        Dim sourvolt As Double
        Dim curchan As BelmeRixLink
        ' DefaultChannel runs before ChannelListCheck in every channel command here. A True result
        ' from the check aborts with error 19.
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        ' First pass only validates. Any selected channel with PSmode False gives error 16, and a
        ' value outside 0 to GroupMaxVoc gives error 15, before any channel changes. So either all
        ' selected channels are set or none are.
        sourvolt = ScpiParams(0)
        For index = 0 To ChannelsPool.Count - 1
            curchan = ChannelsPool(index)
            If ChannelList(index) Then
                If curchan.PSmode = False Then
                    ScpiAddError(16)
                    Exit Sub
                End If
                ' The limit is per channel. For example, 60 passes on a channel with GroupMaxVoc
                ' 80 but fails with error 15 if another selected channel has GroupMaxVoc 50.
                If sourvolt < 0 Or sourvolt > curchan.GroupMaxVoc Then
                    ScpiAddError(15)
                    Exit Sub
                End If
            End If
        Next
        For index = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                curchan = ChannelsPool(index)
                ' Channels whose MaxVoc is not above zero are skipped silently in the apply pass,
                ' even though they passed validation.
                If curchan.MaxVoc > 0 Then
                    ' Passing the stored GroupSetCurrent keeps the current setpoint unchanged
                    ' while only the voltage moves.
                    SetGroupVoltCurr(index, sourvolt, curchan.GroupSetCurrent)
                    ' CurrentChannel is 1-based while index is 0-based, so pool index 0 matches
                    ' CurrentChannel 1.
                    If CurrentChannel = index + 1 Then CurrentChannelChanged = True
                End If
            End If
        Next


    End Sub
    ''' <summary>
    ''' Replies with each selected channel's GroupSetVoltage, formatted with RF and joined by
    ''' commas.
    ''' </summary>
    Public Sub Cmd_SOUR_VOLTq()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim tempch As BelmeRixLink
        Dim voltlist As String = Nothing
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                tempch = ChannelsPool(index)
                voltlist = voltlist & tempch.GroupSetVoltage.ToString(RF) & ","
            End If
        Next
        ' Strips the trailing comma left by the loop. For example, "12.5,30," becomes "12.5,30"
        ' before CRLF is appended.
        voltlist = Microsoft.VisualBasic.Strings.Left(voltlist, voltlist.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(voltlist & vbCrLf), SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Mirror of Cmd_SOUR_VOLT for current: the limit is GroupMaxIsc, and the stored
    ''' GroupSetVoltage is passed so only the current changes.
    ''' </summary>
    Public Sub Cmd_SOUR_CURR()
        Dim index As Integer
        Dim sourcurr As Double
        Dim curchan As BelmeRixLink
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        ' Same two-pass rule as the voltage command: every selected channel must be in PSmode with
        ' 0 ≤ value ≤ GroupMaxIsc before anything is written.
        sourcurr = ScpiParams(0)
        For index = 0 To ChannelsPool.Count - 1
            curchan = ChannelsPool(index)
            If ChannelList(index) Then
                If curchan.PSmode = False Then
                    ScpiAddError(16)
                    Exit Sub
                End If
                If sourcurr < 0 Or sourcurr > curchan.GroupMaxIsc Then
                    ScpiAddError(15)
                    Exit Sub
                End If
            End If
        Next
        For index = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                curchan = ChannelsPool(index)
                If curchan.MaxVoc > 0 Then
                    SetGroupVoltCurr(index, curchan.GroupSetVoltage, sourcurr)
                    If CurrentChannel = index + 1 Then CurrentChannelChanged = True
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Replies with each selected channel's GroupSetCurrent, comma-separated, trimmed and sent as
    ''' one ASCII line.
    ''' </summary>
    Public Sub Cmd_SOUR_CURRq()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim tempch As BelmeRixLink
        Dim currlist As String = Nothing
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                tempch = ChannelsPool(index)
                currlist = currlist & tempch.GroupSetCurrent.ToString(RF) & ","
            End If
        Next
        currlist = Microsoft.VisualBasic.Strings.Left(currlist, currlist.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(currlist & vbCrLf), SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Sets the EN 50530 rated voltage on selected channels that are in PV mode (PSmode False) and
    ''' not Dynamic.
    ''' </summary>
    Public Sub Cmd_SOUR_EN50530_VOLT()
        Dim index As Integer
        Dim En50530_vrated As Double
        Dim curchan As BelmeRixLink
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        En50530_vrated = ScpiParams(0)
        ' Validation covers every selected channel, including ones with MaxVoc 0 that the apply
        ' pass later skips. No range check is made on the rated voltage itself.
        For index = 0 To ChannelsPool.Count - 1
            curchan = ChannelsPool(index)
            If ChannelList(index) Then
                If curchan.PSmode = True Then
                    ScpiAddError(16)
                    Exit Sub
                End If
                If curchan.Dynamic Then
                    ScpiAddError(16)
                    Exit Sub
                End If
            End If
        Next
        For index = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                curchan = ChannelsPool(index)
                If curchan.MaxVoc > 0 Then
                    ' EN_Vsel is reset to 1 alongside the new rating. SetGroupENcurve(index,
                    ' False) runs after both fields are assigned, so it sees the updated values.
                    curchan.EN_Vrated = En50530_vrated
                    curchan.EN_Vsel = 1
                    SetGroupENcurve(index, False)
                    If CurrentChannel = index + 1 Then CurrentChannelChanged = True
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Replies with EN_Vrated for each selected channel in pool order.
    ''' </summary>
    Public Sub Cmd_SOUR_EN50530_VOLTq()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim tempch As BelmeRixLink
        Dim Vratedlist As String = Nothing
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                tempch = ChannelsPool(index)
                Vratedlist = Vratedlist & tempch.EN_Vrated.ToString(RF) & ","
            End If
        Next
        Vratedlist = Microsoft.VisualBasic.Strings.Left(Vratedlist, Vratedlist.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(Vratedlist & vbCrLf), SocketFlags.None)
    End Sub
    ''' <summary>
    ''' Same pattern as the rated-voltage command, but stores EN_Prated and resets EN_Plevel to 1
    ''' before SetGroupENcurve.
    ''' </summary>
    Public Sub Cmd_SOUR_EN50530_POW()
        Dim index As Integer
        Dim En50530_Prated As Double
        Dim curchan As BelmeRixLink
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        En50530_Prated = ScpiParams(0)
        For index = 0 To ChannelsPool.Count - 1
            curchan = ChannelsPool(index)
            If ChannelList(index) Then
                If curchan.PSmode = True Then
                    ScpiAddError(16)
                    Exit Sub
                End If
                If curchan.Dynamic Then
                    ScpiAddError(16)
                    Exit Sub
                End If
            End If
        Next
        For index = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                curchan = ChannelsPool(index)
                If curchan.MaxVoc > 0 Then
                    curchan.EN_Prated = En50530_Prated
                    curchan.EN_Plevel = 1
                    SetGroupENcurve(index, False)
                    If CurrentChannel = index + 1 Then CurrentChannelChanged = True
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Replies with EN_Prated for each selected channel, comma-separated.
    ''' </summary>
    Public Sub Cmd_SOUR_EN50530_POWq()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim tempch As BelmeRixLink
        Dim Pratedlist As String = Nothing
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                tempch = ChannelsPool(index)
                Pratedlist = Pratedlist & tempch.EN_Prated.ToString(RF) & ","
            End If
        Next
        Pratedlist = Microsoft.VisualBasic.Strings.Left(Pratedlist, Pratedlist.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(Pratedlist & vbCrLf), SocketFlags.None)
    End Sub
    ''' <summary>
    ''' Stores the technology flag in EN_TF for selected PV-mode, non-dynamic channels, then calls
    ''' SetGroupENcurve.
    ''' </summary>
    Public Sub Cmd_SOUR_EN50530_TECH()
        Dim index As Integer
        Dim En50530_TECH As Boolean
        Dim curchan As BelmeRixLink
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        En50530_TECH = ScpiParams(0)
        For index = 0 To ChannelsPool.Count - 1
            curchan = ChannelsPool(index)
            If ChannelList(index) Then
                If curchan.PSmode = True Then
                    ScpiAddError(16)
                    Exit Sub
                End If
                If curchan.Dynamic Then
                    ScpiAddError(16)
                    Exit Sub
                End If
            End If
        Next
        For index = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                curchan = ChannelsPool(index)
                If curchan.MaxVoc > 0 Then
                    curchan.EN_TF = En50530_TECH
                    SetGroupENcurve(index, False)
                    If CurrentChannel = index + 1 Then CurrentChannelChanged = True
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Reports "TF" where EN_TF is set and "CSI" otherwise. For example, two selected channels with
    ''' True and False send "TF,CSI".
    ''' </summary>
    Public Sub Cmd_SOUR_EN50530_TECHq()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim tempch As BelmeRixLink
        Dim En50530_TECH As String = Nothing
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                tempch = ChannelsPool(index)
                If tempch.EN_TF Then
                    En50530_TECH = En50530_TECH & "TF,"
                Else
                    En50530_TECH = En50530_TECH & "CSI,"
                End If
            End If
        Next
        En50530_TECH = Microsoft.VisualBasic.Strings.Left(En50530_TECH, En50530_TECH.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(En50530_TECH & vbCrLf), SocketFlags.None)


    End Sub
    ''' <summary>
    ''' The parameter is inverted into EN_Static, as in Cmd_CURV_EN50530_SIM: True stores False,
    ''' which the query reports as DYN.
    ''' </summary>
    Public Sub Cmd_SOUR_EN50530_SIM()
        Dim index As Integer
        Dim En50530_SIM As Boolean
        Dim curchan As BelmeRixLink
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        En50530_SIM = ScpiParams(0)
        For index = 0 To ChannelsPool.Count - 1
            curchan = ChannelsPool(index)
            If ChannelList(index) Then
                If curchan.PSmode = True Then
                    ScpiAddError(16)
                    Exit Sub
                End If
                If curchan.Dynamic Then
                    ScpiAddError(16)
                    Exit Sub
                End If
            End If
        Next
        For index = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                curchan = ChannelsPool(index)
                If curchan.MaxVoc > 0 Then
                    curchan.EN_Static = Not En50530_SIM
                    SetGroupENcurve(index, False)
                    If CurrentChannel = index + 1 Then CurrentChannelChanged = True
                End If
            End If
        Next


    End Sub
    ''' <summary>
    ''' Reports "STA" for EN_Static True and "DYN" for False, one entry per selected channel.
    ''' </summary>
    Public Sub Cmd_SOUR_EN50530_SIMq()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim tempch As BelmeRixLink
        Dim En50530_SIM As String = Nothing
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                tempch = ChannelsPool(index)
                If tempch.EN_Static Then
                    En50530_SIM = En50530_SIM & "STA,"
                Else
                    En50530_SIM = En50530_SIM & "DYN,"
                End If
            End If
        Next
        En50530_SIM = Microsoft.VisualBasic.Strings.Left(En50530_SIM, En50530_SIM.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(En50530_SIM & vbCrLf), SocketFlags.None)
    End Sub
    ''' <summary>
    ''' Marks selected channels in CurveTransfer after checking that none is in PSmode, Dynamic, or
    ''' holding an ArrayModel; any of these gives error 16.
    ''' </summary>
    Public Sub Cmd_SOUR_EXEC()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If

        Dim curchan As BelmeRixLink
        For index As Integer = 0 To ChannelsPool.Count - 1
            curchan = ChannelsPool(index)
            If ChannelList(index) Then
                ' Unlike the EN setters, only channels with MaxVoc above zero are checked, so a
                ' blocked channel with MaxVoc 0 does not stop the command.
                If curchan.MaxVoc > 0 Then
                    If curchan.PSmode Then
                        ScpiAddError(16)
                        Return
                    End If
                    If curchan.Dynamic Then
                        ScpiAddError(16)
                        Return
                    End If
                    If curchan.ArrayModel IsNot Nothing Then
                        ScpiAddError(16)
                        Return
                    End If
                End If
            End If
        Next
        For index As Integer = 0 To ChannelsPool.Count - 1
            curchan = ChannelsPool(index)
            If ChannelList(index) Then
                If curchan.MaxVoc > 0 Then
                    ' A group master marks every index in its GroupChannelList. A channel with
                    ' GroupStatus 0 marks only itself. Any other channel is left unmarked.
                    If curchan.GroupMaster Then
                        For Each t_index As Object In curchan.GroupChannelList
                            CurveTransfer(t_index) = True
                        Next
                    ElseIf curchan.GroupStatus = 0 Then
                        CurveTransfer(index) = True
                    End If
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Sets the group OIP level on selected channels and copies the value into the OIP cell of the
    ''' settings grid.
    ''' </summary>
    Public Sub Cmd_SOUR_CURR_PROT_LEV()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If

        Dim tempch As BelmeRixLink
        Dim groupoip As Double = ScpiParams(0)
        Dim index As Integer
        ' Range checking and applying share one loop. Channels earlier in the pool are already set
        ' when a later channel's GroupMaxOip check raises error 15.
        For index = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                tempch = ChannelsPool(index)
                If tempch.MaxVoc > 0 Then
                    If groupoip < 0 Or groupoip > tempch.GroupMaxOip Then
                        ScpiAddError(15)
                        Return
                    End If
                    SetGroupOip(index, groupoip)
                    ' Grid rows are addressed by pool index, so dgSettings row order must match
                    ' ChannelsPool order.
                    FormSettings.dgSettings.Rows(index).Cells("OIP").Value = groupoip
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Reads the level back through GetGroupOip for each selected channel, not from a stored field.
    ''' </summary>
    Public Sub Cmd_SOUR_CURR_PROT_LEVq()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If

        Dim tresult As String = Nothing
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                tresult = tresult & GetGroupOip(index).ToString(RF) & ","
            End If
        Next
        tresult = Microsoft.VisualBasic.Strings.Left(tresult, tresult.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(tresult & vbCrLf), SocketFlags.None)
    End Sub
#End Region

#Region "SCPI SENS подсистема"

    ''' <summary>
    ''' Checks the gain once against 0 to 0.9999, before looking at any channel. It is then applied
    ''' to selected channels with MaxVoc above zero, and the PgainV grid cell is updated.
    ''' </summary>
    Public Sub Cmd_SENS_VP()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim senspg As Double
        senspg = ScpiParams(0)
        If senspg < 0 Or senspg > 0.9999 Then
            ScpiAddError(15)
            Return
        End If
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) = True Then
                If CType(ChannelsPool(index), BelmeRixLink).MaxVoc > 0 Then
                    SetGroupPID_VP(index, senspg)
                    FormSettings.dgSettings.Rows(index).Cells("PgainV").Value = senspg
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' The stored PID_VP is divided by 32768 for the reply, so a stored 16384 reads back as 0.5.
    ''' </summary>
    Public Sub Cmd_SENS_VPq()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim temp As BelmeRixLink
        Dim RespString As String = Nothing
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) = True Then
                temp = ChannelsPool(index)
                RespString = RespString & (temp.PID_VP / 32768).ToString(RF) & ","
            End If
        Next
        RespString = Microsoft.VisualBasic.Strings.Left(RespString, RespString.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(RespString & vbCrLf), SocketFlags.None)
    End Sub
    ''' <summary>
    ''' Same range and flow as Cmd_SENS_VP, through SetGroupPID_VI and the IgainV cell.
    ''' </summary>
    Public Sub Cmd_SENS_VI()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim sensig As Double
        sensig = ScpiParams(0)
        If sensig < 0 Or sensig > 0.9999 Then
            ScpiAddError(15)
            Return
        End If
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) = True Then
                If CType(ChannelsPool(index), BelmeRixLink).MaxVoc > 0 Then
                    SetGroupPID_VI(index, sensig)
                    FormSettings.dgSettings.Rows(index).Cells("IgainV").Value = sensig
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns PID_VI scaled by 1/32768 per selected channel.
    ''' </summary>
    Public Sub Cmd_SENS_VIq()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim temp As BelmeRixLink
        Dim RespString As String = Nothing
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                temp = ChannelsPool(index)
                RespString = RespString & (temp.PID_VI / 32768).ToString(RF) & ","
            End If
        Next
        RespString = Microsoft.VisualBasic.Strings.Left(RespString, RespString.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(RespString & vbCrLf), SocketFlags.None)
    End Sub
    ''' <summary>
    ''' Same range and flow as the other gain setters, through SetGroupPID_VD and the DgainV cell.
    ''' </summary>
    Public Sub Cmd_SENS_VD()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim dgain As Double
        dgain = ScpiParams(0)
        If dgain < 0 Or dgain > 0.9999 Then
            ScpiAddError(15)
            Return
        End If
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) = True Then
                If CType(ChannelsPool(index), BelmeRixLink).MaxVoc > 0 Then
                    SetGroupPID_VD(index, dgain)
                    FormSettings.dgSettings.Rows(index).Cells("DgainV").Value = dgain
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns PID_VD scaled by 1/32768 per selected channel.
    ''' </summary>
    Public Sub Cmd_SENS_VDq()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim temp As BelmeRixLink
        Dim RespString As String = Nothing
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                temp = ChannelsPool(index)
                RespString = RespString & (temp.PID_VD / 32768).ToString(RF) & ","
            End If
        Next
        RespString = Microsoft.VisualBasic.Strings.Left(RespString, RespString.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(RespString & vbCrLf), SocketFlags.None)
    End Sub
    Public Sub Cmd_SENS_MOD()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim pvpsmode As Boolean
        ' Inverted: a True or nonzero argument stores PSmode False, which the query reports as
        ' "PV"; False stores True, reported as "PS".
        pvpsmode = Not CBool(ScpiParams(0))
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) = True Then
                If CType(ChannelsPool(index), BelmeRixLink).MaxVoc > 0 Then
                    SetGroupPSmode(index, pvpsmode)
                    FormSettings.dgSettings.Rows(index).Cells("PSmode").Value = pvpsmode
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reports "PS" or "PV" per selected channel from the live PSmode field.
    ''' </summary>
    Public Sub Cmd_SENS_MODq()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim RespString As String = Nothing
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                Dim tempcurveinfo As String
                If CType(ChannelsPool(index), BelmeRixLink).PSmode Then
                    tempcurveinfo = "PS"
                Else
                    tempcurveinfo = "PV"
                End If
                RespString = RespString & tempcurveinfo & ","
            End If
        Next
        RespString = Microsoft.VisualBasic.Strings.Left(RespString, RespString.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(RespString & vbCrLf), SocketFlags.None)
    End Sub
    ''' <summary>
    ''' Stores the Boolean argument through SetGroupILenable and in the ILenable grid cell for
    ''' selected channels with MaxVoc above zero.
    ''' </summary>
    Public Sub Cmd_SENS_INL()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim inp_l_flag As Boolean
        inp_l_flag = ScpiParams(0)
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) = True Then
                If CType(ChannelsPool(index), BelmeRixLink).MaxVoc > 0 Then
                    SetGroupILenable(index, inp_l_flag)
                    FormSettings.dgSettings.Rows(index).Cells("ILenable").Value = inp_l_flag
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reports "ON" or "OFF" from ILenable for each selected channel.
    ''' </summary>
    Public Sub Cmd_SENS_INLq()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim RespString As String = Nothing
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                Dim tempcurveinfo As String
                If CType(ChannelsPool(index), BelmeRixLink).ILenable Then
                    tempcurveinfo = "ON"
                Else
                    tempcurveinfo = "OFF"
                End If
                RespString = RespString & tempcurveinfo & ","
            End If
        Next
        RespString = Microsoft.VisualBasic.Strings.Left(RespString, RespString.Length - 1)

        ScpiSocket.Send(Encoding.ASCII.GetBytes(RespString & vbCrLf), SocketFlags.None)
    End Sub
    Public Sub Cmd_SENS_ILE()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        ' Held as Single and bounded by 0 to MaxEnergy. The check is made once before the loop, so
        ' no channel changes on error 15.
        Dim IlEnergy As Single
        IlEnergy = ScpiParams(0)
        If IlEnergy < 0 Or IlEnergy > MaxEnergy Then
            ScpiAddError(15)
            Return
        End If
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) = True Then
                If CType(ChannelsPool(index), BelmeRixLink).MaxVoc > 0 Then
                    SetGroupILenergy(index, IlEnergy)
                    FormSettings.dgSettings.Rows(index).Cells("ILenergy").Value = IlEnergy
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns ILenergy per selected channel, formatted with RF.
    ''' </summary>
    Public Sub Cmd_SENS_ILEq()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim RespString As String = Nothing
        Dim temp As BelmeRixLink
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                temp = ChannelsPool(index)
                RespString = RespString & temp.ILenergy.ToString(RF) & ","
            End If
        Next
        RespString = Microsoft.VisualBasic.Strings.Left(RespString, RespString.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(RespString & vbCrLf), SocketFlags.None)
    End Sub
    ''' <summary>
    ''' Stores the Boolean argument through SetGroupDisSlope and in the DisSlope grid cell for
    ''' selected channels with MaxVoc above zero.
    ''' </summary>
    Public Sub Cmd_SENS_DI()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim DisSlope_flag As Boolean
        DisSlope_flag = ScpiParams(0)
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) = True Then
                If CType(ChannelsPool(index), BelmeRixLink).MaxVoc > 0 Then
                    SetGroupDisSlope(index, DisSlope_flag)
                    FormSettings.dgSettings.Rows(index).Cells("DisSlope").Value = DisSlope_flag
                End If
            End If
        Next


    End Sub
    ''' <summary>
    ''' Reports "ON" or "OFF" from DisSlope for each selected channel.
    ''' </summary>
    Public Sub Cmd_SENS_DIq()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Return
        End If
        Dim RespString As String = Nothing
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                Dim tempcurveinfo As String
                If CType(ChannelsPool(index), BelmeRixLink).DisSlope Then
                    tempcurveinfo = "ON"
                Else
                    tempcurveinfo = "OFF"
                End If
                RespString = RespString & tempcurveinfo & ","
            End If
        Next
        RespString = Microsoft.VisualBasic.Strings.Left(RespString, RespString.Length - 1)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(RespString & vbCrLf), SocketFlags.None)
    End Sub


#End Region

#Region "SCPI SYST подсистема"
    ''' <summary>
    ''' Writes cc_flag directly on each selected channel from the first parameter. It has no
    ''' ChannelListCheck, no MaxVoc filter and no grid update, unlike the other setters.
    ''' </summary>
    Public Sub Cmd_SYST_CC()
        DefaultChannel()
        For index As Integer = 0 To ChannelsPool.Count - 1
            If ChannelList(index) Then
                CType(ChannelsPool(index), BelmeRixLink).cc_flag = CBool(ScpiParams(0))
            End If
        Next
    End Sub

#End Region
End Class
