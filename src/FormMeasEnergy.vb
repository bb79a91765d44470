''' <summary>
''' Shows per-channel energy totals kept on FormMain, where grid row i, ChannelsPool item i,
''' InverterNames(i) and the energy arrays all share one index. Loading fills names and kWh and
''' hides channels that fail the filter. Save copies edited names back, Refresh reloads only kWh,
''' and clicking column 3 zeroes that channel's energy. The grid needs at least ChannelsPool.Count
''' rows.
''' </summary>
Public Class FormMeasEnergy
    Private Sub FormMeasEnergy_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim i As Integer
        Dim mychip As BelmeRixLink

        With FormMain
            For i = 0 To .ChannelsPool.Count - 1
                mychip = .ChannelsPool.Item(i)
                ' A row shows only when MaxVoc is nonzero and the channel is a group master or has
                ' GroupStatus 0.
                If (mychip.MaxVoc <> 0) And (mychip.GroupMaster Or (mychip.GroupStatus = 0)) Then
                    dgEnergy.Rows(i).Cells(1).Value = .InverterNames(i)
                    dgEnergy.Rows(i).Cells(2).Value = .EnergykWh(i)
                    dgEnergy.Rows(i).Visible = True
                Else
                    dgEnergy.Rows(i).Visible = False
                End If
            Next

        End With

    End Sub

    Private Sub btSave_Click(sender As Object, e As EventArgs) Handles btSave.Click
        Dim numChip As Integer
        Dim i As Integer

        With FormMain
            numChip = .ChannelsPool.Count - 1
            For i = 0 To numChip
                ' Hidden rows are written back too.
                .InverterNames(i) = CStr(dgEnergy.Rows(i).Cells(1).Value)
            Next
        End With
    End Sub

    Private Sub btRefresh_Click(sender As Object, e As EventArgs) Handles btRefresh.Click
        Dim numChip As Integer
        Dim i As Integer

        With FormMain
            numChip = .ChannelsPool.Count - 1
            For i = 0 To numChip
                dgEnergy.Rows(i).Cells(2).Value = .EnergykWh(i)
            Next
        End With

    End Sub

    Private Sub dgEnergy_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgEnergy.CellClick
        If (e.ColumnIndex = 3 And e.RowIndex >= 0) Then
            ' Joules and kWh are both cleared, not just the kWh that the grid shows.
            FormMain.EnergyJoules(e.RowIndex) = 0
            FormMain.EnergykWh(e.RowIndex) = 0
            dgEnergy.Rows(e.RowIndex).Cells(2).Value = 0
        End If

    End Sub
End Class
