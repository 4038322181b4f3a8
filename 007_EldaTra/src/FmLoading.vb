''' <summary>
''' Declares the class FmLoading with an empty body and no members.
''' </summary>
Public Class FmLoading

End Class
