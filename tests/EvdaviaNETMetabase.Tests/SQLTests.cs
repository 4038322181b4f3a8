using System;
using Evdavia.NET.Metabase;
using Xunit;

public class SQLTests
{
    [Fact]
    public void ReportListJoinsTheFolderAndForATenantItsAccessView()
    {
        string all = SQL.DetailedReportList();
        Assert.Contains("INNER JOIN group_detail gd", all);
        Assert.DoesNotContain("WHERE", all);
        Assert.DoesNotContain("vw_tenant_report_acc", all);

        string tenant = SQL.DetailedReportList(7, 3);
        Assert.Contains("LEFT JOIN vw_tenant_report_acc ta ON rp.id = ta.object_id", tenant);
        Assert.Contains("WHERE  gd.group_id = 7 AND ((tenant_id = 3) OR ( tenant_id IS NULL))", tenant);
        Assert.EndsWith("ORDER BY rp.name, rp.id" + Environment.NewLine + ";" + Environment.NewLine, tenant);
    }

    [Fact]
    public void RequestQueryAddsEachGivenConditionAndQuotesText()
    {
        Assert.Equal("SELECT * " + Environment.NewLine + "FROM request WHERE id = 5" + Environment.NewLine
            + Environment.NewLine + "ORDER BY id", SQL.ReportRequest(5));
        string pending = SQL.PendingRequestList();
        Assert.Contains("FROM request  WHERE  status = 0", pending);
        Assert.Contains("ReportID", pending);
        string byUser = SQL.ReportRequest(-1, "id", null, -1, "o'brien", "srv");
        Assert.Contains("WHERE UserName = 'o''brien'", byUser);
        Assert.Contains(" AND  ProcessServer = 'srv'", byUser);
    }

    [Fact]
    public void ArchiveStatementsListTheStatusesAndDates()
    {
        Assert.Equal("insert into request_archive select * from request where status IN (2, 3) ORDER BY id LIMIT 10",
            SQL.MoveTOPNRequestsToArchive(10, new[] { 2, 3 }));
        Assert.Equal("delete from request WHERE StartTime < '2006-01-20 16:00:00'",
            SQL.DeleteRequestsOlderThan(new DateTime(2006, 1, 20, 16, 0, 0)));
        Assert.Equal("UPDATE request SET status = 9, ErrDescription = 'it''s' WHERE id = 4", SQL.TerminateRequest(4, 9, "it's"));
    }
}
