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
        ' The names the callers in other parts use for the same joiners.
        [And] = ejAND
        AndJ = ejAND
        eAND = ejAND
        [OR] = ejOR
    End Enum
    ReadOnly Property Type() As CDEExprJoiner.Types
        Get
            Return mlngJoiner
        End Get
    End Property
End Class
