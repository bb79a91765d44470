Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Text
Imports ZedGraph


Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "REMOTE CONTROLT DEGLI APPLICATIVI"

    'Global variables for interface remote control


    ''' <summary>
    ''' Every row is set to ungrouped with master 1. No measurement-in-progress check is made.
    ''' </summary>
    Public Sub Cmd_SYST_GRO_DELE_ALL() '3.3.23

        With FormChannelGrouping
            .dgGrouping.CancelEdit()
            .dgGrouping.ClearSelection()
            For Each row In .dgGrouping.Rows
                'Grouping mode
                row.Cells(3).Value = GroupingText(0)
                'Grouping master/slave
                row.Cells(4).Value = "1"
            Next

        End With

    End Sub

    Public Sub Cmd_SYST_GRO_DEF_PAR() '3.3.6

        ' The default configuration is applied before the range check, so it stays in place even
        ' when error 15 is then raised.
        DefaultChannel()    'Assegno la configurazione di default
        ' Groups are capped at half the channel count, rounded down. Example: 5 channels allow 2
        ' groups. A single channel gives 0, which is raised to 1.
        Dim max As Integer = CInt(Int(ChannelsPool.Count / 2)) 'Nel caso di un canale dispari faccio 1 solo gruppo
        If max = 0 Then max = 1

        If Not IsNumeric(ScpiParams(0)) OrElse Val(ScpiParams(0)) < 1 OrElse Val(ScpiParams(0)) > max Then 'Errore 015 tentativo di configurare troppi gruppi
            ScpiAddError(15)
            Exit Sub
        End If

        With FormChannelGrouping
            .dgGrouping.CancelEdit()
            .dgGrouping.ClearSelection()
            For rownumber = 0 To ChannelsPool.Count - 1
                ' ChannelList is indexed like the grid rows and must have at least
                ' ChannelsPool.Count entries.
                If ChannelList(rownumber) Then
                    With .dgGrouping.Rows(rownumber)
                        'Grouping mode
                        .Cells(3).Value = GroupingText(1)
                        'Grouping master/slave
                        .Cells(4).Value = ScpiParams(0).ToString
                    End With
                End If
            Next
        End With

    End Sub

    Public Sub Cmd_SYST_GRO_PARq() '3.3.16

        Dim max As Integer = CInt(Int(ChannelsPool.Count / 2))
        If max = 0 Then max = 1
        'Verifica della validità dei parametri passati 
        If Val(ScpiParams(0)) > max Then
            'Errore 015 gruppo master fuori range
            ScpiAddError(15)
            Exit Sub
        End If

        Dim ch As String = Nothing

        For Each row In FormChannelGrouping.dgGrouping.Rows
            ' A row belongs to the group when column 4 holds the group number and column 3 holds
            ' the parallel mode text.
            If CInt(row.cells(4).value) = CInt(ScpiParams(0)) And row.cells(3).value = GroupingText(1) Then
                ch &= row.cells(0).value & ","
            End If
        Next

        ' An empty group answers "G.0". Otherwise the trailing comma is dropped, so "1,2," becomes
        ' "1,2".
        If ch = Nothing Then ch = "G.0,"
        ch = Microsoft.VisualBasic.Left(ch, ch.Length - 1)

        ScpiSocket.Send(Encoding.ASCII.GetBytes(ch & vbCrLf), SocketFlags.None)

    End Sub

    Public Sub Cmd_SYST_GRO_DEF_SER() '3.3.8

        DefaultChannel()    'Assegno la configurazione di default

        Dim max As Integer = CInt(Int(ChannelsPool.Count / 2))  'Nel caso di un canale dispari faccio 1 solo gruppo
        If max = 0 Then max = 1

        If Not IsNumeric(ScpiParams(0)) OrElse Val(ScpiParams(0)) < 1 OrElse Val(ScpiParams(0)) > max Then 'Errore 015 tentativo di configurare troppe serie
            ScpiAddError(15)
            Exit Sub
        End If

        With FormChannelGrouping
            .dgGrouping.CancelEdit()
            .dgGrouping.ClearSelection()
            For i = 0 To ChannelsPool.Count - 1
                If ChannelList(i) Then
                    With .dgGrouping.Rows(i)
                        'Grouping mode
                        .Cells(3).Value = GroupingText(2)
                        'Grouping master/slave
                        .Cells(4).Value = ScpiParams(0).ToString
                    End With
                End If
            Next
        End With

    End Sub

    Public Sub Cmd_SYST_GRO_SERq() '3.3.18

        Dim max As Integer = CInt(Int(ChannelsPool.Count / 2))
        If max = 0 Then max = 1
        'Verifica della validità dei parametri passati 
        If Val(ScpiParams(0)) > max Then
            'Errore 015 parametro fuori range
            ScpiAddError(15)
            Exit Sub
        End If

        Dim ch As String = Nothing

        For Each row In FormChannelGrouping.dgGrouping.Rows
            If CInt(row.cells(4).value) = CInt(ScpiParams(0)) And row.cells(3).value = GroupingText(2) Then
                ch &= row.cells(0).value & ","
            End If
        Next

        If ch = Nothing Then ch = "G.0,"
        ch = Microsoft.VisualBasic.Left(ch, ch.Length - 1)  'Cancello l'ultima virgola

        ScpiSocket.Send(Encoding.ASCII.GetBytes(ch & vbCrLf), SocketFlags.None)

    End Sub

    Public Sub Cmd_SYST_GRO_SET() '3.3.5

        Dim FirstChannel As Integer = 0

        ' Regrouping is refused during dynamic mode, data logging, or an MPPT or recovery
        ' measurement.
        If SystemDynamicMode Or LogActive Or MpptMeasInProgress Then 'Errore 016 tentatativo di comandare Go remoto durante una misura
            '(modo dinamico o registrazione del datalogging o una misura di MPPT o Recovery
            ScpiAddError(16)
            Exit Sub
        End If

        ' Every channel with MaxVoc 0 must be ungrouped. This check runs before anything is reset,
        ' so a rejected SET leaves the current state intact.
        For r = 0 To ChannelsPool.Count - 1 'Errore 020 tentativo di eseguire la funzione di SET con una configurazione non valida
            If CType(ChannelsPool(r), BelmeRixLink).MaxVoc = 0 And _
                FormChannelGrouping.dgGrouping.Rows(r).Cells(3).Value <> GroupingText(0) Then
                ScpiAddError(20)
                Exit Sub
            End If
        Next

        ' Curves, power-supply modes, profiles and relays are cleared before the first channel is
        ' selected and the grouping is applied.
        ClearAllCurves()
        PSmodeAllReset()
        ClearAllProfiles()
        OpenAllRelays()

        ' Every logging and MPPT channel checkbox is unchecked through late binding, so each
        ' control there must expose Checked.
        For Each ctl As Object In FormDatalogging.fpLogChannels.Controls
            'Qui non deve operare un comando canale / logging per canale non attivo?
            ctl.checked = False
        Next

        For Each ctl As Object In FormMeasMppRecovery.fpChannels.Controls
            'Qui non deve operare un comando canale / logging per canale non attivo?
            ctl.checked = False
        Next


        'Individuazione primo canale attivo
        For i = 0 To ChannelsPool.Count - 1
            ' FirstChannel is one-based. It stays 0 when no channel has MaxVoc above zero.
            If (CType(ChannelsPool(i), BelmeRixLink).MaxVoc) > 0 Then
                FirstChannel = i + 1
                Exit For
            End If
        Next

        CurrentChannel = FirstChannel 'Attivazione del primo canale
        CurrentChannelChanged = True

        For Each ctl As Object In ChannelsPanel.Controls
            ' TileControlZero tiles are skipped. The other controls are reached late-bound through
            ' ChannelNumber and TileSelected.
            If ctl.GetType() IsNot GetType(TileControlZero) Then
                If ctl.ChannelNumber = FirstChannel Then
                    ctl.TileSelected = True
                Else
                    ctl.TileSelected = False
                End If
                ctl.Update()
            End If
        Next

        ' Converts the one-based channel back to a zero-based index.
        WriteChannelInfoOnGui(FirstChannel - 1)

        ' The first element of the result flags a failed grouping. Error 20 is raised after the
        ' reset has already taken place.
        If SetupChannelGrouping()(0) Then 'Errore 020 - tentativo di eseguire la funzione di SET con una configurazione non valida
            ScpiAddError(20)
        End If

    End Sub

    Public Sub Cmd_CURV_READF() '3.3.7

        If SystemDynamicMode Then 'Errore 016 - tentativo di comandare una LOAD remota di una curva IV durante una misura
            ScpiAddError(16)
            Exit Sub
        End If

        Dim curvecounter As Integer
        Dim NewCurve As New oCurve
        NewCurve.CurveName = ScpiParams(0).ToString
        For Each cv As oCurve In CurvePool
            ' The name is checked against the loaded pool before the disk is read, so a name
            ' already in memory is never reloaded.
            If (cv.CurveName = NewCurve.CurveName) Then 'Errore 014 - tentativo di rinominare canale o la curva a un nome già usato
                ScpiAddError(14)
                Exit Sub
            End If
        Next
        '------------------------------------------------
        curvecounter = LoadCurveFromDisk(DefaultCurveDir, NewCurve)

        ' LoadCurveFromDisk returns 2 for an unknown name and 5 for an invalid one. Any other
        ' value counts as loaded.
        If curvecounter = 2 Then 'Errore 013 - nome curva sconosciuto
            ScpiAddError(13)
            Exit Sub
        End If

        If curvecounter = 5 Then 'Errore 17 - tentativo di caricare un nome non valido
            ScpiAddError(17)
            Exit Sub
        End If
        '---------------------------------------

        dgCurves.Sort(dgCurves.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        AddCurveToFlowPanel(IvCurvePanel, NewCurve, False)
        UpdateCurveNumbers(IvCurvePanel)

    End Sub

    Public Sub Cmd_CURV_VI() '3.3.25

        If SystemDynamicMode Then 'Errore 016 - tentativo di comandare un comando su una curva IV durante una misura
            ScpiAddError(16)
            Exit Sub
        End If

        Dim Voc As Double = CDbl(ScpiParams(0))
        Dim Isc As Double = CDbl(ScpiParams(1))

        If Voc < MinVoc Then  'Errore 15 - parametro fuori range
            ScpiAddError(15)
            Exit Sub
        End If

        If Isc < MinIsc Then 'Errore 15 - parametro fuori range
            ScpiAddError(15)
            Exit Sub
        End If
        '-------------------------------------
        Scalc.Voc = Voc
        Scalc.Isc = Isc
        Kfactor = DefaultKfactor
        Vfactor = 0
        Efactor = 0
        BetaVolt = 0
        BetaPow = 0

    End Sub

    Public Sub Cmd_CURV_VIq() '3.3.26

        Dim Message As String = Scalc.Voc.ToString(RF) & "," & Scalc.Isc.ToString(RF)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(Message & vbCrLf), SocketFlags.None)

    End Sub

    Public Sub Cmd_CURV_MPP() '3.3.27

        If SystemDynamicMode Then 'Errore 016 - tentativo di comandare un comando su una curva IV durante una misura
            ScpiAddError(16)
            Exit Sub
        End If

        Dim Vmp As Double = CDbl(ScpiParams(0))
        Dim Imp As Double = CDbl(ScpiParams(1))

        'Caricamento ultima tensione processata
        If Vmp > Scalc.Voc * Math.Sqrt(MaxFF) Then 'Errore 015 - Vmp troppo elevata
            ScpiAddError(15)
            Exit Sub
        End If
        '---------------------------------------

        If Imp > Scalc.Isc * Math.Sqrt(MaxFF) Then 'Errore 015 - Imp troppo elevata
            ScpiAddError(15)
            Exit Sub
        End If
        ' The fill factor uses the Voc and Isc already set, so CURV:VI must come first.
        Dim ff As Double = Vmp * Imp / (Scalc.Voc * Scalc.Isc)

        If ff < MinFF Or ff > MaxFF Then 'Errore 015 - errore di origine interna
            ScpiAddError(15)
            Exit Sub
        End If
        Scalc.Vmp = Vmp
        Scalc.Imp = Imp

    End Sub

    Public Sub Cmd_CURV_MPPq() '3.3.28

        Dim Message As String = Scalc.Vmp.ToString(RF) & "," & Scalc.Imp.ToString(RF)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(Message & vbCrLf), SocketFlags.None)

    End Sub

    Public Sub Cmd_CURV_FF() '3.3.10

        If SystemDynamicMode Then 'Errore 016 - tentativo di comandare un comando su una curva IV durante una misura
            ScpiAddError(16)
            Exit Sub
        End If

        Dim FF As Double = CDbl(ScpiParams(0))

        If FF < MinFF Or FF > MaxFF Then  'Errore 015 - errore di origine interna
            ScpiAddError(15)
            Exit Sub
        End If

        ' The fill factor is split evenly, so Vmp/Voc = Imp/Isc = sqrt(FF). Example: FF 0.64, Voc
        ' 40, Isc 8 gives Vmp 32 and Imp 6.4, and 32*6.4/(40*8) = 0.64.
        Scalc.Vmp = Scalc.Voc * Math.Sqrt(FF)
        Scalc.Imp = Scalc.Isc * Math.Sqrt(FF)

    End Sub

    Public Sub Cmd_CURV_FFq() '3.3.11 

        ' Recomputed from the stored Vmp, Imp, Voc and Isc, so it can differ from the FF sent if
        ' CURV:MPP or CURV:VI ran since.
        Dim Message As String = (Scalc.Vmp * Scalc.Imp / (Scalc.Voc * Scalc.Isc)).ToString(RF)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(Message & vbCrLf), SocketFlags.None)

    End Sub

    Public Sub Cmd_CURV_BETA() '3.3.9

        If SystemDynamicMode Then '"Errore 16 - Tentativo do comandare comandi 
            'INSTR su una curva ! tentativo effettuato durante una misura);
            ScpiAddError(16)
            Exit Sub
        End If

        Dim BetaV As Double = CDbl(ScpiParams(0))
        Dim BetaP As Double = CDbl(ScpiParams(1))
        If (BetaV < MinBeta) Or (BetaV > MaxBeta) Then
            'Errore 015 - tentativo di passare un parametro non valido
            ScpiAddError(15)
            Exit Sub
        End If

        If (BetaP < MinBeta) Or (BetaP > MaxBeta) Then
            'Errore 015 - tentativo di passare un parametro non valido
            ScpiAddError(15)
            Exit Sub
        End If

        BetaVolt = BetaV
        BetaPow = BetaP

    End Sub

    Public Sub Cmd_CURV_BETAq() '3.3.12

        Dim Message As String = BetaVolt.ToString(RF) & "," & BetaPow.ToString(RF)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(Message & vbCrLf), SocketFlags.None)

    End Sub

    Public Sub Cmd_CURV_KF() '3.3.22

        If SystemDynamicMode Then 'ERRORE 016 tentativo di comandare un comando su una curva IV durante una misura
            ScpiAddError(16)
            Exit Sub
        End If

        Dim irradiance_factor As Double = CDbl(ScpiParams(0))
        Dim irradiance_value As Double = CDbl(ScpiParams(1))

        ' The irradiance value must lie within the limits of the irradiance control on the curve
        ' form. The factor is compared with Voc because the K formula uses it as a voltage.
        If irradiance_value < FormCreateCurve.udIrrCorr.Minimum Or irradiance_value > FormCreateCurve.udIrrCorr.Maximum Then
            'ERRORE 015 tentativo di passare un parametro non valido
            ScpiAddError(15)
            Exit Sub
        End If
        If irradiance_factor > Scalc.Voc Then
            'ERRORE 015 tentativo di passare un parametro non valido
            ScpiAddError(15)
            Exit Sub
        End If

        Vfactor = irradiance_factor
        Efactor = irradiance_value

    End Sub

    Public Sub Cmd_CURV_KFq() '3.3.23

        Dim Message As String = Vfactor.ToString(RF) & "," & Efactor.ToString(RF)
        ScpiSocket.Send(Encoding.ASCII.GetBytes(Message & vbCrLf), SocketFlags.None)

    End Sub

    Public Sub Cmd_CURV_ADD() '3.3.4

        If SystemDynamicMode Then 'Errore 016 - tentativo di comandare un comando su una curva IV durante una misura
            ScpiAddError(16)
            Exit Sub
        End If

        Dim curvecounter As Integer
        Dim Fill As Double
        Dim NewCurve As New oCurve
        NewCurve.CurveName = ScpiParams(0)
        NewCurve.Vcoef = BetaVolt
        NewCurve.Pcoef = BetaPow
        'Aggiunta del controllo verifica esistenza nome: ---------------------------------
        If (NewCurve.CurveName = Nothing) Then 'Errore 013 - nome curva sconosciuto
            ScpiAddError(13)
            Exit Sub
        ElseIf (NewCurve.CurveName.Contains("\")) Then 'Errore 17 - tentativo di storicizare una curva con un nome non valido
            ScpiAddError(17)
            Exit Sub
        ElseIf (NewCurve.CurveName.Contains("/")) Then 'Errore 17 - tentativo di storicizare una curva con un nome non valido
            ScpiAddError(17)
            Exit Sub
        ElseIf (NewCurve.CurveName.Contains(":")) Then 'Errore 17 - tentativo di storicizare una curva con un nome non valido
            ScpiAddError(17)
            Exit Sub
        ElseIf (NewCurve.CurveName.Contains("*")) Then 'Errore 17 - tentativo di storicizare una curva con un nome non valido
            ScpiAddError(17)
            Exit Sub
        ElseIf (NewCurve.CurveName.Contains("<")) Then 'Errore 17 - tentativo di storicizare una curva con un nome non valido
            ScpiAddError(17)
            Exit Sub
        ElseIf (NewCurve.CurveName.Contains(">")) Then 'Errore 17 - tentativo di storicizare una curva con un nome non valido
            ScpiAddError(17)
            Exit Sub
        ElseIf (NewCurve.CurveName.Contains("|")) Then 'Errore 17 - tentativo di storicizare una curva con un nome non valido
            ScpiAddError(17)
            Exit Sub
        ElseIf (NewCurve.CurveName.Contains("?")) Then 'Errore 17 - tentativo di storicizare una curva con un nome non valido
            ScpiAddError(17)
            Exit Sub
        ElseIf (NewCurve.CurveName.ToUpper = En50530_CurveName) Then   'inserimento controllo
            ScpiAddError(17)
            Exit Sub
        End If
        '--------------------------------------------------------------------------------

        'Controllo Voc
        If (Scalc.Voc < MinVoc) Then
            ScpiAddError(15)
            Exit Sub
        End If

        'Controllo Isc
        If (Scalc.Isc < MinIsc) Then
            ScpiAddError(15)
            Exit Sub
        End If

        'Controllo Vmp
        If Scalc.Vmp > Scalc.Voc * Math.Sqrt(MaxFF) Then
            ScpiAddError(15)
            Exit Sub
        End If

        'Controllo Imp
        If Scalc.Imp > Scalc.Isc * Math.Sqrt(MaxFF) Then
            ScpiAddError(15)
            Exit Sub
        End If


        'Controllo BetaVolt
        If NewCurve.Vcoef < MinBeta Or NewCurve.Vcoef > MaxBeta Then
            ScpiAddError(15)
            Exit Sub
        End If

        'Controllo BetaPow
        If NewCurve.Pcoef < MinBeta Or NewCurve.Pcoef > MaxBeta Then
            ScpiAddError(15)
            Exit Sub
        End If

        'Controllo Fill
        Fill = CDbl(Scalc.Vmp * Scalc.Imp / (Scalc.Voc * Scalc.Isc))

        If Fill < MinFF Or Fill > MaxFF Then
            ScpiAddError(15)
            Exit Sub
        End If

        ' K is derived only when both KF values are above zero. Otherwise the current Kfactor is
        ' used, which is DefaultKfactor after CURV:VI.
        If (Vfactor > 0) And (Efactor > 0) Then
            Kfactor = (Vfactor - Scalc.Voc) / Scalc.Voc
            ' Worked example: Voc 40, Vfactor 38, Efactor 200 gives (38-40)/40 = -0.05, then -0.05
            ' * ln(1000) / (ln(200) - ln(1000)) = -0.05 * 6.908 / -1.609, about 0.215. Only values
            ' from 0 to 1 are accepted.
            Kfactor = Kfactor * Math.Log(StandardIrradiance) / (Math.Log(Efactor) - Math.Log(StandardIrradiance))
            If Kfactor > 1 Or Kfactor < 0 Then
                ScpiAddError(15)
                Exit Sub
            End If
        End If

        NewCurve.Kcoef = Kfactor
        'generazione della curva -------------------------------------------------------
        Scalc.CalculateCurve(Scalc.Voc, 0)

        Array.Copy(Scalc.CurveX, NewCurve.Vcurve, POINTS)
        Array.Copy(Scalc.CurveY, NewCurve.Icurve, POINTS)
        Array.Copy(Scalc.CurveY2, NewCurve.Pcurve, POINTS)
        '-------------------------------------

        'storicizzazione della curva -------------------------------------------------------
        curvecounter = StoreCurve(DefaultCurveDir, NewCurve.CurveName, NewCurve)

        If curvecounter = 3 Then   'Errore 014 - tentativo di rinominare (durante lo storage) un oggetto col nome già presente
            ScpiAddError(14)
            Exit Sub
        End If

        If curvecounter = 4 Then    'Errore 017 - tentativo di storicizzare una curva con un nome non valido
            ScpiAddError(17)
            Exit Sub
        End If
        '-------------------------------------

        dgCurves.Sort(dgCurves.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        AddCurveToFlowPanel(IvCurvePanel, NewCurve, False)
        UpdateCurveNumbers(IvCurvePanel)

    End Sub

    Public Sub Cmd_CURV_DEL() '3.3.3

        If SystemDynamicMode Then 'Errore 016 - tentativo di comandare un comando su una curva IV durante una misura
            ScpiAddError(16)
            Exit Sub
        End If

        ' The grid is sorted before the pool is scanned, and RemoveCurve takes the pool index.
        ' Only the first curve with the name is removed.
        dgCurves.Sort(dgCurves.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

        For rowNumber As Integer = 0 To CurvePool.Count - 1
            If CurvePool(rowNumber).CurveName = ScpiParams(0).ToString Then
                RemoveCurve(rowNumber)
                UpdateCurveNumbers(IvCurvePanel)
                Exit Sub
            End If
        Next

        ScpiAddError(13) 'Errore di StorageRemote: curva non trovata

    End Sub

    Public Sub Cmd_CURV_CATq() '3.3.2

        Dim CurveCatList As String = Nothing
        For Each cv As oCurve In CurvePool
            CurveCatList += cv.CurveName & ","
        Next

        ' An empty catalogue answers "C.0". Otherwise the trailing comma is dropped.
        If CurveCatList = Nothing Then CurveCatList = "C.0,"
        CurveCatList = Microsoft.VisualBasic.Left(CurveCatList, CurveCatList.Length - 1)  'Cancello l'ultima virgola

        ScpiSocket.Send(Encoding.ASCII.GetBytes(CurveCatList & vbCrLf), SocketFlags.None)

    End Sub

    Public Sub Cmd_PROF_READF() '3.3.16

        If SystemDynamicMode Then 'Errore 016 - tentativo di comandare una LOAD remota di una curva IV durante una misura
            ScpiAddError(16)
            Exit Sub
        End If

        Dim profilecounter As Integer
        Dim NewProfile As New oProfile
        NewProfile.Name = ScpiParams(0).ToString
        For Each pr As oProfile In ProfilePool
            If (pr.Name = NewProfile.Name) Then 'Errore 014 - tentativo di rinominare canale o la curva a un nome già usato
                ScpiAddError(14)
                Exit Sub
            End If
        Next
        '------------------------------------------------
        profilecounter = LoadProfile(DefaultProfileDir, NewProfile)

        If profilecounter = 2 Then 'Errore 013 - nome curva sconosciuto
            ScpiAddError(13)
            Exit Sub
        End If

        If profilecounter = 5 Then 'Errore 17 - tentativo di caricare un nome non valido (localizzare i file)
            ScpiAddError(17)
            Exit Sub
        End If
        '---------------------------------------

        dgProfiles.Sort(dgProfiles.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        AddProfileToFlowPanel(ProfilePanel, NewProfile)
        UpdateProfileNumbers(ProfilePanel)

    End Sub

    Public Sub Cmd_PROF_DEL() '3.3.29

        If SystemDynamicMode Then 'Errore 016 - tentativo di comandare un comando su una curva IV durante una misura
            ScpiAddError(16)
            Exit Sub
        End If

        dgProfiles.Sort(dgProfiles.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

        For rowNumber As Integer = 0 To ProfilePool.Count - 1
            If ProfilePool(rowNumber).Name = ScpiParams(0).ToString Then
                RemoveProfile(rowNumber)
                UpdateProfileNumbers(ProfilePanel)
                ' Refreshes the dynamic state after the removal. With no profiles left, dynamic
                ' mode returns to automatic.
                UpdateDynamicStatus(0) 'Elimina tutti i profili stato dinamico, se non sono presenti profili manda in auto 
                'la modalità dinamica, inoltre abilita/disabilita il tasto start dinamic (FI0b)
                Exit Sub
            End If
        Next

        ScpiAddError(13) 'Errore di StorageRemote: curva non trovata

    End Sub

    Public Sub Cmd_PROF_CATq() '3.3.28

        Dim ProfileCatList As String = Nothing
        For Each pr As oProfile In ProfilePool
            ' Each entry is the name followed by the number of irradiance points, for example
            ' "Day.120".
            ProfileCatList += pr.Name & "." & pr.E.Length & ","
        Next

        ' An empty catalogue answers "P.0".
        If ProfileCatList = Nothing Then ProfileCatList = "P.0,"
        ProfileCatList = Microsoft.VisualBasic.Left(ProfileCatList, ProfileCatList.Length - 1)  'Cancello l'ultima virgola

        ScpiSocket.Send(Encoding.ASCII.GetBytes(ProfileCatList & vbCrLf), SocketFlags.None)

    End Sub

    Public Sub Cmd_ARR_SIZE()

        ' Both counts must be at least 1 and their product at most MaxArrayModules. Example: with
        ' a limit of 100, 10 by 10 is accepted and 10 by 11 is not.
        If CInt(ScpiParams(0)) < 1 Or CInt(ScpiParams(1)) < 1 Or CInt(ScpiParams(0)) * CInt(ScpiParams(1)) > MaxArrayModules Then    'Errore 015 - parametro fuori range
            ScpiAddError(15)
            Exit Sub
        End If

        Modules = CInt(ScpiParams(0))
        Strings = CInt(ScpiParams(1))

    End Sub

    Public Sub Cmd_ARR_SIZEq()

        Dim Message As String = Modules.ToString & "," & Strings.ToString
        ScpiSocket.Send(Encoding.ASCII.GetBytes(Message & vbCrLf), SocketFlags.None)

    End Sub

    Public Sub Cmd_ARR_ADD()


        If SystemDynamicMode Then 'Errore 016 - tentativo di comandare un comando su una curva IV durante una misura
            ScpiAddError(16)
            Exit Sub
        End If

        ' An empty name also equals Nothing here and is rejected.
        If ScpiParams(0).ToString = Nothing Then  'Errore 017 - Tentativo di storicizzare una curva con un nome non valido)
            ScpiAddError(17)
            Exit Sub
        End If

        For Each ar As oArray In ArrayPool

            If (ar.ArrayName = ScpiParams(0).ToString) Then 'Errore 14 - tentativo di passare parametro gia esistente
                ScpiAddError(14)
                Exit Sub
            End If

        Next

        dgArrays.Sort(dgArrays.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        ' The new array uses the sizes from the last ARR:SIZE and becomes the current array.
        AddArray(Modules, Strings, ScpiParams(0).ToString)
        UpdateArrayNumbers(ArrayPanel)
        CurrentArray = ScpiParams(0).ToString

    End Sub

    Public Sub Cmd_ARR_SEL()

        Dim parameterexists As Boolean = False
        For Each ar As oArray In ArrayPool
            If ar.ArrayName = ScpiParams(0).ToString Then
                CurrentArray = ar.ArrayName
                parameterexists = True
                Exit For
            End If
        Next

        ' An unknown name raises error 13 and resets the selection to "A.0", which ARR:SEL? then
        ' reports.
        If Not parameterexists Then
            ScpiAddError(13)
            CurrentArray = "A.0"
        End If

    End Sub

    Public Sub Cmd_ARR_SELq()

        ScpiSocket.Send(Encoding.ASCII.GetBytes(CurrentArray & vbCrLf), SocketFlags.None)

    End Sub

#End Region

End Class
