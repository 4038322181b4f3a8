''' <summary>
''' CData's SQL literals and the WHERE clauses that CDataEntityFilter builds from CDEExpr and
''' CDEExprList (no database needed).
''' </summary>
Public Class SqlFormatTests
    Private Const SqlServerStyle As String = "Driver={MariaDB Unicode};Server=127.0.0.1"
    Private Const AccessStyle As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=x.mdb"

    <Fact>
    Public Sub SQLFormatVal_WritesStringsNumbersAndDates()
        Assert.Equal("'it''s'", CData.SQLFormatVal("it's", CData.SQLFormatEnum.SQLString))
        Assert.Equal("42", CData.SQLFormatVal(42, CData.SQLFormatEnum.eNumeric))
        Assert.Equal("2", CData.SQLFormatVal(CDataEntity.RecordState.eUpdateable, CData.SQLFormatEnum.NUMBER))
        Assert.Equal("'2020-01-02 03:04:05'", CData.SQLFormatVal(#1/2/2020 3:04:05 AM#, CData.SQLFormatEnum.eDateTime))
        Assert.Equal("'2020-01-02'", CData.SQLFormatVal(#1/2/2020 3:04:05 AM#, CData.SQLFormatEnum.eDateOnly))
        Assert.Equal("7, ", CData.SQLFormatVal(7, CData.SQLFormatEnum.eNumber, True))
    End Sub

    <Fact>
    Public Sub SQLFormatVal_WritesTheInvariantLiteralWhateverTheCulture()
        Dim saved = Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' fi-FI writes a decimal comma and a dot between hours, minutes and seconds.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fi-FI")
            Assert.Equal("1.5", CData.SQLFormatVal(1.5, CData.SQLFormatEnum.eNumber))
            Assert.Equal("'2020-01-02 03:04:05'", CData.SQLFormatVal(#1/2/2020 3:04:05 AM#, CData.SQLFormatEnum.eDate))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Sub

    <Fact>
    Public Sub SQLFormatVal_WritesNullForNothingAndNoDate_AndRefusesAnUnknownType()
        Assert.Equal("Null", CData.SQLFormatVal(Nothing, CData.SQLFormatEnum.eString))
        Assert.Equal("Null", CData.SQLFormatVal(DateTime.MinValue, CData.SQLFormatEnum.sqlDate))
        Assert.Throws(Of Exception)(Function() CData.SQLFormatVal(1, CType(99, CData.SQLFormatEnum)))
    End Sub

    <Fact>
    Public Sub Filter_WritesAWhereClauseWithColumnsValuesAndAnInnerList()
        Dim filter = New TenantEntity(SqlServerStyle).GetNewFilter()
        Dim inner As New CDEExprList
        inner.AddExpression(Nothing, New CDataEntityProperty("Name"), New CDEExprOperator(CDEExprOperator.Types.otIsNull), Nothing)
        inner.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.OR), New CDataEntityProperty("Name"), New CDEExprOperator(CDEExprOperator.Types.otLessThan), #1/2/2020#)

        filter.AddExpression(Nothing, New CDataEntityProperty("Code"), New CDEExprOperator(CDEExprOperator.Types.EqualsTo), "A'B")
        filter.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.AndJ), New CDataEntityProperty("ID"), New CDEExprOperator(CDEExprOperator.Types.IN_LIST), New ArrayList({1, 2}))
        filter.AddInnerExpressionList(New CDEExprJoiner(CDEExprJoiner.Types.eAND), inner)

        Assert.Equal("WHERE  code = 'A''B'" & vbNewLine & "AND  id IN (1, 2)" & vbNewLine & "AND ( name is null " & vbNewLine & "OR  name < '2020-01-02 00:00:00') ",
                     filter.GetOutput())
    End Sub

    <Fact>
    Public Sub Filter_OnAJetConnection_WritesTheAccessDialect()
        Dim filter = New TenantEntity(AccessStyle).GetNewFilter()
        filter.AddExpression(Nothing, New CDataEntityProperty("Code"), New CDEExprOperator(CDEExprOperator.Types.otIsNotNull), Nothing)
        filter.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.ejAND), New CDataEntityProperty("Name"), New CDEExprOperator(CDEExprOperator.Types.otGTEqualTo), #1/2/2020#)

        Assert.Equal("WHERE  Not IsNull(code) " & vbNewLine & "AND  name >= #2020-01-02 00:00:00#", filter.GetOutput())
    End Sub

    <Fact>
    Public Sub Filter_RefusesALaterExpressionWithoutJoiner_AndAnInWithoutList()
        Dim filter = New TenantEntity(SqlServerStyle).GetNewFilter()
        filter.AddExpression(Nothing, New CDataEntityProperty("Code"), New CDEExprOperator(CDEExprOperator.Types.Equal), "A")

        Assert.Throws(Of Exception)(Sub() filter.AddExpression(Nothing, New CDataEntityProperty("Name"), New CDEExprOperator(CDEExprOperator.Types.eEq), "B"))
        Assert.Throws(Of Exception)(Sub() filter.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.OR), New CDataEntityProperty("ID"), New CDEExprOperator(CDEExprOperator.Types.isin), 5))
    End Sub
End Class
