''' <summary>
''' Pairs a joiner with either one expression or a nested expression list, and each constructor
''' fills only one of the two.
''' </summary>
Public Class CDEExprListItem
    Dim mobjJoiner As CDEExprJoiner
    Dim mobjExpression As CDEExpr
    Dim mobjExpressionJoinList As CDEExprList
    Public ReadOnly Property Joiner() As CDEExprJoiner
        Get
            Return mobjJoiner
        End Get
    End Property

    Public ReadOnly Property ExpressionItem() As Object
        Get
            ' An expression is returned ahead of a list, and callers tell which one they got with
            ' TypeOf CDEExprList, as the filter does. Nothing comes back only when a constructor
            ' was given Nothing.
            If mobjExpression Is Nothing = False Then
                Return mobjExpression
            ElseIf mobjExpressionJoinList Is Nothing = False Then
                Return mobjExpressionJoinList
            Else
                Return Nothing
            End If
        End Get

    End Property

    Public Sub New(ByVal joinerOp As CDEExprJoiner, ByVal expr As CDEExpr)
        mobjJoiner = joinerOp
        mobjExpression = expr
    End Sub

    Public Sub New(ByVal joinerOp As CDEExprJoiner, ByVal exprList As CDEExprList)
        mobjJoiner = joinerOp
        mobjExpressionJoinList = exprList
    End Sub

End Class
