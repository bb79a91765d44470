' Stand-in for the outside SCPI parser library that FormMain.20 calls (namespace SCPI,
' class SCPIClass.SCPIparser). Written from its callers; not the original library.
Namespace SCPIClass
    Public Class SCPIparser
        Public Shared SuffixNumbers(15) As Integer
        Public ResetTree As Boolean
        Public CommandSpec As Integer
        Public ParType As Integer
        Public ValueCharDataItem As String
        Public ValueDouble As Double
        Public ValueString As String
        Public ValueBool As Boolean
        Public ParUnits As String
        Public ListIsRange As Boolean
        Public ListRangeFirst, ListRangeLast As Integer
        Public SuffixCount As Integer

        Public Function Parse(ByVal line As String) As Integer
            Return 1
        End Function
        Public Sub ReturnParameterType(ByVal n As Integer)
        End Sub
        Public Sub ReturnCharDataItem(ByVal n As Integer)
        End Sub
        Public Sub ReturnDouble(ByVal n As Integer)
        End Sub
        Public Sub ReturnString(ByVal n As Integer)
        End Sub
        Public Sub ReturnBoolean(ByVal n As Integer)
        End Sub
        Public Function GetNumericList(ByVal n As Integer, ByVal index As Byte) As Integer
            Return 0
        End Function
        Public Function GetChannelList(ByVal n As Integer, ByVal index As Byte) As Integer
            Return 0
        End Function
        Public Sub ReturnListInt(ByVal n As Integer)
        End Sub
    End Class
End Namespace
