''' <summary>
''' Array preview chart: the I-V and P-V curves of an array with its parameters below.
''' </summary>
Public Class ChartResult

End Class
