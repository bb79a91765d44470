Imports System.IO

''' <summary>
''' Channel settings and PID coefficients, one row per ChannelsPool entry in pool order.
''' FormMain.LoadSystemSettings fills the rows and their combo lists at every start; STORE
''' writes the rows back to the settings file and runs LoadSystemSettings again, so the channels
''' take the stored values the same way they do at start.
''' </summary>
Public Class FormSettings

    ''' <summary>
    ''' OVP is capped at the channel's MaxOvp, as LoadSystemSettings caps it when reading.
    ''' </summary>
    Private Sub dgSettings_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgSettings.CellEndEdit
        If dgSettings.Columns(e.ColumnIndex).Name = "OVP" Then
            With dgSettings.Rows(e.RowIndex)
                If Val(.Cells("OVP").Value) > Val(.Cells("MaxOvp").Value) Then .Cells("OVP").Value = .Cells("MaxOvp").Value
            End With
        End If
    End Sub

    ''' <summary>
    ''' One line per row with the fifteen tab-separated fields LoadSystemSettings reads, in the
    ''' number formats FormSystemConfig writes; check boxes are written as 1 or 0.
    ''' </summary>
    Private Sub btSTORE_Click(sender As Object, e As EventArgs) Handles btSTORE.Click
        Dim SettingsFile As StreamWriter

        dgSettings.EndEdit()
        Try
            SettingsFile = File.CreateText(FormMain.DefaultConfigDir & FormMain.DefaultSettings)
        Catch ex As Exception
            MsgBox("System error. Could not write to disk.", MsgBoxStyle.Critical, "Store settings")
            Exit Sub
        End Try

        For Each row As DataGridViewRow In dgSettings.Rows
            SettingsFile.WriteLine(row.Cells("Avg").Value & vbTab & _
                                   Val(row.Cells("PgainI").Value).ToString("0.0000") & vbTab & _
                                   Val(row.Cells("IgainI").Value).ToString("0.0000") & vbTab & _
                                   Val(row.Cells("DgainI").Value).ToString("0.0000") & vbTab & _
                                   Val(row.Cells("PgainV").Value).ToString("0.0000") & vbTab & _
                                   Val(row.Cells("IgainV").Value).ToString("0.0000") & vbTab & _
                                   Val(row.Cells("DgainV").Value).ToString("0.0000") & vbTab & _
                                   Val(row.Cells("OVP").Value).ToString("###0.0000") & vbTab & _
                                   Val(row.Cells("OIP").Value).ToString("###0.0000") & vbTab & _
                                   If(CBool(row.Cells("PSmode").Value), "1", "0") & vbTab & _
                                   If(CBool(row.Cells("DisSlope").Value), "1", "0") & vbTab & _
                                   If(CBool(row.Cells("ILenable").Value), "1", "0") & vbTab & _
                                   Val(row.Cells("ILenergy").Value).ToString("0.0000") & vbTab & _
                                   row.Cells("SlewRate").Value & vbTab & _
                                   Val(row.Cells("MinI").Value).ToString("0.0000"))
        Next
        SettingsFile.Close()

        ' LoadSystemSettings adds the rows again from the file and applies them to the channels.
        dgSettings.Rows.Clear()
        FormMain.LoadSystemSettings()
        Me.Close()
    End Sub
End Class
