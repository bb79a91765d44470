''' <summary>
''' Shows each channel's error count and last error code from FormMain.ChannelsPool in dgErrors,
''' with grid row i holding pool entry i. Load and Refresh copy the values into cells 1 and 2, and
''' the tooltip on cell 2 spells out the code's flags. Clear zeroes the counters on the channel
''' objects before redrawing the grid.
''' </summary>
Public Class FormShowErrors

    Private Sub btClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btClear.Click
        If FormMain.ChannelsPool.Count <> 0 Then
            Dim DpChannel As BelmeRixLink
            For Each DpChannel In FormMain.ChannelsPool
                ' Resetting the channel objects, not just the grid, means a later Refresh also
                ' reads zero.
                DpChannel.ErrorsCount = 0
                DpChannel.LastError = 0
            Next
            For index As Integer = 0 To FormMain.ChannelsPool.Count - 1
                DpChannel = FormMain.ChannelsPool(index)
                dgErrors.Rows(index).Cells(1).Value = DpChannel.ErrorsCount
                dgErrors.Rows(index).Cells(2).Value = DpChannel.LastError
                ' The tooltip turns the numeric code in cell 2 into readable flag names.
                dgErrors.Rows(index).Cells(2).ToolTipText = CommErrors(DpChannel.LastError)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Re-reads the current counters without changing them.
    ''' </summary>
    Private Sub btRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btRefresh.Click
        If FormMain.ChannelsPool.Count <> 0 Then
            Dim DpChannel As BelmeRixLink
            For index As Integer = 0 To FormMain.ChannelsPool.Count - 1
                DpChannel = FormMain.ChannelsPool(index)
                dgErrors.Rows(index).Cells(1).Value = DpChannel.ErrorsCount
                dgErrors.Rows(index).Cells(2).Value = DpChannel.LastError
                dgErrors.Rows(index).Cells(2).ToolTipText = CommErrors(DpChannel.LastError)
            Next
        End If
    End Sub

    Private Sub FormShowErrors_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If FormMain.ChannelsPool.Count <> 0 Then
            Dim DpChannel As BelmeRixLink
            For index As Integer = 0 To FormMain.ChannelsPool.Count - 1
                DpChannel = FormMain.ChannelsPool(index)
                dgErrors.Rows(index).Cells(1).Value = DpChannel.ErrorsCount
                dgErrors.Rows(index).Cells(2).Value = DpChannel.LastError
                dgErrors.Rows(index).Cells(2).ToolTipText = CommErrors(DpChannel.LastError)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Checks each flag bit in a fixed order and adds one line per set bit, so 0x81 gives "Receive
    ''' error" then "Transmit error". Bits 0x10 and 0x20 add no text.
    ''' </summary>
    Private Function CommErrors(ByVal code As Byte) As String
        Dim strError As String = Nothing
        If code = 0 Then
            strError = "No errors"
        Else
            If (code And &H80) <> 0 Then strError &= "Receive error" & vbLf
            If (code And &H1) <> 0 Then strError &= "Transmit error" & vbLf
            If (code And &H4) <> 0 Then strError &= "Flash memory error" & vbLf
            If (code And &H8) <> 0 Then strError &= "RAM memory error" & vbLf
            If (code And &H2) <> 0 Then strError &= "Syntax error" & vbLf
            If (code And &H40) <> 0 Then strError &= "Receive timeout" & vbLf
        End If
        Return strError
    End Function
End Class
