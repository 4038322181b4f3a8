''' <summary>
''' Holds one comparison of an entity property against a right-hand value under an operator.
''' CDEExprList stores it and CDataEntityFilter turns it into SQL. The constructor rejects an IN
''' operator unless the right side is an ArrayList.
''' </summary>
Public Class CDEExpr
    Dim mobjLHS As CDataEntityProperty
    Dim mobjRHS As Object
    Dim mobjOp As CDEExprOperator
    Public Sub New(ByVal LHS As CDataEntityProperty, ByVal opType As CDEExprOperator, ByVal RHS As Object)
        mobjLHS = LHS
        mobjRHS = RHS
        mobjOp = opType
        If opType.Type = CDEExprOperator.Types.otIN And TypeOf RHS Is Collections.ArrayList = False Then
            Throw New Exception("IN operator for expression expects arraylist on RHS")
        End If
    End Sub

    ReadOnly Property LHS() As CDataEntityProperty
        Get
            Return mobjLHS
        End Get
    End Property
    ReadOnly Property Op() As CDEExprOperator
        Get
            Return mobjOp
        End Get
    End Property
    ReadOnly Property RHS() As Object
        Get
            Return mobjRHS
        End Get
    End Property


End Class
