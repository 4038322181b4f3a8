''' <summary>
''' Adapts the base SQL builder to Access syntax and is chosen by CDataEntityFilter when the
''' entity's DBType is not "SQLSERVER". It changes the null tests, the operator table and date
''' literals, and inherits value and property handling.
''' </summary>
Friend Class CDataEntityAccessSQLProvider
    Inherits CDataEntitySQLBuildProviderBase
    Public Sub New(ByVal dataEntityObj As CDataEntity)
        MyBase.New(dataEntityObj)
    End Sub
    Public Overrides Function ParseIsNull(ByVal fieldName As String) As String
        ' Access form of the null test: IsNull(field) is used in place of "field is null".
        ParseIsNull = "IsNull(" & fieldName & ") "
    End Function
    Public Overrides Function ParseIsNotNull(ByVal fieldName As String) As String
        ParseIsNotNull = "Not IsNull(" & fieldName & ") "
    End Function
    Public Overrides Function ParseExprOperator(ByVal op As CDEExprOperator) As String
        Select Case op.Type
            Case CDEExprOperator.Types.otEqualTo
                Return "="
            Case CDEExprOperator.Types.otGTEqualTo
                Return ">="
            Case CDEExprOperator.Types.otLTEqualTo
                Return "<="
            Case CDEExprOperator.Types.otIN
                Return "IN"
            Case CDEExprOperator.Types.otLIKE
                Return "LIKE"
            Case CDEExprOperator.Types.otLessThan
                Return "<"
            Case CDEExprOperator.Types.otGreaterThan
                Return ">"
            ' Unlike the base, otIsNull maps to an empty string here. The filter renders null
            ' tests through ParseIsNull instead.
            Case Else
                Return ""
        End Select
    End Function
    Protected Overrides Function SQLFormatValForDate(ByVal dt As Object) As String
        ' Every single quote in the base's date text becomes #, so the date delimiters suit
        ' Access.
        Return Replace(MyBase.SQLFormatValForDate(dt), "'", "#")
    End Function

End Class
