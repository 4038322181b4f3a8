''' <summary>
''' Public class that declares no members or behaviour.
''' </summary>
Public Class CSupport

End Class
