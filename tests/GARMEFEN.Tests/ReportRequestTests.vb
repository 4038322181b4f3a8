<Collection("Repository")>
Public Class ReportRequestTests

    Private Shared Function NewReport(ByVal name As String) As Long
        Dim report As New CSAASReport(RepositoryFixture.ConnectionString)
        report.Name = name
        report.Save()
        Return report.ID
    End Function

    <Fact>
    Public Sub ARequestIsQueuedRunAndCompleted()
        Dim reportID As Long = NewReport("Debtors")
        Dim manager As New CReportManager(RepositoryFixture.ConnectionString)

        Dim requestID As Integer = manager.Reports_RunReport(CInt(reportID), "ann", "pw", 1, "1:2024")
        Assert.True(requestID > 0)

        Dim request As New CRequest(RepositoryFixture.ConnectionString)
        Dim message As String = ""
        Assert.True(request.GetRequestStatus(requestID, "ann", "pw", message))
        Assert.True(request.Waiting)
        Assert.Equal("Debtors", request.ReportName)
        Assert.StartsWith("Debtors_", request.CastBrowsable().Name)

        request.MarkAsRunning(requestID)
        Assert.True(request.GetRequestStatus(requestID, "ann", "pw", message))
        Assert.Equal(CRequest.enumRequestStatus.eRunning, CType(request.StatusCode, CRequest.enumRequestStatus))
        Assert.False(request.Completed)

        request.MarkAsComplete(requestID, "/tmp/debtors.xls")
        Assert.True(request.GetRequestStatus(requestID, "ann", "pw", message))
        Assert.Equal("Your report has run successfully", request.Status)
        Assert.Equal("/tmp/debtors.xls", request.OutputFile)
        Assert.True(request.Completed)
    End Sub

    <Fact>
    Public Sub TheStatusIsRefusedToAnotherUserAndForAnUnknownRequest()
        Dim manager As New CReportManager(RepositoryFixture.ConnectionString)
        Dim requestID As Integer = manager.Reports_RunReport(CInt(NewReport("Creditors")), "bob", "secret", 1, "")
        Dim request As New CRequest(RepositoryFixture.ConnectionString)
        Dim message As String = ""

        Assert.False(request.GetRequestStatus(requestID, "bob", "wrong", message))
        Assert.Equal("You do not have permission to view this report", message)
        Assert.False(request.GetRequestStatus(requestID + 1000, "bob", "secret", message))
        Assert.Equal("The request does not exist", message)
    End Sub

    <Fact>
    Public Sub ACancelledRequestIsCompletedAndAUsersRequestsComeNewestFirst()
        Dim manager As New CReportManager(RepositoryFixture.ConnectionString)
        Dim first As Integer = manager.Reports_RunReport(CInt(NewReport("Stock")), "cat", "pw", 1, "")
        Dim second As Integer = manager.Reports_RunReport(CInt(NewReport("Stock 2")), "cat", "pw", 1, "")
        Dim request As New CRequest(RepositoryFixture.ConnectionString)

        Assert.True(request.CancelRequest(first))
        ' Cancelling again changes no value and still succeeds.
        Assert.True(request.CancelRequest(first))
        request = New CRequest(RepositoryFixture.ConnectionString)
        request.GetRequestsByUser("cat", "pw")
        Dim browse As IBrowsable = request.CastBrowsable()
        Assert.Equal(second, browse.ID)
        Assert.False(request.Completed)
        browse.MoveNext()
        Assert.Equal(first, browse.ID)
        Assert.Equal("Your request was cancelled", request.Status)
        Assert.True(request.Completed)
    End Sub

    <Fact>
    Public Sub AReportOverTwoContainersSelectsFromBoth()
        Dim typeID = RepositoryFixture.Insert("INSERT INTO connection_type (name, format, distinct_support, literals_support) VALUES ('MariaDB', " &
            "'Driver={MariaDB Unicode};Server=%SERVER%;Database=%CAT%;Uid=%UID%;Pwd=%PWD%', 1, 1)")
        Dim connectionID = RepositoryFixture.Insert("INSERT INTO connection_info (name, connection_type_id, server, catalog, uid, pwd) VALUES " &
            "('Shop', ?, '127.0.0.1', ?, 'enterprise', 'enterprise')", typeID, RepositoryFixture.DatabaseName)
        Dim countriesID = RepositoryFixture.Insert("INSERT INTO container (name, connection_info_id, source, is_join) VALUES ('Countries', ?, 'saas_country', 0)", connectionID)
        Dim reportsID = RepositoryFixture.Insert("INSERT INTO container (name, connection_info_id, source, is_join) VALUES ('Reports', ?, 'report', 0)", connectionID)
        Dim nameID = RepositoryFixture.Insert("INSERT INTO expression (container_id, name, source, is_raw_field, adType) VALUES (?, 'Name', 'saas_country.name', 1, 202)", countriesID)
        Dim reportID As Long = NewReport("Countries and reports")
        RepositoryFixture.Exec("UPDATE report SET distinct_rows = 0 WHERE id = ?", reportID)
        RepositoryFixture.Insert("INSERT INTO report_entity (report_id, report_entity_type_id, entity_id, name, sequence_id) VALUES (?, 1, ?, 'Countries', 1)", reportID, countriesID)
        RepositoryFixture.Insert("INSERT INTO report_entity (report_id, report_entity_type_id, entity_id, name, sequence_id) VALUES (?, 1, ?, 'Reports', 2)", reportID, reportsID)
        RepositoryFixture.Insert("INSERT INTO report_entity (report_id, report_entity_type_id, entity_id, name, sequence_id, Aggregator) VALUES (?, 2, ?, 'Name', 3, 0)", reportID, nameID)

        Dim sql As String = ""
        Assert.True(New CReportManager(RepositoryFixture.ConnectionString).GetReportSQL(CInt(reportID), sql))
        Assert.Equal("SELECT saas_country.name FROM saas_country, report", System.Text.RegularExpressions.Regex.Replace(sql, "\s+", " ").Trim())
    End Sub

End Class
