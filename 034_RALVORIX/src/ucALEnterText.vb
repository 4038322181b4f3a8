''' <summary>
''' Plain text entry: the select control with no browse button.
''' </summary>
Public Class ucALEnterText
    Inherits ucInheritableSelectControl

    Public Overrides Sub SelectData()
    End Sub

    Protected Overrides ReadOnly Property Selectable() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Sub New()

    End Sub

    Public Sub New(ByVal Caption As String)
        MyBase.New(Caption)
    End Sub

    Public Sub New(ByVal Caption As String, ByVal Value As String)
        MyBase.New(Caption, Value)
    End Sub

End Class
