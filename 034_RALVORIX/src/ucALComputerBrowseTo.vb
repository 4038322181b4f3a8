' Fills the inherited TextBox1 with the machine name returned by
' modCommonDialogII.UserSelectMachine when SelectData runs. Selectable returns True, and the
' constructors pass caption and value to the base.
Imports RALVORIX.modCommonDialogII

Public Class ucALComputerBrowseTo
    Inherits ucInheritableSelectControl

    Public Overrides Sub SelectData()
        TextBox1.Text = modCommonDialogII.UserSelectMachine(0)
    End Sub

    Protected Overrides ReadOnly Property Selectable() As Boolean
        Get
            Return True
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
