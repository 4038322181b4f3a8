using System;
using LorriTo.Domain.Entities;
using LorriTo.Integration.SData.Feeds.GCRM;
using LorriTo.InteropToLegacy;
using Simply.SData;
using Simply.SData.BillingBoss;
using Simply.SData.Utility;
using Xunit;

namespace SimplySData.Tests
{
    /// <summary>The jobs of the sync: the setup dialog's login, the link pass, the sync pass, the CRC change
    /// detection, a remote entry deleted, a record the company can't keep.</summary>
    public class SyncJobTests : SyncTest
    {
        public SyncJobTests(CompanyFixture fixture)
            : base(fixture)
        {
        }

        [Fact]
        public void LoginIsCheckedByTheServiceAndSavedAsTheAccountsNode()
        {
            BillingBossSyncSetupModel setup = Login(Email, Password);

            Assert.NotNull(setup);
            SDataNode node = new SDataNode(CompOther.Instance.BillingBossUserId);
            Assert.True(node.Load());
            Assert.Equal(ServiceUrl, node.Url);
            Assert.Equal(Email, node.Login);
            Assert.Equal(node.ID, SABBIntegration.SendInvoiceNode);
            Assert.Empty(Alert.Messages);
        }

        [Fact]
        public void LinkPassLinksTheCompanysRecordsAndPostsTheNewLinks()
        {
            new Customer { Name = "Birch Bakery" }.Save();
            tradingAccountTypeFeedEntry birch = RemoteCustomer("Birch Bakery", Guid.Empty);
            Guid cedarUuid = Guid.NewGuid();
            RemoteCustomer("Cedar Cafe", cedarUuid);

            Sync();

            // the company's Birch Bakery is linked under a new uuid, which the service now holds too
            Guid birchUuid = GetRemote<tradingAccountTypeFeedEntry>("tradingAccounts", birch.Key).UUID;
            Assert.NotEqual(Guid.Empty, birchUuid);
            int birchId = Convert.ToInt32(Scalar("SELECT lId FROM tCustomr WHERE sName = 'Birch Bakery'"));
            Assert.Equal(birchUuid.ToString(), Scalar("SELECT sGuid FROM tSDataUUID WHERE nTable = 50 AND bPreferred = 1 AND lForeignId = ?", birchId));
            // Cedar Cafe, new to the company, keeps the service's uuid
            Assert.Equal(1, Count("SELECT COUNT(*) FROM tSDataUUID WHERE nTable = 50 AND sGuid = ?", cedarUuid.ToString()));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM tCustomr WHERE sName = 'Birch Bakery'"));
        }

        [Fact]
        public void FirstSyncBringsEachKindOfRecordAndTheNextOneNothing()
        {
            Guid acme = Guid.NewGuid();
            RemoteCustomer("Acme Hardware", acme);
            Guid tax = RemoteTax();
            Guid invoice = RemoteInvoice("INV-1001", acme, tax).UUID;
            RemoteReceipt("R-2001", acme, invoice);

            Sync();

            Assert.Equal(0, SDataLogger.Instance.GetFailCount());
            Assert.Equal(1, SDataLogger.Instance.GetCount(SDataSyncInfo.SDataType.Customer));
            Assert.Equal(1, SDataLogger.Instance.GetCount(SDataSyncInfo.SDataType.Tax));
            Assert.Equal(1, SDataLogger.Instance.GetCount(SDataSyncInfo.SDataType.Invoice));
            Assert.Equal(1, SDataLogger.Instance.GetCount(SDataSyncInfo.SDataType.Receipt));
            int customer = Convert.ToInt32(Scalar("SELECT lId FROM tCustomr WHERE sName = 'Acme Hardware'"));
            Assert.Equal(105.0, Convert.ToDouble(Scalar("SELECT dTotal FROM tSalInv WHERE sInvNum = 'INV-1001' AND lCusId = ?", customer)));
            Assert.Equal(105.0, Convert.ToDouble(Scalar("SELECT dTotal FROM tRcptHdr WHERE sRcptNum = 'R-2001' AND lCusId = ?", customer)));
            Assert.Equal("INV-1001", Scalar("SELECT l.sInvNum FROM tRcptLine l JOIN tRcptHdr h ON h.lId = l.lHdrId WHERE h.sRcptNum = 'R-2001'"));
            Assert.Equal(4, Count("SELECT COUNT(*) FROM tSDataUUID WHERE lForeignId > 0 AND sCRC32 <> ''"));

            Sync();

            Assert.Empty(SDataLogger.Instance.Loggings);
            Assert.Equal(0, SDataLogger.Instance.GetCount(SDataSyncInfo.SDataType.Customer) + SDataLogger.Instance.GetCount(SDataSyncInfo.SDataType.Invoice));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM tSalInv"));
            Assert.Equal(4, Count("SELECT COUNT(*) FROM tSDataUUID"));
        }

