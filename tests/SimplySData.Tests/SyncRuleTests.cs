using System;
using System.IO;
using LorriTo.Domain.Entities;
using Simply.Domain.Utility;
using Simply.SData;
using Simply.SData.BillingBoss;
using Simply.SData.Utility;
using Xunit;

namespace SimplySData.Tests
{
    /// <summary>The rules and error paths the sync's jobs rest on.</summary>
    public class SyncRuleTests : SyncTest
    {
        public SyncRuleTests(CompanyFixture fixture)
            : base(fixture)
        {
        }

        private string Text(string key)
        {
            return SimplyLanguage.Instance.GetString("NET_BBIntegration", key);
        }

        [Fact]
        public void WrongPasswordIsRefusedAndNothingSaved()
        {
            Assert.Null(Login(Email, "wrong"));

            Assert.Equal(Text("INCORRECT_PASSWORD_ERROR"), Assert.Single(Alert.Messages).Message.Message);
            Assert.Equal(0, CompOther.Instance.BillingBossUserId);
            Assert.Equal(0, Count("SELECT COUNT(*) FROM tSDataNode"));
        }

        [Fact]
        public void AnInvalidDefaultAccountIsRefusedBeforeTheLogin()
        {
            Execute("UPDATE tCompany SET lAcNdefRev = 9999");

            Assert.Null(Login(Email, Password));

            Assert.Equal(Text("INVALID_SALES_ACCOUNT"), Assert.Single(Alert.Messages).Message.Message);
            Assert.Equal(0, Count("SELECT COUNT(*) FROM tSDataNode"));
        }

        [Fact]
        public void AnotherAccountIsAskedForAndClearsTheLinksOfTheFirst()
        {
            RemoteCustomer("Acme Hardware", Guid.NewGuid());
            Sync();
            Server.AddUser("bob@example.com", "pw2", "bobco");
            Alert.Messages.Clear();

            Alert.Answer = AlertResult.Cancel;
            Assert.Null(Login("bob@example.com", "pw2"));
            Assert.Equal(Text("BB_ACCOUNTCHANGED"), Assert.Single(Alert.Messages).Message.Message);
            Assert.Equal(1, Count("SELECT COUNT(*) FROM tSDataUUID"));

            Alert.Answer = AlertResult.Yes;
            Assert.NotNull(Login("bob@example.com", "pw2"));
            Assert.Equal(0, Count("SELECT COUNT(*) FROM tSDataUUID"));
            Assert.Equal("http://localhost:" + Server.Port + "/sdata/invoicing/crmErp/bobco/", Scalar("SELECT sUrl FROM tSDataNode WHERE lId = ?", CompOther.Instance.BillingBossUserId));
        }

        [Fact]
        public void LinksToAnotherNodeThanTheSavedOneAreAskedFor()
        {
            RemoteCustomer("Acme Hardware", Guid.NewGuid());
            Sync();
            CompOther.Instance.BillingBossUserId = 0;
            Alert.Messages.Clear();
            Alert.Answer = AlertResult.Cancel;

            Assert.Null(Login(Email, Password));

            Assert.Equal(Text("BB_ACCOUNT_SYNC_AFTER_BB_EMAIL"), Assert.Single(Alert.Messages).Message.Message);
        }

        [Fact]
        public void ARecordWhoseCustomerIsMissingIsLoggedAndTheSyncGoesOn()
        {
            Guid tax = RemoteTax();
            RemoteInvoice("INV-1001", Guid.NewGuid(), tax);
            RemoteCustomer("Acme Hardware", Guid.NewGuid());

            Sync();

            SDataLogger.SDataLogLine error = Assert.Single(SDataLogger.Instance.Loggings, line => line.LoggingLevel == SDataLogger.SDataLoggingLevel.Error);
            Assert.Equal(SDataSyncInfo.SDataType.Invoice, error.LoggingType);
            Assert.Equal("INV-1001", error.RecordNumber);
            Assert.Equal(string.Format(Text("NOT_FOUND_DETAIL"), Text("SYNC_TYPE_CUSTOMER")), error.Details);
            Assert.Equal(0, Count("SELECT COUNT(*) FROM tSalInv"));
            Assert.Equal(1, SDataLogger.Instance.GetCount(SDataSyncInfo.SDataType.Customer));
            Assert.Equal(1, SDataLogger.Instance.GetCount(SDataSyncInfo.SDataType.Tax));
        }

        [Fact]
        public void AServiceGoneDuringTheSyncIsReportedAsAnAlert()
        {
            BillingBossSyncSetupModel setup = Login(Email, Password);
            Server.Stop();

            setup.SynchronizeWithProgress(new Progress());

            Assert.Equal(Text("UNKNOWN_CONNECT_ERROR"), Assert.Single(Alert.Messages).Message.Message);
        }

        [Fact]
        public void AnAbortedSyncStopsWithoutAnAlert()
        {
            RemoteCustomer("Acme Hardware", Guid.NewGuid());
            BillingBossSyncSetupModel setup = Login(Email, Password);

            setup.SynchronizeWithProgress(new Progress { IsAborted = true });

            Assert.Empty(Alert.Messages);
            Assert.Equal(0, Count("SELECT COUNT(*) FROM tCustomr"));
            Assert.Equal(0, Count("SELECT COUNT(*) FROM tSDataUUID"));
        }

        [Fact]
        public void TheStubServerFileCanNameTheOneTaskToRun()
        {
            string ini = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BBSData.ini");
            File.WriteAllText(ini, "http://localhost:" + Server.Port + "/sdata/invoicing\n2\n");
            BillingBossSyncSetupModel setup = Login(Email, Password);

            SDataSyncTaskPair task = (SDataSyncTaskPair)Assert.Single(setup.GetSyncTaskList());

            Assert.Equal(Text("SYNC_INVOICES"), task.Linker.StatusText);
        }
    }
}
