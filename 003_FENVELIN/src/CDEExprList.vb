''' <summary>
''' Keeps an ordered list of items, each a single CDEExpr or a nested CDEExprList, paired with the
''' joiner that links it to the item before it. The filter reads them in order from Item(0) to
''' Length-1.
''' </summary>
Public Class CDEExprList
    Private marrExpressions As List(Of CDEExprListItem)
    Public Sub AddExpression(ByVal joiner As CDEExprJoiner, ByVal LHS As CDataEntityProperty, ByVal op As CDEExprOperator, ByVal RHS As Object)
        ' The list is created on the first add, so Length and Item need at least one add before
        ' they are used.
        If marrExpressions Is Nothing Then
            marrExpressions = New List(Of CDEExprListItem)
        End If
        Dim expr As New CDEExpr(LHS, op, RHS)
        marrExpressions.Add(New CDEExprListItem(joiner, expr))
    End Sub

    Public Sub AddInnerExpressionList(ByVal joiner As CDEExprJoiner, ByVal exprList As CDEExprList)
        If marrExpressions Is Nothing Then
            marrExpressions = New List(Of CDEExprListItem)
        End If

        'add the inner exprlist to the list
        marrExpressions.Add(New CDEExprListItem(joiner, exprList))

    End Sub

    Default ReadOnly Property Item(ByVal index As Integer) As CDEExprListItem
        Get
            Return marrExpressions.Item(index)
        End Get
    End Property

    ReadOnly Property Length() As Integer
        Get
            Return marrExpressions.Count
        End Get

    End Property

End Class
