Partial Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitSystemVariables and InitUserEnvironmentDefaults run before InitializeComponent, so they
    ''' run before any designer control of the form exists.
    ''' </summary>
    Public Sub New()
        InitSystemVariables()
        InitUserEnvironmentDefaults()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' AddArray reuses both fields as scratch, so afterwards they point at the last array panel and
    ''' cell control it built.
    ''' </summary>
    Public WithEvents CellCon As CellControl
    Public WithEvents ArrayCon As ArrayControl
    ''' <summary>
    ''' Builds a grid of cell controls with elements rows and strings columns, then adds an oArray
    ''' to ArrayPool and a row to dgArrays. ArrayPanel, ArrayPool and dgArrays stay at matching
    ''' positions, which RemoveArray and UpdateArrayNumbers rely on.
    ''' </summary>
    Public Sub AddArray(ByVal elements As Integer, ByVal strings As Integer, ByVal name As String)

        Dim cell As Integer
        Dim index As Integer
        Dim str As Integer

        ArrayCon = New ArrayControl()
        ' This first cell control is never added to the panel; it only supplies the cell size and
        ' colour used to size the panel.
        CellCon = New CellControl()

        'outter array panel
        ArrayCon.BackColor = ArrayColor
        ArrayCon.pnArray.BackColor = ArrayColor
        CellCon.BackColor = CellColor
        ArrayCon.lbArrayName.Text = name
        ' Each cell takes its size plus 2 pixels. Example: 2 strings and 10 elements of 50 by 20
        ' pixel cells give a panel 104 wide and 220 high.
        ArrayCon.pnArray.Width = (CellCon.Width + 2) * strings
        ArrayCon.pnArray.Height = (CellCon.Height + 2) * elements

        'the inner panels
        For str = 0 To strings - 1
            For cell = 0 To elements - 1
                CellCon = New CellControl()
                CellCon.N = cell + 1
                CellCon.Snum = str + 1
                CellCon.UpdateCell()
                ArrayCon.pnArray.Controls.Add(CellCon)
                ' Controls are added string by string, so a cell's position in the panel is cell +
                ' elements * str. With 10 elements, cell 3 of the second string (str 1) is control
                ' 13.
                index = cell + elements * str
                ArrayCon.pnArray.Controls(index).Location() = New Point(1 + (CellCon.Width + 2) * str, 1 + (CellCon.Height + 2) * cell)
            Next
        Next

        ArrayPanel.Controls.Add(ArrayCon)
        'udate the array pool with a new array object
        Dim ary As New oArray
        'first create the array to contains the curve numbers for every cell
        ReDim ary.CalcArray(elements, strings - 1)
        ' Row 0 of CalcArray is kept for each string's summed curve, which ArrayCalc writes; rows
        ' 1 to elements are the modules. This loop therefore fills elements + 1 rows.
        For cell = 0 To elements
            For str = 0 To strings - 1
                Dim crv As New oCurve
                ary.CalcArray(cell, str) = crv
            Next
        Next
        ary.ArrayName = name
        ArrayPool.Add(ary)
        'update the datagridview
        dgArrays.Rows.Add(0, name)

    End Sub

    ''' <summary>
    ''' Clears the three parallel collections together. UpdateArrayNumbers then shows "0 ARRAYS"
    ''' and, with no array left, drops the array from every channel that held one.
    ''' </summary>
    Public Sub RemoveAllArrays()

        ArrayPanel.Controls.Clear()
        ArrayPool.Clear()
        dgArrays.Rows.Clear()
        UpdateArrayNumbers(ArrayPanel)
        WritePreviewCurve(ChartResults, New oCurve(), "")
        CurrentArray = "A.0"


    End Sub
    ''' <summary>
    ''' index is the 0-based position shared by ArrayPool, ArrayPanel and dgArrays. The preview is
    ''' blanked only when it shows this array, since UpdatePreview titles the chart with the array
    ''' name.
    ''' </summary>
    Public Sub RemoveArray(ByVal index As Integer)

		Dim ary As oArray = ArrayPool(index)
		If ary.ArrayName = ChartResults.zdGraph.GraphPane.Title.Text Then
			WritePreviewCurve(ChartResults, New oCurve(), "")
		End If
		If ary.ArrayName = CurrentArray Then
			CurrentArray = "A.0"
		End If


		ArrayPool.RemoveAt(index)
		ArrayPanel.Controls.RemoveAt(index)
		dgArrays.Rows.RemoveAt(index)

	End Sub
    ''' <summary>
    ''' Renumbers the panel controls and grid rows from 1 in panel order, updates the status count,
    ''' and then rechecks each channel's array by name.
    ''' </summary>
    Public Sub UpdateArrayNumbers(ByVal panel As FlowLayoutPanel)

        'update array numbers
        Dim index As Integer = panel.Controls.Count
        Dim ind As Integer = 0
        Dim command As String
        For Each element As Object In panel.Controls

            'number the array
            DirectCast(element, ArrayControl).TabIndex = ind
            'update datagridview
            dgArrays.Rows(ind).Cells(0).Value = ind + 1
            ind += 1
		Next

		If index = 1 Then
			command = " ARRAY"
		Else
			command = " ARRAYS"
		End If
		slbArrays.Text = index & command

		' refresh array number on channels
		Dim cnt As Integer
		Dim chamini As BelmeRixLink
		Dim ind2 As Integer

		For cnt = 0 To ChannelsPool.Count - 1
			chamini = ChannelsPool(cnt)
			' Channel tiles sit one place later than their ChannelsPool entries, because item 0 of
			' ChannelsPanel is the scope button.
			til = ChannelsPanel.Controls(cnt + 1)
			ind2 = 0
			If chamini.ArrayModel IsNot Nothing Then
				' Channels hold a clone, so the match is made by ArrayName, not by reference. The
				' tile gets the array's new 1-based number.
				For ind2 = 0 To ArrayPool.Count - 1
					If DirectCast(ArrayPool(ind2), oArray).ArrayName = chamini.ArrayModel.ArrayName Then
						til.ArrayNum = ind2 + 1
						til.Update()
						Exit For
					End If
				Next

				' A For loop left without Exit For ends with its counter one past the last value.
				' So ind2 = ArrayPool.Count means no array of that name is left; the channel then
				' gets curve 0, and its tile shows 0 for both curve and array.
				If ind2 = ArrayPool.Count Then ' nie ma arraya
					ExecuteCurve(0, cnt + 1, True)
					til.CurveNum = 0
					til.ArrayNum = 0
					til.Update()
					If til.TileSelected Then
						IVcurve.Clear()
						VPcurve.Clear()
						RtChartIV.Refresh()
					End If
				End If

			End If
		Next


    End Sub

    ''' <summary>
    ''' Copies curve CurveID of CurvePool (1-based, 0 for an empty curve) into one module cell of
    ''' array ArrayIndex (0-based). ModuleIndex is used as is because row 0 holds the string result,
    ''' while StringIndex is 1-based. ProfileID is 1-based in ProfilePool, with 0 for none.
    ''' </summary>
    Public Sub UpdateArrayPool(ByVal ArrayIndex As Integer, _
    ByVal ModuleIndex As Integer, _
    ByVal StringIndex As Integer, _
    ByVal CurveID As Integer, _
    ByVal ProfileID As Integer, _
    ByVal Diode As Boolean)

        Dim crv As oCurve = CType(ArrayPool(ArrayIndex), oArray).CalcArray(ModuleIndex, StringIndex - 1)
        Dim pcrv As oCurve
        If CurveID = 0 Then
            pcrv = New oCurve
        Else
            pcrv = CType(CurvePool(CurveID - 1), oCurve)
        End If


        Array.Copy(pcrv.Vcurve, crv.Vcurve, POINTS) 'copy original buffers to array model
        Array.Copy(pcrv.Icurve, crv.Icurve, POINTS)
        crv.Vcoef = pcrv.Vcoef
        crv.Pcoef = pcrv.Pcoef
        crv.Kcoef = pcrv.Kcoef
        crv.CurveID = CurveID
        crv.CurveName = pcrv.CurveName
        crv.ProfileID = ProfileID
        If ProfileID > 0 Then
            crv.ProfileName = CStr(ProfilePool(ProfileID - 1).Name)
        Else
            crv.ProfileName = Nothing
        End If
        ' TranslateCurve runs after the coefficients and profile name are set; Diode is set only
        ' after it.
        crv.TranslateCurve()
        crv.Diode = Diode

    End Sub
    ''' <summary>
    ''' Computes the array curve by joining each string's modules in series and then the strings in
    ''' parallel. Row 0 of each string column receives that string's curve, so the model passed in
    ''' is written to; AssignArray passes a clone. Example: CalcArray(10, 1) has 22 cells, giving 10
    ''' modules and 2 strings.
    ''' </summary>
    Public Function ArrayCalc(ByRef ary As oArray) As oCurve

        Dim calcCurve As New oCurve

        'calculate the number of modules (rows of aray)
        Dim modules As Integer = ary.CalcArray.GetLength(0) - 1
        'caulate the number of strings (collumns of array)
        Dim strings As Integer = ary.CalcArray.Length / (modules + 1)

        'start for every array column
        Dim ModuleIndex As Integer
        Dim StringIndex As Integer
        Dim PointIndex As Integer

        Dim MaxV As Double
        Dim MaxI As Double
        Dim V As Double
        Dim I As Double
        Dim StepV As Double
        Dim StepI As Double
        Dim v1 As Double
        Dim v2 As Double
        Dim MaxI_index As Integer

        'calculate the max voltage for every column
        '(sum voltages of all cells in this column)
        For StringIndex = 0 To strings - 1

            'find max current for this column and assign limit to max current
            MaxI = 0
            MaxI_index = 0
            Dim diode As Boolean = False
            ' For each string, MaxI becomes the highest current at LAST_POINT among its modules,
            ' and diode becomes True when any module has Diode False.
            For ModuleIndex = 1 To modules
                If ary.CalcArray(ModuleIndex, StringIndex).IcurveTrans(LAST_POINT) > MaxI Then
                    MaxI = ary.CalcArray(ModuleIndex, StringIndex).IcurveTrans(LAST_POINT)
                    MaxI_index = ModuleIndex
                End If
                If ary.CalcArray(ModuleIndex, StringIndex).Diode = False Then
                    diode = True
                End If
            Next

            ' MaxI_index stays 0 when no module current is above 0. Row 0 is then replaced, and
            ' the sweep below runs with MaxI 0, so every point has zero current.
            If MaxI_index = 0 Then
                ary.CalcArray(0, StringIndex) = New oCurve
            ElseIf diode = True Then

                'find the current that will give 0 voltage on this column
                Dim bi As Integer = 0
                ' Bisects between 0 and the highest module current for the current at which the
                ' summed voltage of modules with CurveID > 0 is within 0.01 of zero. A positive
                ' sum raises the lower bound and a negative one lowers the upper bound. The loop
                ' stops after at most 51 halvings, and MaxI keeps the last midpoint.
                v1 = 0
                v2 = MaxI
                MaxI /= 2
                Do
                    V = 0
                    For ModuleIndex = 1 To modules
                        If ary.CalcArray(ModuleIndex, StringIndex).CurveID > 0 Then
                            V += ary.CalcArray(ModuleIndex, StringIndex).CurrentToVoltage(MaxI)
                        End If
                    Next
                    If Math.Abs(V) < 0.01 Or bi > 50 Then Exit Do
                    If V > 0 Then
                        v1 = MaxI
                        MaxI = (v2 + v1) / 2
                    Else
                        v2 = MaxI
                        MaxI = (v2 + v1) / 2
                    End If
                    bi += 1
                Loop
            End If

            ' Without bisection, the sweep ends at the highest module current. Current rises from
            ' 0 to MaxI in LAST_POINT equal steps, and each point's voltage is the series sum of
            ' module voltages at that current, skipping empty cells (CurveID 0).
            I = 0
            StepI = MaxI / LAST_POINT
            'calculate currents for every column
            For PointIndex = 0 To LAST_POINT

                V = 0
                For ModuleIndex = 1 To modules
                    'BEZ TEGO STRING POWER VOLTAGE MULTIPLIER MOZE BYC BLAD
                    If ary.CalcArray(ModuleIndex, StringIndex).CurveID > 0 Then
                        V += ary.CalcArray(ModuleIndex, StringIndex).CurrentToVoltage(I)
                    End If
                Next
                'fill in values in all collumns
                ary.CalcArray(0, StringIndex).IcurveTrans(PointIndex) = I
                ary.CalcArray(0, StringIndex).VcurveTrans(PointIndex) = V
                ' Vcurve holds the same voltages in reverse order, so Vcurve(0) matches the last
                ' sweep point.
                ary.CalcArray(0, StringIndex).Vcurve(LAST_POINT - PointIndex) = V
                ary.CalcArray(0, StringIndex).PcurveTrans(PointIndex) = I * V
                I += StepI
            Next
            ' The last point is forced to zero voltage and power whatever the sum was, and
            ' Vcurve(0) is forced to match.
            ary.CalcArray(0, StringIndex).VcurveTrans(LAST_POINT) = 0 'wymus zerowe napiecie
            ary.CalcArray(0, StringIndex).Vcurve(0) = 0
            ary.CalcArray(0, StringIndex).PcurveTrans(LAST_POINT) = 0
        Next


        'sum strings.. find the max voltage
        If strings = 1 Then
            ' A single string is copied as is; its index 0 is the zero-current point with the
            ' highest voltage.
            Array.Copy(ary.CalcArray(0, 0).VcurveTrans, calcCurve.VcurveTrans, POINTS)
            Array.Copy(ary.CalcArray(0, 0).IcurveTrans, calcCurve.IcurveTrans, POINTS)
            Array.Copy(ary.CalcArray(0, 0).PcurveTrans, calcCurve.PcurveTrans, POINTS)
        Else

            ' Strings are joined in parallel over a shared voltage sweep. It runs from the highest
            ' zero-current string voltage, VcurveTrans(0), down to 0 in LAST_POINT steps, and each
            ' string with a positive VcurveTrans(0) adds its current at that voltage. If no string
            ' is above 0, MaxI_index stays -1 and the result is an empty oCurve.
            MaxV = 0
            MaxI_index = -1
            For StringIndex = 0 To strings - 1
                If ary.CalcArray(0, StringIndex).VcurveTrans(0) > MaxV Then
                    MaxV = ary.CalcArray(0, StringIndex).VcurveTrans(0)
                    MaxI_index = StringIndex
                End If
            Next


            If MaxI_index = -1 Then
                calcCurve = New oCurve
            Else
                'sum currents from differenet strings
                V = MaxV
                StepV = MaxV / LAST_POINT
                For PointIndex = 0 To LAST_POINT
                    I = 0
                    For StringIndex = 0 To strings - 1
                        If ary.CalcArray(0, StringIndex).VcurveTrans(0) > 0 Then
                            I += ary.CalcArray(0, StringIndex).VoltageToCurrent(V)
                        End If
                    Next
                    calcCurve.IcurveTrans(PointIndex) = I
                    calcCurve.VcurveTrans(PointIndex) = V
                    calcCurve.PcurveTrans(PointIndex) = V * I
                    V -= StepV
                Next
            End If
        End If
        Return calcCurve
    End Function
    ''' <summary>
    ''' The preview chart is titled with the array name, which RemoveArray compares against.
    ''' </summary>
    Public Sub UpdatePreview(ByVal ArrayIndex As Integer)

        Dim ary As oArray = CType(ArrayPool(ArrayIndex), oArray)
        WritePreviewCurve(ChartResults, ArrayCalc(ary), ary.ArrayName)

    End Sub
    ''' <summary>
    ''' ArrayNum is 1-based with 0 for none, and ChannelNumber is 1-based. The channel gets a clone
    ''' of the pool array, so later edits of the pool array do not reach it. With ArrayNum 0 the
    ''' channel's model becomes Nothing and its curve comes from an empty oCurve.
    ''' </summary>
    Public Sub AssignArray(ByVal ArrayNum As Integer, _
    ByVal ChannelNumber As Integer, ByVal TransferCurve As Boolean)

        'first make the array calculations

        Dim out As oCurve = Nothing
        Dim ary As oArray = Nothing
        Dim clone_ary As oArray = Nothing
        If ArrayNum = 0 Then
            out = New oCurve
        Else
            ary = CType(ArrayPool(ArrayNum - 1), oArray)
        End If

        Dim cham As BelmeRixLink = CType(ChannelsPool(ChannelNumber - 1), BelmeRixLink)
        Dim chami As BelmeRixLink
        ' A group master passes the result to every channel in GroupChannelList, whose keys are
        ' 0-based ChannelsPool indexes. Any other channel is set only when it has a nonzero MaxVoc
        ' and GroupStatus 0.
        If cham.GroupMaster = True Then

            If ArrayNum > 0 Then
                clone_ary = New oArray
                CloneArrayModel(ary, clone_ary)
                out = ArrayCalc(clone_ary)
                clone_ary.ArrayName = ary.ArrayName
            End If

            'sum output voltages and currents from out curves
            'assing array to cham and each cham in group 
            cham.ArrayModel = clone_ary
            For Each key As Object In cham.GroupChannelList
                chami = CType(ChannelsPool(CType(key, Integer)), BelmeRixLink)
                Array.Copy(out.VcurveTrans, chami.VcurveTrans, POINTS)
                Array.Copy(out.IcurveTrans, chami.IcurveTrans, POINTS)
                Array.Copy(out.PcurveTrans, chami.PcurveTrans, POINTS)
                chami.ClipTransCurve()
                ' Each receiving channel's curve and profile labels are reset to "C.0" and "P.0",
                ' and its profile id to 0, because its curve now comes from the array.
                chami.CurveName = "C.0"
                chami.EN_flag = False
                chami.ProfileId = 0
                chami.ProfileName = "P.0"
                chami.CreateIcurveBuffer()
                ' CurveTransfer is indexed by the 0-based channel position, which for a master's
                ' group is the key itself.
                If TransferCurve = True Then
                    CurveTransfer(key) = True
                End If
            Next
        Else
            If cham.MaxVoc <> 0 AndAlso cham.GroupStatus = 0 Then

                If ArrayNum > 0 Then
                    clone_ary = New oArray
                    CloneArrayModel(ary, clone_ary)
                    out = ArrayCalc(clone_ary)
                    clone_ary.ArrayName = ary.ArrayName
                End If

                cham.ArrayModel = clone_ary
                Array.Copy(out.VcurveTrans, cham.VcurveTrans, POINTS)
                Array.Copy(out.IcurveTrans, cham.IcurveTrans, POINTS)
                Array.Copy(out.PcurveTrans, cham.PcurveTrans, POINTS)
                cham.ClipTransCurve()
                cham.CurveName = "C.0"
                cham.EN_flag = False
                cham.ProfileId = 0
                cham.ProfileName = "P.0"
                cham.CreateIcurveBuffer()
                If TransferCurve = True Then
                    CurveTransfer(ChannelNumber - 1) = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each dst cell is a new oCurve whose fields and six buffers receive copies from src through
    ''' Array.Copy, and the same number of rows and strings. strings is the total cell count divided
    ''' by the rows per string; for example, 22 cells over 11 rows give 2.
    ''' </summary>
    Public Sub CloneArrayModel(ByRef src As oArray, ByRef dst As oArray)

        Dim modules As Integer = src.CalcArray.GetLength(0) - 1
        Dim strings As Integer = src.CalcArray.Length / src.CalcArray.GetLength(0)
        ReDim dst.CalcArray(modules, strings - 1)
        For mindex As Integer = 0 To modules
            For sindex As Integer = 0 To strings - 1
                'clone input array to output
                dst.CalcArray(mindex, sindex) = New oCurve
                dst.CalcArray(mindex, sindex).CurveID = src.CalcArray(mindex, sindex).CurveID
                dst.CalcArray(mindex, sindex).CurveName = src.CalcArray(mindex, sindex).CurveName
                dst.CalcArray(mindex, sindex).ProfileID = src.CalcArray(mindex, sindex).ProfileID
                dst.CalcArray(mindex, sindex).ProfileName = src.CalcArray(mindex, sindex).ProfileName
                dst.CalcArray(mindex, sindex).Diode = src.CalcArray(mindex, sindex).Diode
                dst.CalcArray(mindex, sindex).ForwardRes = src.CalcArray(mindex, sindex).ForwardRes
                dst.CalcArray(mindex, sindex).StringMultiplier = src.CalcArray(mindex, sindex).StringMultiplier
                dst.CalcArray(mindex, sindex).E = src.CalcArray(mindex, sindex).E
                dst.CalcArray(mindex, sindex).T = src.CalcArray(mindex, sindex).T
                dst.CalcArray(mindex, sindex).Vcoef = src.CalcArray(mindex, sindex).Vcoef
                dst.CalcArray(mindex, sindex).Pcoef = src.CalcArray(mindex, sindex).Pcoef
                dst.CalcArray(mindex, sindex).Kcoef = src.CalcArray(mindex, sindex).Kcoef
                Array.Copy(src.CalcArray(mindex, sindex).Vcurve, dst.CalcArray(mindex, sindex).Vcurve, POINTS)
                Array.Copy(src.CalcArray(mindex, sindex).VcurveTrans, dst.CalcArray(mindex, sindex).VcurveTrans, POINTS)
                Array.Copy(src.CalcArray(mindex, sindex).Icurve, dst.CalcArray(mindex, sindex).Icurve, POINTS)
                Array.Copy(src.CalcArray(mindex, sindex).IcurveTrans, dst.CalcArray(mindex, sindex).IcurveTrans, POINTS)
                Array.Copy(src.CalcArray(mindex, sindex).Pcurve, dst.CalcArray(mindex, sindex).Pcurve, POINTS)
                Array.Copy(src.CalcArray(mindex, sindex).PcurveTrans, dst.CalcArray(mindex, sindex).PcurveTrans, POINTS)
            Next
        Next
        dst.ArrayName = src.ArrayName

    End Sub
    ''' <summary>
    ''' Recomputes the curve from the array model the channel already holds (chan is 1-based) and
    ''' copies it as AssignArray does, but keeps the curve and profile names. A channel that is
    ''' neither a master nor an ungrouped channel with nonzero MaxVoc leaves without any change.
    ''' </summary>
    Public Sub OutputArrayUpdate(ByVal chan As Integer, _
    ByVal TransferCurve As Boolean)

        Dim cham As BelmeRixLink
        Dim chami As BelmeRixLink
        Dim out As oCurve


        cham = CType(ChannelsPool(chan - 1), BelmeRixLink)
        'first check if the array assigned is a master
        If cham.GroupMaster = True Then
            out = ArrayCalc(cham.ArrayModel)
            out.PcurveTrans.Max()

            'assing out curve to every cham in group
            For Each key As Object In cham.GroupChannelList
                chami = CType(ChannelsPool(CType(key, Integer)), BelmeRixLink)

                Array.Copy(out.VcurveTrans, chami.VcurveTrans, POINTS)
                Array.Copy(out.IcurveTrans, chami.IcurveTrans, POINTS)
                Array.Copy(out.PcurveTrans, chami.PcurveTrans, POINTS)
                chami.ClipTransCurve()
                chami.CreateIcurveBuffer()
                If TransferCurve = True Then
                    CurveTransfer(key) = True
                End If
            Next

        Else
            If cham.MaxVoc <> 0 AndAlso cham.GroupStatus = 0 Then

                'one member of series group
                'assign out curve to that cham
                out = ArrayCalc(cham.ArrayModel)
                Array.Copy(out.VcurveTrans, cham.VcurveTrans, POINTS)
                Array.Copy(out.IcurveTrans, cham.IcurveTrans, POINTS)
                Array.Copy(out.PcurveTrans, cham.PcurveTrans, POINTS)
                cham.ClipTransCurve()
                cham.CreateIcurveBuffer()
                If TransferCurve = True Then
                    CurveTransfer(chan - 1) = True
                End If
            Else
                Exit Sub
            End If
        End If

        ' CurrentChannelChanged is raised only when the updated channel is the one currently
        ' shown.
        If CurrentChannel = chan Then
            CurrentChannelChanged = True
        End If

    End Sub
    Public WithEvents ScpiListener As System.Net.Sockets.TcpListener
End Class
