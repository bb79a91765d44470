''' <summary>
''' Declares a form class whose body here defines no members or event handlers.
''' </summary>
Public Class FormILenergyMeas

End Class
