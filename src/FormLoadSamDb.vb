Public Class FormLoadSamDb
    Inherits System.Windows.Forms.Form
    Friend WithEvents btInverters As New Button
    Friend WithEvents btSandia As New Button
    Friend WithEvents btCEC As New Button
End Class
