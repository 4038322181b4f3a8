using System.Linq;
using Evdavia.NET;
using Evdavia.NET.Interfaces;
using Xunit;

namespace EvdaviaSdk.Tests
{
    [Collection("Repository")]
    public class RepositoryTests
    {
        static Repository Open()
        {
            Repository repository = (Repository)new Application().Repositories[0];
            repository.Logon("ann", "pw");
            return repository;
        }

        static string[] Names(EvdaviaCollection items)
        {
            return items.Select(item => item.Name).ToArray();
        }

        [Fact]
        public void FoldersHoldTheirReports()
        {
            Repository repository = Open();
            Assert.Equal(new[] { "Queue", "Housekeeping" }, Names(repository.Folders));

            Folder queue = (Folder)repository.Folders["1"];
            Assert.Equal(new[] { "By user", "Draft", "Union" }, Names(queue.Reports));
            Report byUser = (Report)queue.Reports["1"];
            Assert.Equal("Requests of one user", byUser.Description);
            Assert.Equal("", ((Report)queue.Reports["2"]).Description);
            Assert.Equal("R1", byUser.Code);
            Assert.Same(queue, byUser.Folder);
            Assert.Same(repository, byUser.Repository);
            Assert.Same(repository.Application, byUser.Application);
        }

        [Fact]
        public void PublishedReportsLeaveOutDraftsAndCubes()
        {
            Repository repository = Open();
            Assert.Equal(new[] { "By user", "Draft", "Joined", "Since", "Tenant two", "Union" }, Names(repository.Reports));
            Assert.Equal(new[] { "By user", "Joined", "Since", "Tenant two", "Union" }, Names(repository.PublishedReports));
            Assert.Equal(new[] { "By user", "Cube", "Joined", "Since", "Tenant two", "Union" }, Names(repository.PublishedCubeReports));
        }

        [Fact]
        public void ATenantSeesItsOwnReportsAndThoseOfNoTenant()
        {
            Repository repository = Open();
            repository.TenantCode = "T1";
            Assert.DoesNotContain("Tenant two", Names(repository.Reports));
            repository.TenantCode = "T2";
            Assert.Contains("Tenant two", Names(repository.Reports));
            repository.TenantCode = "";

            ITenant t1 = (ITenant)repository.Tenants["1"];
            Assert.Equal("T1", t1.Code);
            Assert.Equal(118, (int)t1.DBConnection.DBConnType);
            Assert.Equal("company1", t1.DBConnection.DBCatalog);
            Assert.Null(((ITenant)repository.Tenants["2"]).DBConnection);
        }

        [Fact]
        public void TenantsBelongToTheRepository()
        {
            Repository repository = Open();
            ITenant t1 = (ITenant)repository.Tenants["1"];
            Assert.Same(repository, t1.Repository);
            Assert.Same(repository.Application, t1.Application);
        }

        [Fact]
        public void SecurityAndUsersAreReadFromTheRepository()
        {
            Repository repository = Open();
            Assert.False(repository.IsSecurityOn());
            new FENVELIN.CData(RepositoryFixture.ConnectionString).ExecTransaction("UPDATE master SET security_on = 1");
            try
            {
                Assert.True(repository.IsSecurityOn());
            }
            finally
            {
                new FENVELIN.CData(RepositoryFixture.ConnectionString).ExecTransaction("UPDATE master SET security_on = 0");
            }

            string message = "";
            Assert.True(repository.CheckUserExists("T1", "ann", "pw", ref message));
            Assert.False(repository.CheckUserExists("T1", "ann", "wrong", ref message));
            Assert.Equal("Password Incorrect", message);
            Assert.False(repository.CheckUserExists("T1", "zed", "pw", ref message));
            Assert.Equal("Username Does Not Exist", message);
        }

        [Fact]
        public void OldAndSurplusFinishedRequestsMoveToTheArchive()
        {
            Repository repository = Open();
            FENVELIN.CData db = new FENVELIN.CData(RepositoryFixture.ConnectionString);
            db.ExecTransaction("DELETE FROM request_archive");
            db.ExecTransaction("INSERT INTO request (id, name, status, StartTime) VALUES (901, 'old', 3, '2001-01-01'), " +
                "(902, 'done', 3, NOW()), (903, 'done too', 3, NOW()), (904, 'waiting', 0, NOW())");
            try
            {
                repository.ArchiveRequestsOlderThan(30);
                Assert.Equal(1L, System.Convert.ToInt64(db.ExecuteScalar("SELECT COUNT(*) FROM request_archive WHERE id = 901")));
                Assert.Equal(0L, System.Convert.ToInt64(db.ExecuteScalar("SELECT COUNT(*) FROM request WHERE id = 901")));

                long left = System.Convert.ToInt64(db.ExecuteScalar("SELECT COUNT(*) FROM request"));
                repository.ApplyRequestTableLimit((int)left - 1);
                Assert.Equal(left - 1, System.Convert.ToInt64(db.ExecuteScalar("SELECT COUNT(*) FROM request")));
                Assert.Equal(0L, System.Convert.ToInt64(db.ExecuteScalar("SELECT COUNT(*) FROM request_archive WHERE id = 904")));

                repository.ApplyRequestArchiveTableLimit(1);
                Assert.Equal(1L, System.Convert.ToInt64(db.ExecuteScalar("SELECT COUNT(*) FROM request_archive")));
            }
            finally
            {
                db.ExecTransaction("DELETE FROM request WHERE id > 900");
                db.ExecTransaction("DELETE FROM request_archive");
            }
        }
    }
}
