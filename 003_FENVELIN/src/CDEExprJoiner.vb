''' <summary>
''' AND or OR written before a list item; it is ignored on the first item.
''' </summary>
Public Class CDEExprJoiner
    Private mlngJoiner As Types
    Public Sub New(ByVal joiner As Types)
        mlngJoiner = joiner
    End Sub
    Public Enum Types
        ejAND = 1
        ejOR = 2
    End Enum
    ReadOnly Property Type() As CDEExprJoiner.Types
        Get
            Return mlngJoiner
        End Get
    End Property
End Class
