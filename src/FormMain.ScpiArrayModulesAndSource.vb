' Handles SCPI commands for array modules (ARR) and for source channels (SOUR) on the main form.
' Setters check their input, then change ArrayPool, the channel generators and the matching UI
' tiles. Queries, the methods ending in q, build a comma-separated reply and send it over
' ScpiSocket. Every method reads the shared ScpiParams, ScpiSuffix, CurrentArray and ChannelList,
' plus the curve, profile, array and channel pools. Any check that fails calls ScpiAddError and
' exits at once, so nothing is sent. Pool positions are 0-based, while cells, tiles and generators
' store curve, profile and array numbers 1-based, with 0 meaning none.
Imports System.Net.Sockets

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Assigns a curve to cells of the current array. It finds the array by matching tile labels to
    ''' CurrentArray and turns the curve name into a 1-based CurveNum. It works out the grid size
    ''' from CalcArray and picks element and string ranges from the two suffixes. It then writes
    ''' each chosen cell and its ArrayPool entry.
    ''' </summary>
    Public Sub Cmd_ARR_MOD_CURV()
        Dim VoltageScale As Integer
        Dim StringsScale As Integer
        Dim CurveNum As Integer = -1
        Dim ArrayNum As Integer = -1
        Dim Cell As BelmeRix.CellControl
        Dim Module_ As BelmeRix.ArrayControl
        Dim ElStart, ElEnd As Integer
        Dim StrStart, StrEnd As Integer

        ' Refused in dynamic mode with error 16, before any lookup is done.
        If SystemDynamicMode Then
            ScpiAddError(16)
            Exit Sub
        End If

        ' The parameter is upper-cased only for this comparison. A name equal to En50530_CurveName
        ' in any letter case is refused with 16, while the pool lookup below uses the unchanged
        ' text.
        If ScpiParams(0).ToString.ToUpper = En50530_CurveName Then
            ScpiAddError(16)
            Exit Sub
        End If

        ' "A.0" is the placeholder for no selected array, the same text the catalog and channel
        ' queries reply with.
        If CurrentArray = "A.0" Then
            ScpiAddError(18)
            Exit Sub
        End If

        ' The matching tile's TabIndex serves as the index into both ArrayPool and
        ' ArrayPanel.Controls, so the three must stay in step. If no tile matches, the index stays
        ' -1 and error 18 follows.
        For Each item In ArrayPanel.Controls
            module_ = item
            If module_.lbArrayName.Text = CurrentArray Then
                ArrayNum = module_.TabIndex
                Exit For
            End If
        Next
        If ArrayNum < 0 Then
            ScpiAddError(18)
            Exit Sub
        End If

        ' In VB a String compared with Nothing is also equal when it is "". An empty parameter
        ' therefore gives CurveNum 0, which clears the curve from the chosen cells.
        If ScpiParams(0).ToString = Nothing Then
            CurveNum = 0
        Else
            ' Pool positions are 0-based but cells store them 1-based, so the first curve in the
            ' pool becomes 1. An unknown name leaves -1 and gives error 13.
            For I = 0 To CurvePool.Count - 1
                If CurvePool.Item(i).CurveName = ScpiParams(0).ToString Then
                    CurveNum = I + 1
                    Exit For
                End If
            Next
            If CurveNum < 0 Then
                ScpiAddError(13)
                Exit Sub
            End If
        End If

        Dim Array As oArray
        Array = ArrayPool.Item(ArrayNum)
        Module_ = ArrayPanel.Controls.Item(ArrayNum)
        ' CalcArray has VoltageScale + 1 rows, and only rows 1 to VoltageScale are addressed. The
        ' column count is the total length divided by the row count: an 11 by 4 CalcArray gives
        ' VoltageScale 10 and StringsScale 44 / 11 = 4.
        voltageScale = Array.CalcArray.GetLength(0) - 1
        stringsScale = Array.CalcArray.Length / (VoltageScale + 1)

        ' Suffix 0 is accepted here and means the whole dimension. A value above the scale or
        ' below zero gives error 15.
        If (ScpiSuffix(0) > VoltageScale) Or (ScpiSuffix(0) < 0) Then
            ScpiAddError(15)
            Exit Sub
        End If
        If (ScpiSuffix(1) > StringsScale) Or (ScpiSuffix(1) < 0) Then
            ScpiAddError(15)
            Exit Sub
        End If

        ' With suffixes 0 and 2 and VoltageScale 10, elements 1 to 10 of string 2 are chosen. With
        ' suffixes 3 and 0, element 3 of every string is chosen.
        If ScpiSuffix(0) = 0 Then
            elStart = 1
            elEnd = VoltageScale
        Else
            elStart = ScpiSuffix(0)
            elEnd = elStart
        End If

        If ScpiSuffix(1) = 0 Then
            strStart = 1
            strEnd = StringsScale
        Else
            strStart = ScpiSuffix(1)
            strEnd = strStart
        End If

        For StrNum = strStart To strEnd
            For ElNum = elStart To elEnd
                ' The tiles in pnArray are read as VoltageScale cells per string, one string after
                ' another. Element 3 of string 2 with VoltageScale 10 is control 3 - 1 + 1 * 10 =
                ' 12.
                Cell = CType(module_.pnArray.Controls(ElNum - 1 + (StrNum - 1) * VoltageScale), BelmeRix.CellControl)
                Cell.Cnum = CurveNum
                ' The pool entry is rewritten from every field of the cell, not only the curve, so
                ' the cell's other values must already be current. UpdateCell then refreshes the
                ' tile.
                UpdateArrayPool(ArrayNum, Cell.N, Cell.Snum, Cell.Cnum, Cell.Pnum, Cell.Diode)
                Cell.UpdateCell()
            Next
        Next
        ' The preview is redrawn once, after all cells are written.
        UpdatePreview(ArrayNum)
    End Sub

    ''' <summary>
    ''' Reports the curve name of one cell in the current array. Unlike the setter, both suffixes
    ''' must be 1 or more, so there is no whole-dimension form.
    ''' </summary>
    Public Sub Cmd_ARR_MOD_CURVq()
        Dim ArrayNum As Integer = -1
        Dim ArrayModule As ArrayControl

        If CurrentArray = "A.0" Then
            ScpiAddError(18)
            Exit Sub
        End If

        For Each item In ArrayPanel.Controls
            ArrayModule = item
            If ArrayModule.lbArrayName.Text = CurrentArray Then
                ArrayNum = ArrayModule.TabIndex
                Exit For
            End If
        Next
        If ArrayNum < 0 Then
            ScpiAddError(18)
            Exit Sub
        End If

        Dim Array As oArray
        Array = ArrayPool.Item(ArrayNum)
        Dim voltageScale As Integer = Array.CalcArray.GetLength(0) - 1
        Dim stringsScale As Integer = Array.CalcArray.Length / (VoltageScale + 1)

        If (ScpiSuffix(0) > VoltageScale) Or (ScpiSuffix(0) < 1) Then
            ScpiAddError(15)
            Exit Sub
        End If
        If (ScpiSuffix(1) > StringsScale) Or (ScpiSuffix(1) < 1) Then
            ScpiAddError(15)
            Exit Sub
        End If

        ' The element number indexes the row as given, and the string number minus one indexes the
        ' column, matching the rows from 1 and columns from 0 that the setters use. Element 2 of
        ' string 1 reads CalcArray(2, 0).
        Dim CurveName As String = Array.CalcArray(ScpiSuffix(0), ScpiSuffix(1) - 1).CurveName

        ' An empty name, meaning no curve, is reported as "C.0", in the same placeholder style as
        ' "A.0".
        If CurveName = "" Then
            CurveName = "C.0"
        End If

        ' The reply is ASCII text ending in CR LF, sent directly on ScpiSocket; error paths send
        ' nothing.
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(CurveName + vbCrLf), SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Follows the same flow as the curve setter but writes Pnum, using a 1-based ProfilePool
    ''' position and 0 for an empty parameter. It has no En50530 name check and makes no
    ''' UpdatePreview call after the loop.
    ''' </summary>
    Public Sub Cmd_ARR_MOD_PROF()
        Dim VoltageScale As Integer
        Dim StringsScale As Integer
        Dim ProfileNum As Integer = -1
        Dim ArrayNum As Integer = -1
        Dim Cell As BelmeRix.CellControl
        Dim Module_ As BelmeRix.ArrayControl
        Dim ElStart, ElEnd As Integer
        Dim StrStart, StrEnd As Integer


        If SystemDynamicMode Then
            ScpiAddError(16)
            Exit Sub
        End If

        If CurrentArray = "A.0" Then
            ScpiAddError(18)
            Exit Sub
        End If

        For Each item In ArrayPanel.Controls
            module_ = item
            If module_.lbArrayName.Text = CurrentArray Then
                ArrayNum = module_.TabIndex
                Exit For
            End If
        Next
        If ArrayNum < 0 Then
            ScpiAddError(18)
            Exit Sub
        End If
        ' The same Nothing comparison applies: empty text selects profile 0, and an unknown name
        ' gives error 13.
        If ScpiParams(0).ToString = Nothing Then
            ProfileNum = 0
        Else
            For I = 0 To ProfilePool.Count - 1
                If ProfilePool.Item(i).Name = ScpiParams(0).ToString Then
                    ProfileNum = I + 1
                    Exit For
                End If
            Next
            If ProfileNum < 0 Then
                ScpiAddError(13)
                Exit Sub
            End If
        End If

        Dim Array As oArray
        Array = ArrayPool.Item(ArrayNum)
        Module_ = ArrayPanel.Controls.Item(ArrayNum)
        voltageScale = Array.CalcArray.GetLength(0) - 1
        stringsScale = Array.CalcArray.Length / (VoltageScale + 1)

        If (ScpiSuffix(0) > VoltageScale) Or (ScpiSuffix(0) < 0) Then
            ScpiAddError(15)
            Exit Sub
        End If
        If (ScpiSuffix(1) > StringsScale) Or (ScpiSuffix(1) < 0) Then
            ScpiAddError(15)
            Exit Sub
        End If

        If ScpiSuffix(0) = 0 Then
            elStart = 1
            elEnd = VoltageScale
        Else
            elStart = ScpiSuffix(0)
            elEnd = elStart
        End If

        If ScpiSuffix(1) = 0 Then
            strStart = 1
            strEnd = StringsScale
        Else
            strStart = ScpiSuffix(1)
            strEnd = strStart
        End If

        For StrNum = strStart To strEnd
            For elNum = elStart To elEnd
                ' Uses the same string-after-string cell indexing as the curve setter.
                cell = CType(module_.pnArray.Controls(ElNum - 1 + (StrNum - 1) * VoltageScale), CellControl)

                cell.Pnum = ProfileNum
                UpdateArrayPool(ArrayNum, cell.N, cell.Snum, cell.Cnum, cell.Pnum, cell.Diode)
                cell.UpdateCell()
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns the profile name of one cell, or "P.0" for none. The suffix rules and CalcArray
    ''' indexing are the same as in the curve query.
    ''' </summary>
    Public Sub Cmd_ARR_MOD_PROFq()
        Dim ArrayNum As Integer = -1
        Dim Module_ As ArrayControl

        If CurrentArray = "A.0" Then
            ScpiAddError(18)
            Exit Sub
        End If

        For Each item In ArrayPanel.Controls
            module_ = item
            If module_.lbArrayName.Text = CurrentArray Then
                ArrayNum = module_.TabIndex
                Exit For
            End If
        Next
        If ArrayNum < 0 Then
            ScpiAddError(18)
            Exit Sub
        End If

        Dim Array As oArray
        Array = ArrayPool.Item(ArrayNum)
        Dim voltageScale As Integer = Array.CalcArray.GetLength(0) - 1
        Dim stringsScale As Integer = Array.CalcArray.Length / (VoltageScale + 1)

        If (ScpiSuffix(0) > VoltageScale) Or (ScpiSuffix(0) < 1) Then
            ScpiAddError(15)
            Exit Sub
        End If
        If (ScpiSuffix(1) > StringsScale) Or (ScpiSuffix(1) < 1) Then
            ScpiAddError(15)
            Exit Sub
        End If

        Dim ProfileName As String = Array.CalcArray(ScpiSuffix(0), ScpiSuffix(1) - 1).ProfileName

        If ProfileName = "" Then
            ProfileName = "P.0"
        End If

        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(ProfileName + vbCrLf), SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Sets one string multiplier on every addressed cell of the current array, recomputes each
    ''' cell's curve, then redraws the preview. The value is checked before the array is looked up,
    ''' so an out-of-range value reports 15 even when no array is selected.
    ''' </summary>
    Public Sub Cmd_ARR_MULT()
        Dim arrayNum As Integer = -1
        Dim Array As oArray
        Dim module_ As ArrayControl
        Dim row As Integer
        Dim col As Integer
        ' ScpiParams(0) is converted implicitly to Integer by this assignment.
        Dim mult As Integer = ScpiParams(0)

        If mult < 1 Or mult > 1000 Then
            ScpiAddError(15)
            Exit Sub
        End If

        If CurrentArray = "A.0" Then
            ScpiAddError(18)
            Exit Sub
        End If

        For Each item In ArrayPanel.Controls
            module_ = item
            If module_.lbArrayName.Text = CurrentArray Then
                arrayNum = module_.TabIndex
                Exit For
            End If
        Next
        If ArrayNum < 0 Then
            ScpiAddError(18)
            Exit Sub
        End If


        Array = ArrayPool.Item(arrayNum)

        ' Columns run over all strings from 0 and rows run from 1, skipping row 0, which are the
        ' same cells the other array commands address. TranslateCurve follows each assignment so
        ' the cell's curve reflects the new multiplier.
        For col = 0 To Array.CalcArray.Length / Array.CalcArray.GetLength(0) - 1
            For row = 1 To Array.CalcArray.GetLength(0) - 1
                Array.CalcArray(row, col).StringMultiplier = mult
                Array.CalcArray(row, col).TranslateCurve()
            Next
        Next
        UpdatePreview(arrayNum)
    End Sub

    ''' <summary>
    ''' Reads the multiplier from CalcArray(1, 0) only. Cmd_ARR_MULT writes every cell alike, so one
    ''' cell stands for the whole array when the value was set that way.
    ''' </summary>
    Public Sub Cmd_ARR_MULTq()
        Dim arrayNum As Integer = -1
        Dim module_ As ArrayControl
        Dim mult As String

        If CurrentArray = "A.0" Then
            ScpiAddError(18)
            Exit Sub
        End If

        For Each item In ArrayPanel.Controls
            module_ = item
            If module_.lbArrayName.Text = CurrentArray Then
                arrayNum = module_.TabIndex
                Exit For
            End If
        Next
        If ArrayNum < 0 Then
            ScpiAddError(18)
            Exit Sub
        End If
        mult = CType(Me.ArrayPool.Item(arrayNum), oArray).CalcArray(1, 0).StringMultiplier.ToString

        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(mult + vbCrLf), SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Deletes the array named by the parameter rather than CurrentArray. The index comes from the
    ''' tile whose label matches, and an unknown name gives error 13.
    ''' </summary>
    Public Sub Cmd_ARR_DEL()
        Dim Module_ As BelmeRix.ArrayControl
        Dim ArrayNum As Integer = -1
        If SystemDynamicMode Then
            ScpiAddError(16)
            Exit Sub
        End If

        For Each item In ArrayPanel.Controls
            module_ = item
            If module_.lbArrayName.Text = ScpiParams(0).ToString Then
                ArrayNum = module_.TabIndex
                Exit For
            End If
        Next
        If ArrayNum < 0 Then
            ScpiAddError(13)
            Exit Sub
        End If

        ' The array grid is sorted ascending on its first column before RemoveArray runs.
        ' UpdateArrayNumbers is called on the panel after the removal.
        dgArrays.Sort(dgArrays.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        RemoveArray(ArrayNum)
        UpdateArrayNumbers(ArrayPanel)
    End Sub

    ''' <summary>
    ''' Lists every array as name.VoltageScale.StringsScale, separated by commas. An array named X
    ''' with an 11 by 4 CalcArray is listed as X.10.4.
    ''' </summary>
    Public Sub Cmd_ARR_CATq()
        Dim list As String = Nothing
        For Each item As oArray In ArrayPool
            Dim VoltageScale As Integer = item.CalcArray.GetLength(0) - 1
            Dim StringsScale As Integer = item.CalcArray.Length / (VoltageScale + 1)


            list = list & item.ArrayName & "." & VoltageScale.ToString & "." & StringsScale.ToString & ","
        Next
        ' With an empty pool the list is still Nothing, so the "A.0," placeholder is used. The
        ' Left call then drops the trailing comma in both cases.
        If list = Nothing Then
            list = "A.0,"
        End If
        list = Microsoft.VisualBasic.Strings.Left(list, list.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(list + vbCrLf), SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Applies a curve to every channel selected in ChannelList. Each channel goes through
    ''' ExecuteCurve, and its tile records the curve and loses any array. The dynamic check covers
    ''' all selected channels before any change, so one dynamic channel blocks the whole command.
    ''' </summary>
    Public Sub Cmd_SOUR_CURV()
        Dim num As Integer
        Dim CurveNum As Integer = 0
        Dim Module_ As Object

        ' Every SOUR command runs DefaultChannel before ChannelListCheck, and reads ChannelList
        ' only after that check passes. A True result from the check means error 19.
        DefaultChannel()

        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If

        For I = 0 To ChannelsPool.Count - 1
            Dim generator As BelmeRixLink = ChannelsPool(I)
            If ChannelList(I) And generator.Dynamic Then
                ScpiAddError(16)
                Exit Sub
            End If
        Next

        ' CurveNum starts at 0, so an empty parameter clears the curve. A found curve is 1 or
        ' more, so 0 after a name was given means the name is unknown and gives error 13.
        If ScpiParams(0).ToString <> Nothing Then
            For I = 0 To CurvePool.Count - 1
                If CType(CurvePool.Item(I), oCurve).CurveName = ScpiParams(0).ToString Then
                    CurveNum = I + 1
                    Exit For
                End If
            Next
            If CurveNum = 0 Then
                ScpiAddError(13)
                Exit Sub
            End If
        End If


        For ch = 0 To ChannelsPool.Count - 1
            If ChannelList(ch) Then
                num = ch + 1
                ExecuteCurve(CurveNum, num, False)
                ' Channel tiles sit at index ch + 1 in ChannelsPanel.Controls, one past the
                ' channel's pool index. Module_ is declared as Object, so these members are bound
                ' at run time.
                Module_ = ChannelsPanel.Controls.Item(num)
                Module_.CurveNum = CurveNum
                ' Giving a channel a curve removes its array link. The tile's ArrayNum is reset
                ' only when it is set.
                If Module_.ArrayNum > 0 Then
                    Module_.ArrayNum = 0
                End If
                Module_.UpdateTile()
                ' CurrentChannel is 1-based, so it is compared with num rather than ch.
                If CurrentChannel = num Then
                    CurrentChannelChanged = True
                End If
            End If

        Next ch
    End Sub

    ''' <summary>
    ''' Replies with the curve name of each selected channel, in pool order and separated by commas.
    ''' </summary>
    Public Sub Cmd_SOUR_CURVq()
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If

        Dim generator As BelmeRixLink
        Dim list As String = Nothing

        For I = 0 To ChannelsPool.Count - 1
            If ChannelList(I) Then
                generator = ChannelsPool(I)
                list = list & generator.CurveName & ","
            End If
        Next

        ' Left drops the trailing comma that the loop leaves behind.
        list = Microsoft.VisualBasic.Strings.Left(list, list.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(list + vbCrLf), SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Sets the irradiance of the selected channels while keeping each channel's present
    ''' temperature T. The accepted range is 0 to MaxIrradiance, both included.
    ''' </summary>
    Public Sub Cmd_SOUR_IRR()
        Dim generator As BelmeRixLink
        Dim irr As Double

        DefaultChannel()

        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If

        For i = 0 To ChannelsPool.Count - 1
            generator = ChannelsPool(i)
            If ChannelList(I) And generator.Dynamic Then
                ScpiAddError(16)
                Exit Sub
            End If
        Next

        irr = ScpiParams(0)
        If irr < 0 Or irr > MaxIrradiance Then
            ScpiAddError(15)
            Exit Sub
        End If

        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(I) Then
                generator = ChannelsPool(i)
                ' Channels whose MaxVoc is 0 or less are skipped without an error.
                If generator.MaxVoc > 0 Then
                    SetGroupIrrTemp(i, irr, generator.T, False)
                    If CurrentChannel = I + 1 Then
                        CurrentChannelChanged = True
                    End If
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Lists the E value of each selected channel, formatted with RF.
    ''' </summary>
    Public Sub Cmd_SOUR_IRRq()
        Dim generator As BelmeRixLink

        DefaultChannel()

        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If

        Dim list As String = Nothing

        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(i) Then
                generator = ChannelsPool(i)
                list = list & generator.E.ToString(RF) & ","
            End If
        Next

        list = Microsoft.VisualBasic.Strings.Left(list, list.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(list + vbCrLf), SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Mirrors the irradiance setter: the value must lie between MinTemp and MaxTemp, and
    ''' SetGroupIrrTemp receives the channel's present E together with the new temperature.
    ''' </summary>
    Public Sub Cmd_SOUR_TEMP()
        Dim generator As BelmeRixLink
        Dim temp As Double

        DefaultChannel()

        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If

        For i = 0 To ChannelsPool.Count - 1
            generator = ChannelsPool(i)
            If ChannelList(I) And generator.Dynamic Then
                ScpiAddError(16)
                Exit Sub
            End If
        Next
        temp = ScpiParams(0)
        If temp < MinTemp Or temp > MaxTemp Then
            ScpiAddError(15)
            Exit Sub
        End If
        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(I) Then
                generator = ChannelsPool(i)
                If generator.MaxVoc > 0 Then
                    SetGroupIrrTemp(i, generator.E, temp, False)
                    If CurrentChannel = I + 1 Then
                        CurrentChannelChanged = True
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lists the T value of each selected channel, formatted with RF.
    ''' </summary>
    Public Sub Cmd_SOUR_TEMPq()
        Dim generator As BelmeRixLink
        DefaultChannel()

        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If

        Dim list As String = Nothing

        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(i) Then
                generator = ChannelsPool(i)
                list = list & generator.T.ToString(RF) & ","
            End If
        Next

        list = Microsoft.VisualBasic.Strings.Left(list, list.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(list + vbCrLf), SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Assigns a profile, numbered from 1 with 0 meaning none, to the selected channels through
    ''' AssignProfile and records it on each tile. The tile's curve and array fields are left
    ''' unchanged.
    ''' </summary>
    Public Sub Cmd_SOUR_PROF()
        Dim num As Integer
        Dim ProfileNum As Integer = 0
        Dim Module_ As Object

        DefaultChannel()

        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If

        For I = 0 To ChannelsPool.Count - 1
            Dim generator As BelmeRixLink = ChannelsPool(I)
            If ChannelList(I) And generator.Dynamic Then
                ScpiAddError(16)
                Exit Sub
            End If
        Next

        If ScpiParams(0).ToString <> Nothing Then
            For I = 0 To ProfilePool.Count - 1
                If CType(ProfilePool.Item(I), oProfile).Name = ScpiParams(0).ToString Then
                    ProfileNum = I + 1
                    Exit For
                End If
            Next
            If ProfileNum = 0 Then
                ScpiAddError(13)
                Exit Sub
            End If
        End If


        For ch = 0 To ChannelsPool.Count - 1
            If ChannelList(ch) Then
                num = ch + 1
                AssignProfile(ProfileNum, num)
                Module_ = ChannelsPanel.Controls.Item(num)
                Module_.ProfNum = ProfileNum
                Module_.UpdateTile()
                If CurrentChannel = num Then
                    CurrentChannelChanged = True
                End If
            End If
        Next ch
    End Sub

    ''' <summary>
    ''' Lists the ProfileName of each selected channel, in pool order.
    ''' </summary>
    Public Sub Cmd_SOUR_PROFq()
        Dim Generator As BelmeRixLink
        DefaultChannel()
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If

        Dim list As String = Nothing
        For I = 0 To ChannelsPool.Count - 1
            If ChannelList(I) Then
                Generator = ChannelsPool(I)
                list = list & Generator.ProfileName & ","
            End If
        Next

        list = Microsoft.VisualBasic.Strings.Left(list, list.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(list + vbCrLf), SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Sets the start offset into the assigned profile for each selected channel whose MaxVoc is
    ''' above 0. The checks run inside the loop that applies the offsets, so channels handled before
    ''' a failing one keep their new offset.
    ''' </summary>
    Public Sub Cmd_SOUR_PROF_OFFS()
        Dim generator As BelmeRixLink
        Dim Profile As oProfile
        Dim offs As Double

        DefaultChannel()

        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If

        For i = 0 To ChannelsPool.Count - 1
            generator = ChannelsPool(I)
            If ChannelList(I) And generator.Dynamic Then
                ScpiAddError(16)
                Exit Sub
            End If
        Next

        offs = ScpiParams(0)


        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(I) Then
                generator = ChannelsPool(I)
                If generator.MaxVoc > 0 Then
                    ' ProfileId is 1-based with 0 meaning no profile. That is why 0 gives error 18
                    ' here and why the pool index below subtracts one.
                    If generator.ProfileId = 0 Then
                        ScpiAddError(18)
                        Exit Sub
                    End If

                    Profile = ProfilePool.Item(generator.ProfileId - 1)
                    ' The offset indexes the profile's E points, so a profile with 100 points
                    ' accepts 0 to 99. The check uses the raw value, and CInt then rounds half to
                    ' even, so 98.5 becomes 98.
                    If offs < 0 Or offs > Profile.E.Length - 1 Then
                        ScpiAddError(15)
                        Exit Sub
                    End If
                    SetGroupOffset(I, CInt(offs))
                    ' The dynamic grid row is I + 1. Cells 2 and 3 both receive the offset read
                    ' back from the generator after SetGroupOffset.
                    dgDynamic.Rows(I + 1).Cells.Item(2).Value = generator.Offset
                    dgDynamic.Rows(I + 1).Cells.Item(3).Value = generator.Offset
                    If CurrentChannel = I + 1 Then
                        CurrentChannelChanged = True
                    End If
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Lists the Offset of each selected channel, formatted with RF.
    ''' </summary>
    Public Sub Cmd_SOUR_PROF_OFFSq()
        Dim generator As BelmeRixLink
        DefaultChannel()

        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If

        Dim list As String = Nothing
        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(I) Then
                generator = ChannelsPool(I)
                list = list & generator.Offset.ToString(RF) & ","
            End If
        Next

        list = Microsoft.VisualBasic.Strings.Left(list, list.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(list + vbCrLf), SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Sets the overvoltage level of each selected channel whose MaxVoc is above 0; this command
    ''' has no dynamic-mode check. The limit is per channel through GroupMaxOvp, so a value can fit
    ''' earlier channels, which are set, and fail on a later one.
    ''' </summary>
    Public Sub Cmd_SOUR_VOLT_PROT_LEV()
        Dim generator As BelmeRixLink
        Dim OVP As Double

        DefaultChannel()

        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If

        OVP = ScpiParams(0)

        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(I) Then
                generator = ChannelsPool(i)
                If generator.MaxVoc > 0 Then
                    If OVP < 0 Or OVP > generator.GroupMaxOvp Then
                        ScpiAddError(15)
                        Exit Sub
                    End If
                    SetGroupOvp(i, OVP)
                    ' The settings grid row is I, not I + 1 as in dgDynamic, and the column is
                    ' found by the name "OVP".
                    My.Forms.FormSettings.dgSettings.Rows(I).Cells.Item("OVP").Value = OVP
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads each level through GetGroupOvp rather than from a generator field, and lists them
    ''' formatted with RF.
    ''' </summary>
    Public Sub Cmd_SOUR_VOLT_PROT_LEVq()
        DefaultChannel()

        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If

        Dim list As String = Nothing

        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(I) Then
                list = list & GetGroupOvp(i).ToString(RF) & ","
            End If
        Next

        list = Microsoft.VisualBasic.Strings.Left(list, list.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(list + vbCrLf), SocketFlags.None)
    End Sub


    ''' <summary>
    ''' Links the selected channels to an array, numbered from 1, with 0 for an empty parameter.
    ''' Each tile's profile and curve are cleared first. The channel's profile is then cleared
    ''' through AssignProfile(0) ahead of AssignArray.
    ''' </summary>
    Public Sub Cmd_SOUR_ARR()
        Dim generator As BelmeRixLink
        Dim module_ As Object
        Dim ArrayNum As Integer = -1

        DefaultChannel()

        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If

        For I = 0 To ChannelsPool.Count - 1
            generator = ChannelsPool(I)
            If ChannelList(I) And generator.Dynamic Then
                ScpiAddError(16)
                Exit Sub
            End If
        Next

        If ScpiParams(0).ToString = Nothing Then
            ArrayNum = 0
        Else
            For I = 0 To ArrayPool.Count - 1
                If CType(ArrayPool.Item(I), oArray).ArrayName = ScpiParams(0).ToString Then
                    ArrayNum = I + 1
                    Exit For
                End If
            Next
            ' ArrayNum starts at -1 here, unlike CurveNum in Cmd_SOUR_CURV. An unknown name
            ' therefore stays negative and gives error 13.
            If ArrayNum < 0 Then
                ScpiAddError(13)
                Exit Sub
            End If
        End If

        For ch = 0 To ChannelsPool.Count - 1
            If ChannelList(ch) Then
                Dim num As Integer = ch + 1
                Module_ = ChannelsPanel.Controls.Item(num)
                Module_.ArrayNum = ArrayNum
                Module_.ProfNum = 0
                Module_.CurveNum = 0
                Module_.UpdateTile()
                AssignProfile(0, num)
                AssignArray(ArrayNum, num, False)
                If CurrentChannel = num Then
                    CurrentChannelChanged = True
                End If
            End If
        Next ch
    End Sub

    ''' <summary>
    ''' Lists the array name of each selected channel, or "A.0" when its ArrayModel is Nothing.
    ''' </summary>
    Public Sub Cmd_SOUR_ARRq()
        Dim generator As BelmeRixLink
        DefaultChannel()

        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If

        Dim list As String = Nothing
        For i = 0 To ChannelsPool.Count - 1
            If ChannelList(I) Then
                generator = ChannelsPool(I)
                If generator.ArrayModel Is Nothing Then
                    list = list + "A.0,"
                Else
                    list = list & generator.ArrayModel.ArrayName & ","
                End If
            End If
        Next

        list = Microsoft.VisualBasic.Strings.Left(list, list.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(list + vbCrLf), SocketFlags.None)
    End Sub
End Class
