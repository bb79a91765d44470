Public Class ChartControl

    Private Sub lbNumber_MouseDown(sender As Object, e As MouseEventArgs) Handles lbNumber.MouseDown
        Dim code(1) As Integer
        code(1) = CType(lbNumber.Text, Integer)
        ' Source panel name sets the kind: 1 curve, 2 profile, 0 which cells refuse.
        If Me.Parent.Name = "IvCurvePanel" Then
            code(0) = 1
        ElseIf Me.Parent.Name = "ProfilePanel" Then
            code(0) = 2
        Else
            code(0) = 0
        End If
        Me.DoDragDrop(code, DragDropEffects.Copy)
    End Sub

    ' ZedGraph 5.2.1 hides Control.MouseDown behind an event of its own that it never raises; a
    ' press on the chart comes as MouseDownEvent. True tells ZedGraph the press is handled.
    Private Function zdGraph_MouseDownEvent(sender As ZedGraph.ZedGraphControl, e As MouseEventArgs) As Boolean Handles zdGraph.MouseDownEvent
        lbNumber_MouseDown(sender, e)
        Return True
    End Function

End Class
