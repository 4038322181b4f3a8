using System.Data.Odbc;
using System.Linq;
using Evdavia.NET;
using Evdavia.NET.Interfaces;
using Xunit;

namespace EvdaviaSdk.Tests
{
    [Collection("Repository")]
    public class ReportTests
    {
        static Repository Open()
        {
            Repository repository = (Repository)new Application().Repositories[0];
            repository.Logon("ann", "pw");
            return repository;
        }

        static Report Report(Repository repository, string folder, string id)
        {
            return (Report)((Folder)repository.Folders[folder]).Reports[id];
        }

        [Fact]
        public void ParametersComeFromTheReportDefinition()
        {
            Repository repository = Open();
            new FENVELIN.CData(RepositoryFixture.ConnectionString).ExecTransaction("INSERT INTO request (name, UserName) VALUES ('a', 'bob'), ('b', 'ann'), ('c', 'bob')");

            Parameter user = (Parameter)Report(repository, "1", "1").Parameters.Single();
            Assert.Equal("User", user.Name);
            Assert.Equal("ann", user.DefaultValue);
            Assert.Equal(200, user.DataType);
            Assert.True(user.HasLookup);
            Assert.False(user.IsDateLookup);
            Assert.Equal(new[] { "ann", "bob" }, user.GetLookupData().Select(row => ((object[])row)[0]).ToArray());

            Parameter since = (Parameter)Report(repository, "2", "4").Parameters.Single();
            Assert.True(since.IsDateLookup);

            // A union report asks for the parameters of its reports.
            Assert.Equal(new[] { "User", "Since" }, Report(repository, "1", "3").Parameters.Select(p => p.Name).ToArray());
        }

        [Fact]
        public void RequestsAreQueuedAndManaged()
        {
            Repository repository = Open();
            Report byUser = Report(repository, "1", "1");
            int id = byUser.LogRequest(2, "ann");

            Request queued = (Request)repository.PendingRequests[id.ToString()];
            Assert.Equal(eRequestStatus.eWaiting, queued.Status);
            Assert.Equal(1, queued.ReportId);
            Assert.Equal("ann", queued.UserName);
            Assert.Equal("ann", queued.ParameterString);
            Assert.Equal(2, queued.FileFormat);
            Assert.StartsWith("By user_", queued.Name);

            repository.ChangeRequestStatus(id, eRequestStatus.eRunning);
            Assert.False(repository.PendingRequests.Contains(id.ToString()));
            repository.TerminateRequest(id, "stopped by the test");
            Request terminated = (Request)repository.Requests[id.ToString()];
            Assert.Equal(eRequestStatus.eTerminated, terminated.Status);
            Assert.Equal("stopped by the test", terminated.Errordetails);
        }

        [Fact]
        public void UserRequestsHoldEveryStatusAndRunningRequestsTheRunningOnes()
        {
            Repository repository = Open();
            Report byUser = Report(repository, "1", "1");
            int waiting = byUser.LogRequest(1, "ann"), running = byUser.LogRequest(1, "ann"), done = byUser.LogRequest(1, "ann");
            repository.ChangeRequestStatus(running, eRequestStatus.eRunning);
            repository.ChangeRequestStatus(done, eRequestStatus.eSuccess);

            RequestCollection mine = repository.UserRequests;
            Assert.True(mine.Contains(waiting.ToString()) && mine.Contains(running.ToString()) && mine.Contains(done.ToString()));
            Assert.True(repository.RunningRequests().Contains(running.ToString()));
            Assert.False(repository.RunningRequests().Contains(waiting.ToString()));
        }

        [Fact]
        public void ARequestRunningTooLongOnThisMachineIsHanging()
        {
            Repository repository = Open();
            int id = Report(repository, "1", "1").LogRequest(1, "ann");
            using (OdbcConnection conn = new OdbcConnection(RepositoryFixture.ConnectionString))
            {
                OdbcCommand cmd = new OdbcCommand("UPDATE request SET status = 1, StartTime = '2001-01-01', ProcessServer = ? WHERE id = ?", conn);
                cmd.Parameters.AddWithValue("server", System.Environment.MachineName);
                cmd.Parameters.AddWithValue("id", id);
                conn.Open();
                cmd.ExecuteNonQuery();
            }
            Assert.True(repository.HangingRequestsOrTerminationRequested(5).Contains(id.ToString()));
        }

        [Fact]
        public void RunningAReportStartsTheEngine()
        {
            Repository repository = Open();
            Assert.True(Report(repository, "1", "1").Run() > 0);
            Assert.NotNull(RepositoryFixture.EngineLine("-R1 -Iann"));
        }

        [Fact]
        public void RunningAReportWithAParameterValueRunsItsRequest()
        {
            Repository repository = Open();
            Assert.True(Report(repository, "1", "1").Run("bob") > 0);
            Request request = repository.PendingRequests.Cast<Request>().Single(r => r.ParameterString == "bob");
            Assert.NotNull(RepositoryFixture.EngineLine("-RQ" + request.ID + " -Iann"));
        }
    }
}
