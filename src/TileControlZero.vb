Public Class TileControlZero
    Inherits UserControl
    Public Emg, Ovp, Flt As Boolean
    Friend WithEvents btClrCurves As New Button
    Friend WithEvents btClrProfiles As New Button
    Public Sub UpdateTile()
    End Sub
End Class
