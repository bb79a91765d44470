Public Class FormSettings
    Inherits System.Windows.Forms.Form
    Friend WithEvents dgSettings As New DataGridView
End Class
