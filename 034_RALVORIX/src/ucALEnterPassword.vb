''' <summary>
''' Text entry whose characters are masked.
''' </summary>
Public Class ucALEnterPassword
    Inherits ucInheritableSelectControl

    Public Overrides Sub SelectData()
    End Sub

    Protected Overrides ReadOnly Property Selectable() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Sub New()
        TextBox1.UseSystemPasswordChar = True
    End Sub

    Public Sub New(ByVal Caption As String)
        MyBase.New(Caption)
        TextBox1.UseSystemPasswordChar = True
    End Sub

    Public Sub New(ByVal Caption As String, ByVal Value As String)
        MyBase.New(Caption, Value)
        TextBox1.UseSystemPasswordChar = True
    End Sub

End Class
