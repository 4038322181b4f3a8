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

End Class
