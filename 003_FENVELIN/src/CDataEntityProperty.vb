''' <summary>
''' Names an entity property, which ParseExprValue maps to its database column, ignoring case.
''' </summary>
Public Class CDataEntityProperty
    Dim mstrPropName As String
    Public Sub New(ByVal propName As String)
        mstrPropName = propName
    End Sub
    ReadOnly Property Value() As String
        Get
            Return mstrPropName
        End Get
    End Property
End Class
