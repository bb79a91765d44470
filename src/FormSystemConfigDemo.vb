' Edits a table of simulated channels in a grid and saves it as the system configuration plus a
' matching settings file. On load, the grid is filled from the tab-separated configuration file in
' FormMain's default directory. The Add button appends generated channels whose ratings come from
' the voltage combo box, and Clear empties the table. ChannelsCount is shared by all handlers and
' has to equal the grid's row count, because Add uses it both for numbering and to select the new
' row. Finish rewrites both files from the grid and then closes this form and the main form.
Imports System.IO

Public Class FormSystemConfigDemo

    ''' <summary>
    ''' Number of channels in the grid; it is set from the loaded rows, raised by Add and reset by
    ''' Clear.
    ''' </summary>
    Private ChannelsCount As Integer = 0
    ''' <summary>
    ''' Parallel tables indexed by cbVolts.SelectedIndex, so a combo entry above index 10 would fall
    ''' outside them.
    ''' </summary>
    Dim Pow() As Double = {0.84, 0.84, 1.2, 0.84, 5, 10, 15, 10, 850, 750, 10}
    Dim Vol() As Double = {60, 80, 80, 150, 600, 600, 600, 1000, 1600, 1000, 1000}
    Dim Amp() As Double = {14, 10.5, 15, 5.6, 8.3, 16.7, 25, 10, 1250, 1800, 10}
    Dim power As Double, volts As Double, amps As Double

    Private Sub FormSystemConfigDemo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim myFile As StreamReader
        Dim myTextLine As String()

        ' Changing the selection here raises cbVolts_SelectedIndexChanged, which loads volts and
        ' amps for entry 0 before Add can use them.
        cbVolts.SelectedIndex = 0

        dgSysConfig.Rows.Clear()

        Try
            myFile = File.OpenText(FormMain.DefaultConfigDir & FormMain.DefaultConfig)
        Catch ex As Exception
            ' A missing or unreadable file leaves an empty grid and shows no message.
            Return
        End Try

        Try
            Do Until (myFile.EndOfStream)

                ' Each line needs at least seven tab-separated fields; a shorter line throws on
                ' indexing and is reported as corruption below.
                myTextLine = Split(myFile.ReadLine(), Chr(9))
                dgSysConfig.Rows.Add(myTextLine(0), myTextLine(1), myTextLine(2), myTextLine(3), _
                                     myTextLine(4), myTextLine(5), myTextLine(6))

            Loop
        Catch ex2 As Exception
            MsgBox("Corrupted system configuration file.", MsgBoxStyle.Critical, "Retrieve system configuration table")
            dgSysConfig.Rows.Clear()
            myFile.Close()
            Return

        End Try
        myFile.Close()

        ' ChannelsCount is only updated when rows were loaded; otherwise it keeps its initial
        ' zero.
        If dgSysConfig.Rows.Count > 0 Then
            btFINISH.Enabled = True
            ChannelsCount = dgSysConfig.Rows.Count
        Else
            btFINISH.Enabled = False
        End If

    End Sub

    Private Sub cbVolts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbVolts.SelectedIndexChanged
        power = Pow(cbVolts.SelectedIndex)
        volts = Vol(cbVolts.SelectedIndex)
        amps = Amp(cbVolts.SelectedIndex)

    End Sub

    Private Sub btADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btADD.Click
        Dim fwver, ipadd, macadd, sn As String, MaxIsc As String

        ChannelsCount += 1
        ipadd = "1.1.1." & ChannelsCount
        macadd = "00-04-A3-C4-32-" & Strings.Right("0" & Hex(ChannelsCount), 2)

        ' Entries 10, 9, 8 and 2 get their own firmware strings and all others share M003; Finish
        ' maps these strings back to a gain index.
        Select Case cbVolts.SelectedIndex
            Case 10
                fwver = "PVSIM32 M007   V2.00"

            Case 9
                fwver = "PVSIM32 M006   V2.00"

            Case 8
                fwver = "PVSIM32 M005   V2.00"

            Case 2
                fwver = "PVSIM32 M001   V2.00"

            Case Else
                fwver = "PVSIM32 M003   V2.00"

        End Select

        sn = "1024A0" & Strings.Right("0000" & CStr(ChannelsCount + 1537), 4)
        ' Max current is stored as text with two decimals, so 15 becomes 15.00, the exact form
        ' Finish compares against.
        MaxIsc = amps.ToString("F2")
        dgSysConfig.Rows.Add(ChannelsCount, ipadd, macadd, fwver, sn, volts, MaxIsc)
        ' Row ChannelsCount - 1 is the row just added only while ChannelsCount matches the row
        ' count.
        dgSysConfig.FirstDisplayedScrollingRowIndex = ChannelsCount - 1
        dgSysConfig.Rows(ChannelsCount - 1).Selected = True

        btFINISH.Enabled = True

    End Sub


    Private Sub btCLEAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCLEAR.Click

        dgSysConfig.Rows.Clear()
        ChannelsCount = 0
        btFINISH.Enabled = False

    End Sub

    Private Sub btFINISH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFINISH.Click
        Dim myFile, mySettingsFile As StreamWriter
        Dim nPort As Integer
        Dim MaxVoc, MaxIsc As String

        Try
            myFile = File.CreateText(FormMain.DefaultConfigDir & FormMain.DefaultConfig)
            mySettingsFile = File.CreateText(FormMain.DefaultConfigDir & FormMain.DefaultSettings)
        Catch ex As Exception
            If myFile IsNot Nothing Then myFile.Close()
            MsgBox("System error. Could not write to disk.", MsgBoxStyle.Critical, "Store configuration table")
            Return
        End Try
        Try
            For Each RowView As DataGridViewRow In dgSysConfig.Rows()

                ' The firmware string picks the index into FormMain's default gain arrays: 0 for
                ' M001, 4 for M005 and M006, and 1 for any other.
                nPort = 1 'SO4
                If RowView.Cells("FW_VER").Value = "PVSIM32 M001   V2.00" Then
                    nPort = 0 'G6
                End If
                If RowView.Cells("FW_VER").Value = "PVSIM32 M005   V2.00" Then
                    nPort = 4 'Gslim
                End If
                If RowView.Cells("FW_VER").Value = "PVSIM32 M006   V2.00" Then
                    nPort = 4 'Gslim
                End If

                ' Written in the same seven-field tab-separated layout that Load reads back.
                myFile.WriteLine(RowView.Cells("CH").Value & Chr(9) & RowView.Cells("IP_ADDR").Value & Chr(9) & _
                                 RowView.Cells("MAC_ADDR").Value & Chr(9) & RowView.Cells("FW_VER").Value & Chr(9) & _
                                 RowView.Cells("SER_NUM").Value & Chr(9) & RowView.Cells("MaxVoc").Value & Chr(9) & _
                                 RowView.Cells("MaxIsc").Value)

                ' The current limit is 100 for an 80 V row with 15.00 A, otherwise the row's
                ' MaxVoc times 1.1. The voltage limit is 1375 for 1600, 1980 for 1000 and 0
                ' otherwise. Both are halved on output, so a 1000 V row writes 550.0000 and
                ' 990.0000.
                If RowView.Cells("MaxVoc").Value = "80" And RowView.Cells("MaxIsc").Value = "15.00" Then
                    MaxIsc = "100"
                Else
                    MaxIsc = RowView.Cells("MaxVoc").Value * 1.1
                End If

                If RowView.Cells("MaxVoc").Value = "1600" Then
                    MaxVoc = 1375
                ElseIf RowView.Cells("MaxVoc").Value = "1000" Then
                    MaxVoc = 1980
                Else
                    MaxVoc = 0
                End If
                ' One settings line per channel, in grid order: the averaging value, six gains for
                ' nPort with four decimals, the two halved limits, then fixed trailing fields.
                mySettingsFile.WriteLine(FormMain.AvgValuesSG(FormMain.DefaultAvg) & Chr(9) & FormMain.DefaultPgain3G(nPort).ToString("0.0000") & Chr(9) & _
                                         FormMain.DefaultIgain3G(nPort).ToString("0.0000") & Chr(9) & FormMain.DefaultDgain3G(nPort).ToString("0.0000") & Chr(9) & _
                                         FormMain.DefaultVPgain3G(nPort).ToString("0.0000") & Chr(9) & FormMain.DefaultVIgain3G(nPort).ToString("0.0000") & Chr(9) & _
                                         FormMain.DefaultVDgain3G(nPort).ToString("0.0000") & Chr(9) & (0.5 * CDbl(MaxIsc)).ToString("###0.0000") & Chr(9) & _
                                         (0.5 * CDbl(MaxVoc)).ToString("###0.0000") & Chr(9) & 0.ToString("0") & Chr(9) & _
                                         0.ToString("0") & Chr(9) & 0.ToString("0") & Chr(9) & _
                                         0.ToString("0.0000") & Chr(9) & 0.ToString("0") & Chr(9) & _
                                         2.ToString("0.0000"))


            Next
        Catch ex As Exception
            MsgBox("System error. Could not write to disk.", MsgBoxStyle.Critical, "Store configuration table")
            myFile.Close()
            mySettingsFile.Close()
            Return
        End Try
        myFile.Close()
        mySettingsFile.Close()

        ' Both files are closed before this point, so the new table is on disk when the
        ' application exits.
        MsgBox("The new system configuration table was stored successfully." & Chr(13) & Chr(10) & "The application will now terminate and will need to be manually restarted.", MsgBoxStyle.Information, "Store configuration table")
        ' Mono ignores Close on the main form while this dialog keeps it disabled: it is closed
        ' once the dialog has.
        Me.Close()
        FormMain.BeginInvoke(New MethodInvoker(AddressOf FormMain.Close))


    End Sub


End Class
