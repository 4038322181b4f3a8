''' <summary>
''' Builds a WHERE clause from expressions added in order. Each AddExpression or
''' AddInnerExpressionList call appends to one CDEExprList, and GetOutput walks that list
''' recursively. It asks the provider picked at construction for column names, operators and value
''' literals.
''' </summary>
Public Class CDataEntityFilter
    Dim mobjBuildProvider As CDataEntitySQLBuildProviderBase
    Dim mobjExprList As CDEExprList
    Friend Sub New(ByVal dataEntityObj As CDataEntity)
        ' Only the exact text SQLSERVER gets the base provider, and any other DBType gets the
        ' Access dialect.
        If dataEntityObj.DBType = "SQLSERVER" Then
            mobjBuildProvider = New CDataEntitySQLBuildProviderBase(dataEntityObj)
        Else
            mobjBuildProvider = New CDataEntityAccessSQLProvider(dataEntityObj)
        End If
    End Sub
    Public Sub AddExpression(ByVal joiner As CDEExprJoiner, ByVal LHS As CDataEntityProperty, ByVal op As CDEExprOperator, ByVal RHS As Object)
        ' The first call may pass Nothing as the joiner, because the first item's joiner is never
        ' written out. Later calls must pass one.
        If mobjExprList Is Nothing Then
            mobjExprList = New CDEExprList
        ElseIf joiner Is Nothing Then
            Throw New Exception("No expression join passed in")
        End If
        mobjExprList.AddExpression(joiner, LHS, op, RHS)

    End Sub
    Public Sub AddInnerExpressionList(ByVal joiner As CDEExprJoiner, ByVal exprList As CDEExprList)
        If mobjExprList Is Nothing Then
            mobjExprList = New CDEExprList
        ElseIf joiner Is Nothing Then
            Throw New Exception("No expression join passed in")
        End If
        mobjExprList.AddInnerExpressionList(joiner, exprList)
    End Sub
    Public Function GetOutput() As String
        Dim strReturn As String
        strReturn = "WHERE " & _GetExpressionListAsString(mobjExprList)
        Return strReturn
    End Function
    Private Function _GetExpressionListAsString(ByVal exprList As CDEExprList) As String
        Dim listItem As CDEExprListItem
        Dim expr As CDEExpr
        Dim strItem As String = ""
        Dim i As Integer = 0
        ' Each item after the first is prefixed by a new line plus the AND or OR of its own
        ' joiner, and a nested list is wrapped in parentheses by recursing. Example: A, then AND
        ' B, then OR a list of C AND D gives A / AND B / OR (C AND D) on separate lines.
        For index As Short = i To exprList.Length - 1
            listItem = exprList.Item(index)
            If index > 0 Then
                strItem = strItem & vbNewLine
                If listItem.Joiner.Type = CDEExprJoiner.Types.ejAND Then strItem = strItem & "AND "
                If listItem.Joiner.Type = CDEExprJoiner.Types.ejOR Then strItem = strItem & "OR "
            End If


            If TypeOf listItem.ExpressionItem Is CDEExprList Then
                strItem = strItem & "(" & _GetExpressionListAsString(listItem.ExpressionItem) & ") "
            Else
                expr = listItem.ExpressionItem
                ' Null tests pass the left side through ParseExprValue so the property name becomes
                ' its mapped column.
                If expr.Op.Type = CDEExprOperator.Types.otIsNull Then
                    strItem = strItem & " " & mobjBuildProvider.ParseIsNull(mobjBuildProvider.ParseExprValue(expr.LHS))
                ElseIf expr.Op.Type = CDEExprOperator.Types.otIsNotNull Then
                    strItem = strItem & " " & mobjBuildProvider.ParseIsNotNull(mobjBuildProvider.ParseExprValue(expr.LHS))
                Else
                    ' Other operators give column, operator and value separated by spaces. For IN,
                    ' the value is the bracketed list that ParseExprValue makes from the
                    ' ArrayList, and a property on the right side also becomes its column.
                    strItem = strItem & " " & mobjBuildProvider.ParseExprValue(expr.LHS) & " " & _
                          mobjBuildProvider.ParseExprOperator(expr.Op) & _
                          " " & mobjBuildProvider.ParseExprValue(expr.RHS)
                End If

            End If
        Next
        Return strItem
    End Function

End Class
