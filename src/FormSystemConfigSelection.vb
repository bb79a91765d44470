Imports System.IO

''' <summary>
''' Takes the optional configuration ID and sets FormMain.DefaultConfig and DefaultSettings to the
''' files of that ID: ID "lab" turns "name.ext" into "name lab.ext". An empty ID keeps the default
''' names, which are remembered on the first use.
''' </summary>
Public Class FormSystemConfigSelection

    Private Shared BaseConfig, BaseSettings As String

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        If BaseConfig Is Nothing Then
            BaseConfig = FormMain.DefaultConfig
            BaseSettings = FormMain.DefaultSettings
        End If
        FormMain.DefaultConfig = WithID(BaseConfig, tbConfigID.Text.Trim)
        FormMain.DefaultSettings = WithID(BaseSettings, tbConfigID.Text.Trim)
    End Sub

    Private Function WithID(ByVal name As String, ByVal id As String) As String
        If id = "" Then Return name
        Return Path.GetFileNameWithoutExtension(name) & " " & id & Path.GetExtension(name)
    End Function

End Class
