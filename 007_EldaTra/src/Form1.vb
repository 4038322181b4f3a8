''' <summary>
''' Declares Form1 with an empty body, adding no members or handlers of its own.
''' </summary>
Public Class Form1

End Class
