<Collection("Repository")>
Public Class ParameterTests

    ''' <summary>
    ''' A report over saas_country through its own data connection (this database again), with a
    ''' Name column, a filter on this year (@YEAR@) and a Country parameter whose lookup lists the
    ''' country names.
    ''' </summary>
    Private Shared Function NewCountryReport(ByRef parameterID As Integer) As Integer
        Dim typeID = RepositoryFixture.Insert("INSERT INTO connection_type (name, format, distinct_support, literals_support) VALUES ('MariaDB', " &
            "'Driver={MariaDB Unicode};Server=%SERVER%;Database=%CAT%;Uid=%UID%;Pwd=%PWD%', 1, 1)")
        Dim connectionID = RepositoryFixture.Insert("INSERT INTO connection_info (name, connection_type_id, server, catalog, uid, pwd) VALUES " &
            "('Shop', ?, '127.0.0.1', ?, 'enterprise', 'enterprise')", typeID, RepositoryFixture.DatabaseName)
        Dim containerID = RepositoryFixture.Insert("INSERT INTO container (name, connection_info_id, source, is_join) VALUES ('Countries', ?, 'saas_country', 0)", connectionID)
        Dim nameID = RepositoryFixture.Insert("INSERT INTO expression (container_id, name, source, is_raw_field, adType) VALUES (?, 'Name', 'name', 1, 202)", containerID)
        Dim countryID = RepositoryFixture.Insert("INSERT INTO expression (container_id, name, source, is_raw_field, adType, use_dropdown, lookup, lookup_type) VALUES (" &
            "?, 'Country', 'name', 1, 202, 1, 'SELECT name FROM saas_country ORDER BY name', 2)", containerID)
        Dim report As New CSAASReport(RepositoryFixture.ConnectionString)
        report.Name = "Countries"
        report.Save()
        RepositoryFixture.Exec("UPDATE report SET distinct_rows = 0 WHERE id = ?", report.ID)
        RepositoryFixture.Insert("INSERT INTO report_entity (report_id, report_entity_type_id, entity_id, name, sequence_id) VALUES (?, 1, ?, 'Countries', 1)", report.ID, containerID)
        RepositoryFixture.Insert("INSERT INTO report_entity (report_id, report_entity_type_id, entity_id, name, sequence_id, Aggregator) VALUES (?, 2, ?, 'Name', 2, 0)", report.ID, nameID)
        RepositoryFixture.Insert("INSERT INTO report_entity (report_id, report_entity_type_id, entity_id, name, sequence_id, operator_id, Comparator, Aggregator, boolean_or_filter) VALUES (" &
            "?, 3, ?, 'Name', 3, 1, '@YEAR@', 0, 0)", report.ID, nameID)
        parameterID = RepositoryFixture.Insert("INSERT INTO report_entity (report_id, report_entity_type_id, entity_id, name, sequence_id, operator_id, Comparator, Aggregator) VALUES (" &
            "?, 4, ?, 'Country', 3, 1, '@YEAR@', 0)", report.ID, countryID)
        Return CInt(report.ID)
    End Function

    <Fact>
    Public Sub AReportsParametersComeWithTheirLookupAndDefault()
        Dim parameterID As Integer
        Dim reportID = NewCountryReport(parameterID)

        Dim parameter As CReportParameter = Assert.Single(New CReportManager(RepositoryFixture.ConnectionString).GetReportParameters(reportID))
        Assert.Equal(CLng(parameterID), parameter.ID)
        Assert.Equal("Country", parameter.Name)
        Assert.Equal(LookupTypesEnum.eSQLLookup, parameter.LookupMethod)
        Assert.Equal("SELECT name FROM saas_country ORDER BY name", parameter.LookupMethodInvokeData)
        Assert.Equal(OleDb.OleDbType.VarWChar, parameter.DataType)
        Assert.Equal(CStr(Now.Year), parameter.DefaultValue)
    End Sub

    <Fact>
    Public Sub AParametersLookupRunsOnTheReportsConnection()
        Dim parameterID As Integer
        Dim reportID = NewCountryReport(parameterID)
        RepositoryFixture.Insert("INSERT INTO saas_country (name) VALUES ('Namibia')")
        Dim manager As New CReportManager(RepositoryFixture.ConnectionString)

        Dim multi As Boolean = True
        Dim values As Object() = manager.RptEntity_GetLookupData(reportID, parameterID, multi)
        Assert.False(multi)
        Assert.Contains("Namibia", values)

        manager.RptEntity_GetByReport(reportID)
        Assert.Equal("Country", manager.RptEntity_Name())
        Assert.True(manager.RptEntity_UseLookup())
        Assert.Equal(CStr(Now.Year), manager.RptEntity_Comparator())
    End Sub

    <Fact>
    Public Sub AReportsSQLIsBuiltFromItsColumnsAndContainer()
        Dim parameterID As Integer
        Dim reportID = NewCountryReport(parameterID)
        Dim sql As String = ""

        Assert.True(New CReportManager(RepositoryFixture.ConnectionString).GetReportSQL(reportID, sql))
        Assert.Equal("SELECT name FROM saas_country WHERE (name = '" & Now.Year & "' AND name = '<PARAM:" & parameterID & "></PARAM:" & parameterID & ">' )",
                     System.Text.RegularExpressions.Regex.Replace(sql, "\s+", " ").Trim())
    End Sub

End Class
