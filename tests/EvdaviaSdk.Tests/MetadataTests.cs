using System.Data;
using System.Linq;
using Evdavia.NET.Metadata;
using Xunit;

namespace EvdaviaSdk.Tests
{
    [Collection("Repository")]
    public class MetadataTests
    {
        [Fact]
        public void ReportSqlIsRebuiltFromItsDefinition()
        {
            Report joined = new Metadata(RepositoryFixture.ConnectionString, "").GetReport(6);
            Assert.Equal("SELECT \r\nreport.name\r\n" +
                         "FROM [request]\r\nINNER JOIN [report]\r\n  ON [request].[ReportID] = [report].[id]\r\n" +
                         "WHERE \r\n(request.UserName <> 'service'\r\nAND report.name Like 'B%'\r\n)\r\n" +
                         "GROUP BY\r\nreport.name\r\n" +
                         "HAVING \r\n(COUNT(request.status) > 1\r\n)", joined.SQLStatement.FullStatement);

            // The statement runs on the report's data connection.
            DataTable rows = new FENVELIN.CData(joined.DataConnectionString).GetDataTable(joined.SQLStatement.FullStatement);
            Assert.Equal("name", Assert.Single(rows.Columns.Cast<DataColumn>()).ColumnName);
        }

        [Fact]
        public void UnionReportsHaveNoSqlOfTheirOwn()
        {
            Report union = new Metadata(RepositoryFixture.ConnectionString, "").GetReport(3);
            Assert.True(union.IsUnionReport);
            Assert.Equal(2, union.SubReports.Count);
            Assert.Equal("", union.SQLStatement.FullStatement);
        }
    }
}
