''' <summary>
''' Builds its CSAASGroup base with an empty string and adds nothing.
''' </summary>
Public Class ALGroup
    Inherits CSAASGroup


    Public Sub New()
        MyBase.New("")
    End Sub

End Class
