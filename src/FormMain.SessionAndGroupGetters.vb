' Saves the instrument session to an XML file and restores it, and gives group-level views of
' per-channel values. StoreSession builds one DataSet from ChannelsPool, CurvePool, ProfilePool,
' ArrayPool, SpeedId and the channel tiles, then writes it to the file with WriteXml.
' RestoreSession reads that XML back, checks it against the connected channels, and rebuilds
' curves, profiles, arrays, grouping, per-channel settings and output assignments, in that order.
' The grouping helpers read or write a value across every channel in a master's GroupChannelList,
' depending on GroupStatus. The group over-voltage and over-current are saved through GetGroupOvp
' and GetGroupOip and restored through SetGroupOvp and SetGroupOip.
Imports System.ComponentModel
Imports System.Threading
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports ZedGraph
Partial Public Class FormMain
    Inherits Form
#Region "Session"
    ''' <summary>
    ''' Returns True only after WriteXml has finished without an exception. Any failure while
    ''' creating or writing the file returns False, and the file may be left partly written. Each
    ''' table below is keyed by its name, and RestoreSession looks each one up by the same name.
    ''' </summary>
    Public Function StoreSession(ByVal Path As String) As Boolean
        Dim Result As Boolean = False
        Dim ds As New DataSet("SessionConfiguration")
        Dim dtChannels As New DataTable("Channels")
        Dim dtCurves As New DataTable("Curves")
        Dim dtENcurve As New DataTable("ENcurve")
        Dim dtProfiles As New DataTable("Profiles")
        Dim dtSpeeds As New DataTable("Speeds")
        Dim dtArrays As New DataTable("Arrays")
        Dim dtGroups As New DataTable("Groups")
        Dim dtSettings As New DataTable("Settings")
        Dim dtOutputs As New DataTable("Outputs")
        ds.RemotingFormat = SerializationFormat.Xml
        'fill Channels
        dtChannels.Columns.Add("MaxVoc", GetType(Single))
        dtChannels.Columns.Add("MaxIsc", GetType(Single))
        dtChannels.Columns.Add("Model", GetType(Byte))
        ' Channels rows are written in pool order. RestoreSession compares row i with pool item i,
        ' so the pool order must be the same when the file is loaded.
        For i As Integer = 0 To ChannelsPool.Count - 1
            Dim tsl As BelmeRixLink = ChannelsPool.Item(i)
            dtChannels.Rows.Add(tsl.MaxVoc, tsl.MaxIsc, tsl.Model)
        Next
        'fill Curves
        dtCurves.Columns.Add("CurveName", GetType(String))
        dtCurves.Columns.Add("CurveType", GetType(Boolean))
        For i As Integer = 0 To CurvePool.Count - 1
            Dim cp As oCurve = CurvePool.Item(i)
            dtCurves.Rows.Add(cp.CurveName, cp.EN_flag)
        Next
        'fill ENcurve
        dtENcurve.Columns.Add("Parameters", GetType(Double))
        ' Only the first curve with EN_flag set is saved to the ENcurve table. On restore, every
        ' EN-flagged curve reads its parameters from this one table.
        Dim ENcurve As oCurve = Nothing
        For Each cp As oCurve In CurvePool
            If cp.EN_flag Then

                ENcurve = cp
                Exit For
            End If
        Next
        If ENcurve IsNot Nothing Then
            With ENcurve
                ' The ENcurve table has a single column, and each parameter is stored as its own
                ' row. RestoreSession reads rows 0 to 9 by position, so the order of these ten
                ' Adds must match the order of its reads.
                dtENcurve.Rows.Add(CDbl(.EN_Static))
                dtENcurve.Rows.Add(CDbl(.EN_TF))
                dtENcurve.Rows.Add(.EN_Prated)
                dtENcurve.Rows.Add(.EN_Plevel)
                dtENcurve.Rows.Add(.EN_Vmax)
                dtENcurve.Rows.Add(.EN_Vrated)
                dtENcurve.Rows.Add(.EN_Vmin)
                dtENcurve.Rows.Add(CDbl(.EN_Vsel))
                dtENcurve.Rows.Add(.E)
                dtENcurve.Rows.Add(.T)

            End With
        End If
        'fill Profiles
        dtProfiles.Columns.Add("ProfileName", GetType(String))
        For i As Integer = 0 To ProfilePool.Count - 1
            Dim prf As oProfile = ProfilePool.Item(i)
            dtProfiles.Rows.Add(prf.Name)
        Next
        'fill Speeds
        dtSpeeds.Columns.Add("Speed", GetType(Integer))
        For i As Integer = 0 To ChannelsPool.Count
            dtSpeeds.Rows.Add(SpeedId(i))
        Next
        'fill Arrays
        dtArrays.Columns.Add("ArrayName", GetType(String))
        dtArrays.Columns.Add("StringLength", GetType(Integer))
        dtArrays.Columns.Add("StringCount", GetType(Integer))
        For i As Integer = 0 To ArrayPool.Count - 1
            'i - array number
            Dim arrPool As oArray = ArrayPool.Item(i)
            ' The first dimension of CalcArray is used from index 1 up to its upper bound, while
            ' the second dimension is zero-based. For example, bounds (10, 2) give a string length
            ' of 10 and a string count of 3. The loops below then visit elements 1 to 10 of
            ' strings 1 to 3, using column strNum - 1.
            Dim stringLength As Integer = arrPool.CalcArray.GetUpperBound(0)
            Dim stringCount As Integer = arrPool.CalcArray.GetUpperBound(1) + 1
            dtArrays.Rows.Add(arrPool.ArrayName, stringLength, stringCount)

            ' Each array gets its own table, named from its pool index and its name. Array 0 named
            ' "A" becomes "Array0A". RestoreSession rebuilds the same name from the row index of
            ' the Arrays table, so those rows and the pool must stay in the same order.
            Dim tblElement As New DataTable("Array" & i & arrPool.ArrayName)
            tblElement.Columns.Add("ElementNumber", GetType(Integer))
            tblElement.Columns.Add("StringNumber", GetType(Integer))
            tblElement.Columns.Add("CurveID", GetType(Integer))
            tblElement.Columns.Add("CurveName", GetType(String))
            tblElement.Columns.Add("ProfileID", GetType(Integer))
            tblElement.Columns.Add("Irradiance", GetType(Double))
            tblElement.Columns.Add("Temperature", GetType(Double))
            tblElement.Columns.Add("Diode", GetType(Boolean))
            tblElement.Columns.Add("Resistance", GetType(Double))
            tblElement.Columns.Add("StringMult", GetType(Integer))
            ' Rows are written string by string, with elements 1 to stringLength inside each
            ' string. StringNumber is saved 1-based, and RestoreSession subtracts 1 again when
            ' indexing CalcArray.
            For strNum As Integer = 1 To stringCount
                For elmntNum As Integer = 1 To stringLength
                    tblElement.Rows.Add(elmntNum, _
                                        strNum, _
                                        arrPool.CalcArray(elmntNum, strNum - 1).CurveID, _
                                        arrPool.CalcArray(elmntNum, strNum - 1).CurveName, _
                                        arrPool.CalcArray(elmntNum, strNum - 1).ProfileID, _
                                        arrPool.CalcArray(elmntNum, strNum - 1).E, _
                                        arrPool.CalcArray(elmntNum, strNum - 1).T, _
                                        arrPool.CalcArray(elmntNum, strNum - 1).Diode, _
                                        arrPool.CalcArray(elmntNum, strNum - 1).ForwardRes, _
                                        arrPool.CalcArray(elmntNum, strNum - 1).StringMultiplier)
                Next
            Next

            ds.Tables.Add(tblElement)

        Next

        'fill Groups
        dtGroups.Columns.Add("GroupStatus", GetType(Integer))
        dtGroups.Columns.Add("GroupNumber", GetType(Integer))

        For i As Integer = 0 To ChannelsPool.Count - 1
            Dim tsl As BelmeRixLink = ChannelsPool.Item(i)
            ' The group number is saved plus one. RestoreSession copies it unchanged into column 4
            ' of the grouping grid.
            Dim groupNum As Integer = tsl.GroupNumber + 1
            dtGroups.Rows.Add(tsl.GroupStatus, groupNum)
        Next
        'fill Settings
        dtSettings.Columns.Add("AvgFilter", GetType(Integer))
        dtSettings.Columns.Add("PID_P", GetType(Short))
        dtSettings.Columns.Add("PID_I", GetType(Short))
        dtSettings.Columns.Add("PID_D", GetType(Short))
        dtSettings.Columns.Add("PID_VP", GetType(Short))
        dtSettings.Columns.Add("PID_VI", GetType(Short))
        dtSettings.Columns.Add("PID_VD", GetType(Short))
        dtSettings.Columns.Add("GroupOvp", GetType(Double))
        dtSettings.Columns.Add("GroupOip", GetType(Double))
        dtSettings.Columns.Add("PSmode", GetType(Boolean))
        dtSettings.Columns.Add("DisSlope", GetType(Boolean))
        dtSettings.Columns.Add("ILenable", GetType(Boolean))
        dtSettings.Columns.Add("ILenergy", GetType(Single))
        dtSettings.Columns.Add("SlewRate", GetType(Integer))
        dtSettings.Columns.Add("MIN_I", GetType(Double))
        For i As Integer = 0 To ChannelsPool.Count - 1
            Dim tsl As BelmeRixLink = ChannelsPool.Item(i)
            ' The group OVP and OIP are saved in aggregated form. For a master with status 2,
            ' GetGroupOvp sums the members' SetOvervoltage. On restore, SetGroupOvp divides that
            ' sum out again through GroupShare. For example, two members at 50 save 100, and with
            ' shares of 0.5 each they get 50 back.
            dtSettings.Rows.Add(tsl.AvgFilter, tsl.PID_P, tsl.PID_I, tsl.PID_D, tsl.PID_VP, tsl.PID_VI, tsl.PID_VD, GetGroupOvp(i), GetGroupOip(i), tsl.PSmode, tsl.DisSlope, tsl.ILenable, tsl.ILenergy, tsl.SlewRate, tsl.MIN_I)
        Next
        'fill Outputs
        dtOutputs.Columns.Add("CurveNum", GetType(Integer))
        dtOutputs.Columns.Add("ProfileId", GetType(Integer))
        dtOutputs.Columns.Add("ArrayNum", GetType(Integer))
        dtOutputs.Columns.Add("E", GetType(Double))
        dtOutputs.Columns.Add("T", GetType(Double))
        dtOutputs.Columns.Add("ExternalSim", GetType(Boolean))
        dtOutputs.Columns.Add("GroupSetVoltage", GetType(Double))
        dtOutputs.Columns.Add("GroupSetCurrent", GetType(Double))
        dtOutputs.Columns.Add("EN_Static", GetType(Boolean))
        dtOutputs.Columns.Add("EN_TF", GetType(Boolean))
        dtOutputs.Columns.Add("EN_Prated", GetType(Double))
        dtOutputs.Columns.Add("EN_Plevel", GetType(Double))
        dtOutputs.Columns.Add("EN_Vmax", GetType(Double))
        dtOutputs.Columns.Add("EN_Vrated", GetType(Double))
        dtOutputs.Columns.Add("EN_Vmin", GetType(Double))
        dtOutputs.Columns.Add("EN_Vsel", GetType(Integer))
        For i As Integer = 0 To ChannelsPool.Count - 1
            Dim tsl As BelmeRixLink = ChannelsPool.Item(i)
            ' The tile for channel i sits at panel index i + 1. It is accessed late-bound through
            ' Object, so CurveNum and ArrayNum are resolved at run time.
            Dim tasPnlEntry As Object = ChannelsPanel.Controls(i + 1)
            dtOutputs.Rows.Add(tasPnlEntry.CurveNum, _
                            tsl.ProfileId, _
                            tasPnlEntry.ArrayNum, _
                            tsl.E, _
                            tsl.T, _
                            tsl.ExternalSim, _
                            tsl.GroupSetVoltage, _
                            tsl.GroupSetCurrent, _
                            tsl.EN_Static, _
                            tsl.EN_TF, _
                            tsl.EN_Prated, _
                            tsl.EN_Plevel, _
                            tsl.EN_Vmax, _
                            tsl.EN_Vrated, _
                            tsl.EN_Vmin, _
                            tsl.EN_Vsel)
        Next

        ds.Tables.Add(dtChannels)
        ds.Tables.Add(dtCurves)
        ds.Tables.Add(dtENcurve)
        ds.Tables.Add(dtProfiles)
        ds.Tables.Add(dtSpeeds)
        ds.Tables.Add(dtArrays)
        ds.Tables.Add(dtGroups)
        ds.Tables.Add(dtSettings)
        ds.Tables.Add(dtOutputs)

        ' The stream is closed on both the success path and the failure path. A failure skips
        ' setting Result, so the function returns False.
        Dim sw As Stream = Nothing
        Try
            sw = File.Create(Path)
            ds.WriteXml(sw)
            sw.Close()
        Catch ex As Exception
            If sw IsNot Nothing Then sw.Close()
            Return Result
        End Try
        Result = True

        Return Result
    End Function
    Public Function RestoreSession(ByVal Path As String) As Integer
        'in case of success returns 0 or number of error stage (in case of failure)
        'stage1 - reading of session file
        'stage2 - amount of tsl in channel pool differs than in session
        'stage3 - some TSL parameters are differ than thous in session
        'stage4 - lack of default curve files/damaged curve files
        'stage5 - lack of default profile files/damaged profile files
        'stage7 - failure in restore channel grouping routine
        Dim NumOfSTrings(1) As Integer 'number of strings in array
        ' The file is parsed completely before any application state is touched. An unreadable
        ' file returns 1 and leaves the current session as it is.
        Dim ds As New DataSet
        ds.RemotingFormat = SerializationFormat.Xml
        Dim sr As Stream = Nothing
        Try
            sr = File.OpenRead(Path)
            ds.ReadXml(sr)
        Catch ex As Exception
            Return 1
        Finally
            If sr IsNot Nothing Then sr.Close()
        End Try

        ' Existing state is cleared only after a successful read: RDBKcurve is cleared,
        ' SystemReset runs, and there is a 500 ms wait. Every later failure code returns after
        ' this reset, with only part of the session rebuilt.
        RDBKcurve.Clear()
        SystemReset()
        System.Threading.Thread.Sleep(500)
        ' Tables.Item returns Nothing for a missing name. The Curves, Profiles, Speeds and Arrays
        ' tables are checked for this below, so a file without them still loads.
        Dim dtChannels As DataTable = ds.Tables.Item("Channels")
        Dim dtCurves As DataTable = ds.Tables.Item("Curves")
        Dim dtENCurve As DataTable = ds.Tables.Item("ENcurve")
        Dim dtProfiles As DataTable = ds.Tables.Item("Profiles")
        Dim dtSpeeds As DataTable = ds.Tables.Item("Speeds")
        Dim dtArrays As DataTable = ds.Tables.Item("Arrays")
        Dim dtGroups As DataTable = ds.Tables.Item("Groups")
        Dim dtSettings As DataTable = ds.Tables.Item("Settings")
        Dim dtOutputs As DataTable = ds.Tables.Item("Outputs")
        'check amount tsl
        If ChannelsPool.Count <> dtChannels.Rows.Count Then
            Return 2
        Else
            For i As Integer = 0 To ChannelsPool.Count - 1
                Dim tsl As BelmeRixLink = ChannelsPool.Item(i)
                ' Model must match exactly. MaxVoc and MaxIsc are tested by subtracting the saved
                ' value from the channel's value and comparing the result with 0.01.
                If ((tsl.MaxVoc - CSng(dtChannels.Rows(i)("MaxVoc"))) > 0.01) Or _
                    ((tsl.MaxIsc - CSng(dtChannels.Rows(i)("MaxIsc"))) > 0.01) Or _
                    tsl.Model <> CByte(dtChannels.Rows(i)("Model")) Then

                    Return 3
                End If
            Next
            If dtCurves IsNot Nothing Then
                For Each r As DataRow In dtCurves.Rows
                    Dim cp As New oCurve
                    cp.CurveName = r("CurveName")

                    ' A Curves table with only the CurveName column marks every curve as non-EN.
                    ' All curves from such a file are then loaded from DefaultCurveDir.
                    If dtCurves.Columns.Count > 1 Then
                        cp.EN_flag = r("CurveType")
                    Else 'if session created in older soft version
                        cp.EN_flag = False
                    End If

                    If cp.EN_flag Then
                        ' The ENcurve rows are read in the fixed positional order used by
                        ' StoreSession: Static, TF, Prated, Plevel, Vmax, Vrated, Vmin, Vsel, E,
                        ' T. CreateENcurve then builds the curve from these parameters.
                        cp.EN_Static = dtENCurve.Rows(0)(0)
                        cp.EN_TF = dtENCurve.Rows(1)(0)
                        cp.EN_Prated = dtENCurve.Rows(2)(0)
                        cp.EN_Plevel = dtENCurve.Rows(3)(0)
                        cp.EN_Vmax = dtENCurve.Rows(4)(0)
                        cp.EN_Vrated = dtENCurve.Rows(5)(0)
                        cp.EN_Vmin = dtENCurve.Rows(6)(0)
                        cp.EN_Vsel = dtENCurve.Rows(7)(0)
                        cp.E = dtENCurve.Rows(8)(0)
                        cp.T = dtENCurve.Rows(9)(0)
                        cp.CreateENcurve()
                        AddCurveToFlowPanel(IvCurvePanel, cp, False)
                    Else
                        ' A curve file that fails to load aborts the restore with 4. Curves
                        ' already added to IvCurvePanel stay there.
                        If LoadCurveFromDisk(DefaultCurveDir, cp) <> 0 Then
                            Return 4
                        Else
                            AddCurveToFlowPanel(IvCurvePanel, cp, False)
                        End If

                    End If
                Next
                ' Curve numbers are refreshed once, after all curves are in the panel. The saved
                ' CurveNum values in Outputs refer to this numbering.
                UpdateCurveNumbers(IvCurvePanel)

            End If
            If dtProfiles IsNot Nothing Then
                For Each r As DataRow In dtProfiles.Rows
                    Dim prf As New oProfile
                    prf.Name = r("ProfileName")
                    ' Profiles are loaded by name from DefaultProfileDir, in saved order. The
                    ' first failure returns 5, and the profiles added before it remain in the
                    ' panel.
                    If LoadProfile(DefaultProfileDir, prf) <> 0 Then
                        Return 5
                    Else
                        AddProfileToFlowPanel(ProfilePanel, prf)
                    End If
                Next
                UpdateProfileNumbers(ProfilePanel)

            End If
            ' Speed row i goes into dgDynamic row i + 1, column 4. A file without a Speeds table
            ' sets every channel to speed 1.
            If dtSpeeds IsNot Nothing Then
                For i As Integer = 0 To ChannelsPool.Count - 1
                    dgDynamic.Rows(i + 1).Cells(4).Value = dtSpeeds.Rows(i)("Speed")
                Next
            Else
                For i As Integer = 0 To ChannelsPool.Count - 1
                    dgDynamic.Rows(i + 1).Cells(4).Value = 1
                Next

            End If
            If dtArrays IsNot Nothing Then
                For i As Integer = 0 To dtArrays.Rows.Count - 1
                    Dim strlength As Integer = dtArrays.Rows(i)("StringLength")
                    Dim strcount As Integer = dtArrays.Rows(i)("StringCount")
                    Dim arrName As String = dtArrays.Rows(i)("ArrayName")
                    ' The grid is sorted on its first column before each array is added.
                    ' ArrayPanel.Controls(i) is then taken as the panel for the array just created
                    ' from row i.
                    dgArrays.Sort(dgArrays.Columns(0), ListSortDirection.Ascending)
                    AddArray(strlength, strcount, arrName)
                    Dim dtArray As DataTable = ds.Tables.Item("Array" & i & arrName)
                    Dim pn As ArrayControl = ArrayPanel.Controls(i)
                    For j As Integer = 0 To dtArray.Rows.Count - 1
                        Dim elementNum As Integer = dtArray.Rows(j)("ElementNumber")
                        Dim stringNum As Integer = dtArray.Rows(j)("StringNumber")
                        ' Irradiance, temperature, resistance and string multiplier are written
                        ' straight into the pool's CalcArray. Curve, profile and diode go through
                        ' the cell control and UpdateArrayPool instead.
                        Dim oA As oArray = ArrayPool.Item(i)
                        oA.CalcArray(elementNum, stringNum - 1).E = dtArray.Rows(j)("Irradiance")
                        oA.CalcArray(elementNum, stringNum - 1).T = dtArray.Rows(j)("Temperature")
                        oA.CalcArray(elementNum, stringNum - 1).ForwardRes = dtArray.Rows(j)("Resistance")
                        oA.CalcArray(elementNum, stringNum - 1).StringMultiplier = dtArray.Rows(j)("StringMult")

                        ' Cell controls are laid out string by string. For a string length of 10,
                        ' element 3 of string 2 maps to index 2 + 1 * 10 = 12.
                        Dim ac As CellControl = pn.pnArray.Controls(elementNum - 1 + (stringNum - 1) * strlength)
                        ac.Cnum = dtArray.Rows(j)("CurveID")
                        ac.Pnum = dtArray.Rows(j)("ProfileID")
                        ac.Diode = dtArray.Rows(j)("Diode")
                        ' This pushes the cell's curve, profile and diode into ArrayPool entry i.
                        ' UpdateCell then redraws the cell from the same values.
                        UpdateArrayPool(i, ac.N, ac.Snum, ac.Cnum, ac.Pnum, ac.Diode)
                        ac.UpdateCell()
                    Next
                Next
                UpdateArrayNumbers(ArrayPanel)
                ' After rebuilding, the first saved array becomes the current array and its
                ' preview is shown.
                CurrentArray = dtArrays.Rows(0)("ArrayName")
                UpdatePreview(0)

            End If
            For i As Integer = 0 To ChannelsPool.Count - 1
                ' GroupingText turns the saved integer status into the text shown in the grid. The
                ' saved group numbers are already 1-based. The grid is filled before
                ' SetupChannelGrouping is called.
                FormChannelGrouping.dgGrouping.Rows(i).Cells(3).Value = GroupingText(dtGroups.Rows(i)("GroupStatus"))
                FormChannelGrouping.dgGrouping.Rows(i).Cells(4).Value = dtGroups.Rows(i)("GroupNumber")
            Next
            ' A nonzero first element of SetupChannelGrouping's result stops the restore with 7.
            ' In that case settings and outputs are not applied. SetGroupOvp and SetGroupOip
            ' branch on GroupMaster and GroupStatus, so the grouping is set up here, before the
            ' settings loop calls them.
            If SetupChannelGrouping()(0) <> 0 Then
                Return 7
            End If
            For i As Integer = 0 To ChannelsPool.Count - 1
                Dim tsl As BelmeRixLink = ChannelsPool.Item(i)
                tsl.AvgFilter = dtSettings.Rows(i)("AvgFilter")
                tsl.PID_P = dtSettings.Rows(i)("PID_P")
                tsl.PID_I = dtSettings.Rows(i)("PID_I")
                tsl.PID_D = dtSettings.Rows(i)("PID_D")
                tsl.PID_VP = dtSettings.Rows(i)("PID_VP")
                tsl.PID_VI = dtSettings.Rows(i)("PID_VI")
                tsl.PID_VD = dtSettings.Rows(i)("PID_VD")
                ' This spreads the aggregated group value saved by StoreSession back over the
                ' group members. For a channel that is neither a master nor ungrouped, SetGroupOvp
                ' changes nothing.
                SetGroupOvp(i, dtSettings.Rows(i)("GroupOvp"))
                SetGroupOip(i, dtSettings.Rows(i)("GroupOip"))
                tsl.PSmode = dtSettings.Rows(i)("PSmode")
                tsl.DisSlope = dtSettings.Rows(i)("DisSlope")
                tsl.ILenable = dtSettings.Rows(i)("ILenable")
                tsl.ILenergy = dtSettings.Rows(i)("ILenergy")
                tsl.SlewRate = dtSettings.Rows(i)("SlewRate")
                tsl.MIN_I = dtSettings.Rows(i)("MIN_I")


            Next
            For i As Integer = 0 To ChannelsPool.Count - 1
                Dim tsl As BelmeRixLink = ChannelsPool.Item(i)
                Dim cb As Object = ChannelsPanel.Controls(i + 1)
                ' A saved value of 0 means nothing was assigned. Each assignment below runs only
                ' for a positive number and addresses the channel 1-based, as i + 1.
                Dim curveNum, profNum, arrNum As Integer
                curveNum = dtOutputs.Rows(i)("CurveNum")
                profNum = dtOutputs.Rows(i)("ProfileId")
                arrNum = dtOutputs.Rows(i)("ArrayNum")
                ' The curve is executed on the channel and then recorded on its tile. UpdateTile
                ' runs after each assignment, so the tile shows every stage.
                If curveNum > 0 Then
                    ExecuteCurve(curveNum, i + 1, False)
                    cb.CurveNum = curveNum
                    cb.UpdateTile()
                End If
                If profNum > 0 Then
                    AssignProfile(profNum, i + 1)
                    cb.ProfNum = profNum
                    cb.UpdateTile()
                End If
                If arrNum > 0 Then
                    AssignArray(arrNum, i + 1, False)
                    cb.ArrayNum = arrNum
                    cb.UpdateTile()
                    ' After the array is assigned, the channel's array output is refreshed.
                    OutputArrayUpdate(i + 1, True)
                End If

                tsl.ExternalSim = dtOutputs.Rows(i)("ExternalSim")
                ' PSmode was restored in the settings loop above, so this branch follows the saved
                ' mode. In that mode, only the group voltage and current are applied.
                If tsl.PSmode Then
                    SetGroupVoltCurr(i, dtOutputs.Rows(i)("GroupSetVoltage"), dtOutputs.Rows(i)("GroupSetCurrent"))
                Else
                    ' Irradiance and temperature, or EN parameters, are restored only when no
                    ' array drives the channel. The branch uses the channel's EN_flag as it stands
                    ' after the curve assignment above.
                    If arrNum = 0 Then
                        If tsl.EN_flag Then
                            tsl.EN_Static = dtOutputs.Rows(i)("EN_Static")
                            tsl.EN_TF = dtOutputs.Rows(i)("EN_TF")
                            tsl.EN_Prated = dtOutputs.Rows(i)("EN_Prated")
                            tsl.EN_Plevel = dtOutputs.Rows(i)("EN_Plevel")
                            tsl.EN_Vmax = dtOutputs.Rows(i)("EN_Vmax")
                            tsl.EN_Vrated = dtOutputs.Rows(i)("EN_Vrated")
                            tsl.EN_Vmin = dtOutputs.Rows(i)("EN_Vmin")
                            tsl.EN_Vsel = dtOutputs.Rows(i)("EN_Vsel")
                            tsl.E = dtOutputs.Rows(i)("E")
                            tsl.T = dtOutputs.Rows(i)("T")
                            ' The ten EN values are set on the channel first, and then
                            ' SetGroupENcurve is called for that channel.
                            SetGroupENcurve(i, True)
                        Else ' analog input
                            SetGroupIrrTemp(i, dtOutputs.Rows(i)("E"), dtOutputs.Rows(i)("T"), True)
                        End If
                    End If
                End If
                ' CurrentChannel is 1-based. The flag is raised when the restored channel is the
                ' selected one.
                If (CurrentChannel = (i + 1)) Then CurrentChannelChanged = True
            Next
            Return 0
        End If

    End Function
#End Region
#Region "Grouping"
    ''' <summary>
    ''' For a master, the result is the highest HeatsinkTemp among the channels in GroupChannelList.
    ''' The search starts from 0, so if all temperatures are negative the result is 0. Any other
    ''' channel returns its own reading. Channel is a zero-based pool index.
    ''' </summary>
    Public Function GetGroupTemp(ByVal channel As Integer) As Single
        Dim result As Single = 0
        Dim tsl As BelmeRixLink = ChannelsPool.Item(channel)
        If tsl.GroupMaster Then
            For Each i In tsl.GroupChannelList
                Dim tsl_temp As BelmeRixLink = ChannelsPool.Item(i)
                If tsl_temp.HeatsinkTemp > result Then result = tsl_temp.HeatsinkTemp
            Next
        Else
            result = tsl.HeatsinkTemp
        End If
        Return result
    End Function
    ''' <summary>
    ''' The members' SetOvervoltage values are summed only for a master with GroupStatus 2. For
    ''' example, three members at 40 give 120. A master with status 1 and a non-master both return
    ''' their own value.
    ''' </summary>
    Public Function GetGroupOvp(ByVal channel As Integer) As Double
        Dim result As Double = 0
        Dim tsl As BelmeRixLink = ChannelsPool.Item(channel)
        If tsl.GroupMaster And tsl.GroupStatus = 2 Then
            For Each i In tsl.GroupChannelList
                Dim tsl_temp As BelmeRixLink = ChannelsPool.Item(i)
                result = result + tsl_temp.SetOvervoltage
            Next
        Else
            result = tsl.SetOvervoltage
        End If
        Return result
    End Function
    ''' <summary>
    ''' On a master with status 2, the value is split by each member's GroupShare. With status 1,
    ''' every member gets the full value. On a non-master, the value is written only when
    ''' GroupStatus is 0. Any other combination leaves all settings unchanged.
    ''' </summary>
    Public Sub SetGroupOvp(ByVal channel As Integer, ByVal ovp As Double)
        Dim tsl As BelmeRixLink = ChannelsPool.Item(channel)
        If tsl.GroupMaster Then
            If tsl.GroupStatus = 2 Then
                For Each i In tsl.GroupChannelList
                    Dim tsl_temp As BelmeRixLink = ChannelsPool.Item(i)
                    tsl_temp.SetOvervoltage = ovp * tsl_temp.GroupShare
                Next
            ElseIf tsl.GroupStatus = 1 Then
                For Each i In tsl.GroupChannelList
                    Dim tsl_temp As BelmeRixLink = ChannelsPool.Item(i)
                    tsl_temp.SetOvervoltage = ovp
                Next
            End If
        Else
            If tsl.GroupStatus = 0 Then 'Grouping not enabled
                tsl.SetOvervoltage = ovp
            End If
        End If
    End Sub

    ''' <summary>
    ''' This mirrors GetGroupOvp with the statuses swapped. SetOvercurrent is summed across the list
    ''' only for a master with GroupStatus 1, and every other case returns the channel's own value.
    ''' </summary>
    Public Function GetGroupOip(ByVal channel As Integer) As Double
        Dim result As Double = 0
        Dim tsl As BelmeRixLink = ChannelsPool.Item(channel)
        If tsl.GroupMaster And tsl.GroupStatus = 1 Then
            For Each i In tsl.GroupChannelList
                Dim tsl_temp As BelmeRixLink = ChannelsPool.Item(i)
                result = result + tsl_temp.SetOvercurrent
            Next
        Else
            result = tsl.SetOvercurrent
        End If
        Return result
    End Function

#End Region

End Class
