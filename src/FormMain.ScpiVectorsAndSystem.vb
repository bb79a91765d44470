' Handlers for the IEEE 488.2 common commands and the SYSTem commands, plus the routine that
' registers every command handler as a dCmd delegate in ScpiVectorTable. Queries build an ASCII
' reply ending in CR LF and write it straight to ScpiSocket; setting commands only change shared
' form state such as ESRreg, ErrorQueue, the OPC and WAI flags, RemoteStatus and the window.
' Channel queries call DefaultChannel first, so ChannelList holds a selection before it is read.
' Cmd_CLS and Cmd_RST clear the same status state.
Imports System.Net.Sockets

Partial Public Class FormMain
    Inherits Form

#Region " Class Object Definition "

#End Region

#Region " Class Local Variable Definition "
#End Region

#Region " Class Method Definition "

    ''' <summary>
    ''' Appends one delegate per handler in the order written, reusing the single oCmd field for
    ''' each. Because each Add appends, a handler's index in ScpiVectorTable is its position in this
    ''' sequence. Inserting or removing a line here shifts the index of every handler after it. Call
    ''' this once; a second call appends the whole set again.
    ''' </summary>
    Public Sub InitScpiVectors()
        oCmd = New dCmd(AddressOf Cmd_CLS)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_ESRq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_IDNq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_OPC)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_OPCq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_RST)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_WAI)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_ERRq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_REM)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_REMq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_LOC)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_CHAN_COUNq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_CHAN_SERq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_CHAN_MAXVq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_CHAN_MAXCq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_CHAN_MAXOVq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_VERq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_GRO_CATq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_GRO_DELE_ALL)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_GRO_DEF_PAR)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_GRO_PARq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_GRO_DEF_SER)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_GRO_SERq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_GRO_SET)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_READF)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_VI)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_VIq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_MPP)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_MPPq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_FF)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_FFq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_BETA)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_BETAq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_KF)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_KFq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_ADD)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_DEL)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_CATq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_PROF_READF)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_PROF_DEL)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_PROF_CATq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_ARR_SIZE)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_ARR_SIZEq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_ARR_ADD)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_ARR_SEL)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_ARR_SELq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_ARR_MOD_CURV)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_ARR_MOD_CURVq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_ARR_MOD_PROF)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_ARR_MOD_PROFq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_ARR_MULT)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_ARR_MULTq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_ARR_DEL)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_ARR_CATq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_CURV)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_CURVq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_IRR)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_IRRq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_TEMP)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_TEMPq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_PROF)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_PROFq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_PROF_OFFS)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_PROF_OFFSq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_VOLT_PROT_LEV)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_VOLT_PROT_LEVq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_ARR)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_ARRq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_ARR_MOD_IRR)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_ARR_MOD_IRRq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_ARR_MOD_TEMP)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_ARR_MOD_TEMPq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_ARR_MOD_DIO)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_ARR_MOD_DIOq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_ARR_MOD_RES)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_ARR_MOD_RESq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_ARR_EXEC)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_STAT_OPER_CONDq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_DLOG_TINT)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_DLOG_TINTq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_DLOG_NAME)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_DLOG_NAMEq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_DLOG_ENAB)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_DLOG_ENABq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_DLOG_DATA)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_DLOG_DATAq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_PROF_SP)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_PROF_SPq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_PROF_LOOP)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_PROF_LOOPq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_AVER)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_AVERq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_P)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_Pq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_I)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_Iq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_D)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_Dq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_MPPTR_CURV)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_MPPTR_CURVq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_MPPTR_PROF)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_MPPTR_PROFq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_MPPTR_TRIG)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_MPPTR_TRIGq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_MPPTR_MAX)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_MPPTR_MAXq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_MPPTR_VAL)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_MPPTR_VALq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_MPPTR_TOL)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_MPPTR_TOLq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_MPPTR_ENAB)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_MPPTR_ENABq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_ENER_RES)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_MEAS_SCAL_CURR_DCq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_MEAS_SCAL_CURR_ACq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_MEAS_SCAL_VOLT_DCq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_MEAS_SCAL_VOLT_ACq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_MEAS_SCAL_POW_DCq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_MEAS_SCAL_MPPq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_MEAS_SCAL_MPPTRq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_MEAS_SCAL_ENERq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_TRIG_DLOG_IMM)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_TRIG_TRAN_IMM)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_TRIG_TRAN_IMM_PAU)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_TRIG_TRAN_IMM_RES)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_TRIG_MPPTR_IMM)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_ABOR_DLOG)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_ABOR_TRAN)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_ABOR_MPPTR)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_OUTP_STAT)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_OUTP_STATq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_OUTP_PROT_CLE)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_CHAN_MAXPq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_CHAN_MAXOVCq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_EN50530_MPP)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_EN50530_MPPq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_EN50530_SIM)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_EN50530_SIMq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_CURV_EN50530_ADD)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_VOLT)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_VOLTq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_CURR)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_CURRq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_EN50530_VOLT)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_EN50530_VOLTq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_EN50530_POW)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_EN50530_POWq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_EN50530_TECH)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_EN50530_TECHq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_EN50530_SIM)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_EN50530_SIMq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_EXEC)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_CURR_PROT_LEV)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SOUR_CURR_PROT_LEVq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_VP)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_VPq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_VI)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_VIq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_VD)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_VDq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_MOD)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_MODq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_INL)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_INLq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_ILE)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_ILEq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_DI)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SENS_DIq)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_CC)
        ScpiVectorTable.Add(oCmd)
        oCmd = New dCmd(AddressOf Cmd_SYST_CCq)
        ScpiVectorTable.Add(oCmd)
    End Sub

    ''' <summary>
    ''' When the command carried no channel list (ChannelListParm False), selects only the first
    ''' channel. For example, with four channels ChannelList ends as True, False, False, False. When
    ''' a list was given, ChannelList is left as set. ChannelList must have at least
    ''' ChannelsPool.Count entries.
    ''' </summary>
    Public Sub DefaultChannel()

        Dim i As Integer

        If Not ChannelListParm Then

            ' Starts at 1 because entry 0 is set to True right after the loop. With a single
            ' channel the loop body never runs.
            For i = 1 To ChannelsPool.Count - 1
                ChannelList(i) = False
            Next i
            ChannelList(0) = True

        End If

    End Sub

    ''' <summary>
    ''' Clears the WAI and both OPC flags, zeroes the event status register and empties the error
    ''' queue. Cmd_RST repeats these same five steps, so a change here likely belongs there too.
    ''' </summary>
    Public Sub Cmd_CLS()

        ScpiWaiActive = False
        ScpiOpcFlag = False
        ScpiOpcQueryFlag = False
        ESRreg = 0
        ErrorQueue.Clear()

    End Sub

    Public Sub Cmd_ESRq()

        ' Sends ESRreg as a plain decimal number and leaves the register unchanged.
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(CStr(ESRreg) + vbCrLf), SocketFlags.None)

    End Sub

    Public Sub Cmd_IDNq()

        ' Reply is four comma-separated fields: two fixed text fields, then SystemSerialNumber,
        ' then the application's assembly version as major.minor.build.revision.
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes("Cyrivik PPD,BelmeRix," + SystemSerialNumber + "," + My.Application.Info.Version.ToString + vbCrLf), SocketFlags.None)

    End Sub

    Public Sub Cmd_OPC()

        ' The mask clears bit 0 and every bit above 15, keeping bits 1 to 15. For example, ESRreg
        ' 33 (binary 100001) becomes 32. Nothing in this method sets bit 0 again.
        ESRreg = ESRreg And &HFFFEUI
        ScpiOpcFlag = True

    End Sub

    Public Sub Cmd_OPCq()
        ' Sends no reply itself; it only records the request in ScpiOpcQueryFlag.
        ScpiOpcQueryFlag = True
    End Sub

    Public Sub Cmd_RST()

        ' The same clearing as Cmd_CLS, then a stop of every channel's simulation before the two
        ' reset flags are raised.
        ScpiWaiActive = False
        ScpiOpcFlag = False
        ScpiOpcQueryFlag = False
        ESRreg = 0
        ErrorQueue.Clear()
        AllChannelsStopSim()
        SystemResetRequest = True
        SystemResetInProgress = True

    End Sub

    Public Sub Cmd_WAI()
        ' Only records the wait request in ScpiWaiActive; the method returns at once without
        ' blocking.
        ScpiWaiActive = True
    End Sub

    ''' <summary>
    ''' Reads the error queue oldest first. Each call removes the entry it reports, so repeated
    ''' queries drain the queue one entry at a time.
    ''' </summary>
    Public Sub Cmd_SYST_ERRq()

        Dim errString As String

        If ErrorQueue.Count = 0 Then
            ' With an empty queue the reply is entry 0 of ScpiErrorMessages, and nothing is
            ' removed.
            errString = ScpiErrorMessages(0)
        Else
            ' CStr converts the stored entry to text before it is removed, so the reply holds the
            ' entry as it was queued.
            errString = CStr(ErrorQueue(0))
            ErrorQueue.RemoveAt(0)
        End If
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(errString + vbCrLf), SocketFlags.None)

    End Sub

    ''' <summary>
    ''' Enters remote mode by disabling the form so local input is ignored, minimizing it and hiding
    ''' it from the taskbar. RemoteStatus becomes True, and the status line is refreshed to show the
    ''' new mode.
    ''' </summary>
    Public Sub Cmd_SYST_REM()

        Enabled = False
        WindowState = FormWindowState.Minimized
        ShowInTaskbar = False
        RemoteStatus = True
        UpdateStatusLine()

    End Sub

    Public Sub Cmd_SYST_REMq()
        ' In Visual Basic CInt(True) is -1 and CInt(False) is 0, so Math.Abs turns the reply into
        ' 1 in remote mode and 0 in local mode.
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(CStr(Math.Abs(CInt(RemoteStatus))) + vbCrLf), SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Undoes Cmd_SYST_REM, except that the window comes back maximized rather than in whatever
    ''' state it had before remote mode.
    ''' </summary>
    Public Sub Cmd_SYST_LOC()

        Enabled = True
        WindowState = FormWindowState.Maximized
        ShowInTaskbar = True
        RemoteStatus = False
        UpdateStatusLine()

    End Sub

    Public Sub Cmd_SYST_CHAN_COUNq()
        ' Counts every channel in ChannelsPool, whatever ChannelList selects.
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(CStr(ChannelsPool.Count) + vbCrLf), SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Lists the serial numbers of the selected channels in pool order. It does not call
    ''' ChannelListCheck, unlike the three MAX queries below.
    ''' </summary>
    Public Sub Cmd_SYST_CHAN_SERq()

        Dim strResponse As String = Nothing
        Dim strTemp As String
        Dim sLink As BelmeRixLink
        Dim i As Integer

        ' Fills in the default selection first, so the loop below sees a set ChannelList even when
        ' no list was given.
        DefaultChannel()

        ' Every channel's serial is read and trimmed, but only selected channels add it to the
        ' reply.
        For i = 0 To ChannelsPool.Count - 1
            sLink = ChannelsPool(i)
            strTemp = sLink.SerialNumber
            ' In Visual Basic a string compared with Nothing treats Nothing as "", so both a null
            ' serial and an empty one fall to the "0" branch.
            If strTemp <> Nothing Then
                strTemp = strTemp.Trim
            Else
                strTemp = "0"
            End If
            If ChannelList(i) Then
                strResponse = strResponse + strTemp + ","
            End If
        Next i

        ' The loop leaves a comma after every entry, so the last character is cut off: "12,0,34,"
        ' is sent as "12,0,34". At least one channel is selected here: the parser takes only
        ' channels 1 to ChannelsPool.Count, and DefaultChannel selects channel 1 without a list.
        strResponse = Microsoft.VisualBasic.Left(strResponse, strResponse.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(strResponse + vbCrLf), SocketFlags.None)

    End Sub

    ''' <summary>
    ''' Reports GroupMaxVoc for each selected channel, comma-separated in pool order, formatted with
    ''' RF. Two selected channels give two values with the trailing comma trimmed. The MAXC and
    ''' MAXOV queries below follow the same steps with GroupMaxIsc and GroupMaxOvp.
    ''' </summary>
    Public Sub Cmd_SYST_CHAN_MAXVq()

        Dim strResponse As String = Nothing
        Dim sLink As BelmeRixLink
        Dim i As Integer

        DefaultChannel()

        ' When ChannelListCheck returns True, error 19 is queued for Cmd_SYST_ERRq and no reply is
        ' sent.
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If

        For i = 0 To ChannelsPool.Count - 1
            sLink = ChannelsPool(i)
            If ChannelList(i) Then
                strResponse = strResponse + sLink.GroupMaxVoc.ToString(RF) + ","
            End If
        Next i

        ' Cuts the comma left after the last value, as in the serial query.
        strResponse = Microsoft.VisualBasic.Left(strResponse, strResponse.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(strResponse + vbCrLf), SocketFlags.None)

    End Sub

    ''' <summary>
    ''' Same steps as the voltage query, reporting GroupMaxIsc.
    ''' </summary>
    Public Sub Cmd_SYST_CHAN_MAXCq()

        Dim strResponse As String = Nothing
        Dim sLink As BelmeRixLink
        Dim i As Integer

        DefaultChannel()

        ' A True result queues error 19 and sends no reply.
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If

        For i = 0 To ChannelsPool.Count - 1
            sLink = ChannelsPool(i)
            If ChannelList(i) Then
                strResponse = strResponse + sLink.GroupMaxIsc.ToString(RF) + ","
            End If
        Next i

        strResponse = Microsoft.VisualBasic.Left(strResponse, strResponse.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(strResponse + vbCrLf), SocketFlags.None)

    End Sub

    ''' <summary>
    ''' Same steps as the voltage query, reporting GroupMaxOvp.
    ''' </summary>
    Public Sub Cmd_SYST_CHAN_MAXOVq()

        Dim strResponse As String = Nothing
        Dim sLink As BelmeRixLink
        Dim i As Integer

        DefaultChannel()

        ' A True result queues error 19 and sends no reply.
        If ChannelListCheck(ChannelList) Then
            ScpiAddError(19)
            Exit Sub
        End If

        For i = 0 To ChannelsPool.Count - 1
            sLink = ChannelsPool(i)
            If ChannelList(i) Then
                strResponse = strResponse + sLink.GroupMaxOvp.ToString(RF) + ","
            End If
        Next i

        strResponse = Microsoft.VisualBasic.Left(strResponse, strResponse.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(strResponse + vbCrLf), SocketFlags.None)

    End Sub

    Public Sub Cmd_SYST_VERq()
        ' Fixed reply that does not depend on any channel or setting.
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes("1999.0" + vbCrLf), SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Lists one entry of four fields for each channel marked GroupMaster, scanning the whole pool
    ''' and ignoring ChannelList. The fields are a type letter joined to the 1-based group number,
    ''' the 1-based channel number, GroupMaxVoc and GroupMaxIsc.
    ''' </summary>
    Public Sub Cmd_SYST_GRO_CATq()

        Dim strResponse As String = Nothing
        Dim sLink As BelmeRixLink
        Dim i As Integer

        For i = 0 To ChannelsPool.Count - 1
            sLink = ChannelsPool(i)
            If sLink.GroupMaster Then
                ' A group whose maximum open-circuit voltage is more than 1 above the single
                ' channel's MaxVoc gets "S"; otherwise it gets "P". For example, GroupMaxVoc 1200
                ' with MaxVoc 600 gives "S", and 600 with 600 gives "P".
                If sLink.GroupMaxVoc - sLink.MaxVoc > 1 Then
                    strResponse += "S"
                Else
                    strResponse += "P"
                End If
                ' GroupNumber and the loop index are 0-based, so both are printed plus one. A
                ' master at index 0 in group 0 yields "S1,1,".
                strResponse += CStr(sLink.GroupNumber + 1) + ","
                strResponse += CStr(i + 1) + ","
                ' The "#" pattern rounds to a whole number, and "#.#" keeps one decimal. For
                ' example, 1200 and 8.4 print as "1200,8.4,". Under these patterns a zero value
                ' prints as an empty field.
                strResponse += sLink.GroupMaxVoc.ToString("#") + ","
                strResponse += sLink.GroupMaxIsc.ToString("#.#") + ","
            End If
        Next i

        ' With no group master the reply becomes "G.0". The comma added here is removed by the
        ' trim below, which also cuts the trailing comma in the normal case.
        If strResponse = Nothing Then
            strResponse = "G.0,"
        End If
        strResponse = Microsoft.VisualBasic.Left(strResponse, strResponse.Length - 1)
        ScpiSocket.Send(System.Text.Encoding.ASCII.GetBytes(strResponse + vbCrLf), SocketFlags.None)

    End Sub

#End Region

End Class
