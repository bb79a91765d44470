''' <summary>
''' Declares the startup form class, whose body adds no members or handlers.
''' </summary>
Public Class FormStartup

End Class
