Public Class FormScope
    Inherits System.Windows.Forms.Form
    Friend WithEvents zdGraph As New ZedGraph.ZedGraphControl
    Friend WithEvents lbHor As New ListBox
    Public meanv As Double

    Public Sub InitScope(ByVal Pane As ZedGraph.GraphPane)
    End Sub

    Public Sub WriteWaveform(ByVal v() As Double, ByVal i() As Double, ByVal Vout As Single)
    End Sub
End Class
