Public Class FormSystemConfigSelection
    Inherits System.Windows.Forms.Form
    Friend WithEvents lbMessage As New Label
End Class