        [Fact]
        public void ARecordChangedInTheCompanyMovesItsDigestOn()
        {
            RemoteCustomer("Acme Hardware", Guid.NewGuid());
            Sync();
            string localDigest = "SELECT d.lTick FROM tSDataDigest d JOIN tSDataNode n ON n.lId = d.lNodeId WHERE d.nTable = 50 AND n.sUrl = ?";
            int tick = Count(localDigest, SyncUtil.SimplyURL);

            Sync();
            Assert.Equal(tick, Count(localDigest, SyncUtil.SimplyURL));

            Execute("UPDATE tCustomr SET sName = 'Acme Hardware Ltd'");
            Sync();
            Assert.Equal(tick + 1, Count(localDigest, SyncUtil.SimplyURL));
        }

        [Fact]
        public void ARecordChangedInTheCompanyMovesItsDigestOnOnce()
        {
            RemoteCustomer("Acme Hardware", Guid.NewGuid());
            RemoteCustomer("\u014Csaka Trading", Guid.NewGuid());
            Sync();
            string localDigest = "SELECT d.lTick FROM tSDataDigest d JOIN tSDataNode n ON n.lId = d.lNodeId WHERE d.nTable = 50 AND n.sUrl = ?";
            int tick = Count(localDigest, SyncUtil.SimplyURL);

            Execute("UPDATE tCustomr SET sName = 'Acme Hardware Ltd'");
            Sync();
            Sync();

            Assert.Equal(tick + 1, Count(localDigest, SyncUtil.SimplyURL));
        }

        [Fact]
        public void ARecordDeletedOnTheServiceAndMadeAgainGetsANewLink()
        {
            Guid first = Guid.NewGuid();
            tradingAccountTypeFeedEntry acme = RemoteCustomer("Acme Hardware", first);
            Sync();
            DeleteRemote("tradingAccounts", acme.Key);
            tradingAccountTypeFeedEntry again = RemoteCustomer("Acme Hardware", Guid.Empty);

            Sync();

            Guid second = GetRemote<tradingAccountTypeFeedEntry>("tradingAccounts", again.Key).UUID;
            Assert.NotEqual(Guid.Empty, second);
            Assert.NotEqual(first, second);
            Assert.Equal(second.ToString(), Scalar("SELECT sGuid FROM tSDataUUID WHERE nTable = 50 AND bPreferred = 1"));
            Assert.Equal(0, Count("SELECT bPreferred FROM tSDataUUID WHERE sGuid = ?", first.ToString()));
            Assert.Equal(1, Count("SELECT COUNT(*) FROM tCustomr"));
        }

        [Fact]
        public void ARecordTheCompanyCantKeepIsLoggedAsAnError()
        {
            RemoteCustomer("\u014Csaka Trading", Guid.NewGuid());

            Sync();

            SDataLogger.SDataLogLine error = Assert.Single(SDataLogger.Instance.Loggings);
            Assert.Equal(SDataLogger.SDataLoggingLevel.Error, error.LoggingLevel);
            Assert.Equal(SDataSyncInfo.SDataType.Customer, error.LoggingType);
            Assert.Contains("\u014Csaka Trading", error.Details);
            Assert.Equal(1, SDataLogger.Instance.GetFailCount());
            Assert.Equal(0, Count("SELECT COUNT(*) FROM tCustomr"));
        }
    }
}
