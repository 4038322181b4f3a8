using System.Collections.Generic;
using System.Data.Odbc;
using Evdavia.NET.Integration.Interfaces;
using Evdavia.NET.Types;
using LorriTo.BI.Integration;
using Xunit;

namespace LorriTo.Tests
{
    [Collection("Company")]
    public class EventingTests
    {
        static readonly eConnectionTypes Host = (eConnectionTypes)118;

        static IEvdaviaEvents Events()
        {
            return new Bridge().AppEvents;
        }

        [Fact]
        public void VersionCheckPassesOnVersion19()
        {
            List<string> shown = new List<string>();
            Assert.Equal(ContinuationAction.ContinueExecution,
                MessageBoxes.Answer(() => Events().BeforeDatabaseConnect(Host, CompanyFixture.ConnectionString, true), shown));
            Assert.Empty(shown);
            Assert.False(Events().EventsDisabled);
        }

        [Fact]
        public void VersionCheckCancelsOnAnotherVersion()
        {
            List<string> shown = new List<string>();
            CompanyFixture.Execute(CompanyFixture.ConnectionString, "UPDATE tFileVer SET nVers = 18001");
            try
            {
                Assert.Equal(ContinuationAction.CancelAction,
                    MessageBoxes.Answer(() => Events().BeforeDatabaseConnect(Host, CompanyFixture.ConnectionString, true), shown));
                Assert.Equal(new[] { "Business Intelligence: The company data is of another version of LorriTo Accounting than Business Intelligence works with." }, shown);

                // Another database type is not the host's: it is not checked.
                Assert.Equal(ContinuationAction.ContinueExecution,
                    MessageBoxes.Answer(() => Events().BeforeDatabaseConnect((eConnectionTypes)3, CompanyFixture.ConnectionString, true), shown));
                Assert.Single(shown);
            }
            finally
            {
                CompanyFixture.Execute(CompanyFixture.ConnectionString, "UPDATE tFileVer SET nVers = 19001");
            }
        }

        [Fact]
        public void TableAccessDeniedCancelsWithAMessage()
        {
            List<string> shown = new List<string>();
            Assert.Equal(ContinuationAction.CancelAction,
                MessageBoxes.Answer(() => Events().BeforeDatabaseConnect(Host, CompanyFixture.NoRightsConnectionString, true), shown));
            Assert.Equal(ErrorHandlerContinuation.CANCEL_ACTION,
                MessageBoxes.Answer(() => Events().ReportExecutionError(1, "ODBC", "denied", "42000", 1142, 0, true), shown));
            Assert.Equal(2, shown.Count);
            Assert.All(shown, text => Assert.Equal("Business Intelligence: You do not have the rights to read the company data this report needs.", text));
        }

        [Fact]
        public void OtherDatabaseErrorsAreNotHandled()
        {
            List<string> shown = new List<string>();
            Assert.Equal(ErrorHandlerContinuation.CONTINUE_EXECUTION,
                MessageBoxes.Answer(() => Events().ReportExecutionError(1, "ODBC", "no such table", "42S02", 1146, 0, true), shown));
            Assert.Throws<OdbcException>(() => Events().BeforeDatabaseConnect(Host, CompanyFixture.Server + ";Database=lorrito_no_such_company", true));
            Assert.Empty(shown);
        }
    }
}
