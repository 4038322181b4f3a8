using System;
using System.Linq;
using LorriTo.Domain.Entities;
using LorriTo.Domain.Entities.Collections;
using LorriTo.Integration.SData.Feeds;
using LorriTo.Integration.SData.Feeds.GCRM;
using Sage.Common.Syndication;
using Simply.Domain.Utility;
using Simply.SData.Utility;
using Xunit;

namespace LorriToIntegrationSDataFeeds.Tests
{
    /// <summary>The composite model pairs a local record with the SData UUID that links it to its remote entry.</summary>
    public class SimplyCompositeModelTests : CompanyTest
    {
        public SimplyCompositeModelTests(CompanyFixture fixture)
            : base(fixture)
        {
        }

        [Fact]
        public void SyncIdComesFromTheEntrysUuidAndSyncStateWithItsNode()
        {
            tradingAccountTypeFeedEntry remote = Remote(new tradingAccountTypeFeedEntry { name = "Acme" }, "tradingAccounts");
            remote.SyncState.tick = 7;

            SDataUUID uuid = SimplyCompositeModel.GetSDataUUIDFromFeedEntry(remote);

            Assert.Equal(remote.UUID.ToString(), uuid.Guid);
            Assert.Equal(7, uuid.Tick);
            Assert.Equal(new DateTime(2024, 3, 1), uuid.ASDate);
            Assert.Equal(new DateTime(1899, 12, 30, 10, 30, 0), uuid.ASTime);
            SDataNode node = new SDataNode(uuid.NodeId);
            Assert.True(node.Load());
            Assert.Equal(RemoteNode, node.Url);

            uuid.Save();
            SDataUUID again = SimplyCompositeModel.GetSDataUUIDFromFeedEntry(remote);
            Assert.Equal(uuid.ID, again.ID);
            Assert.Equal(uuid.NodeId, again.NodeId);
            Assert.Equal(1, Convert.ToInt32(Scalar("SELECT COUNT(*) FROM tSDataNode")));

            remote.SyncState = null;
            Assert.Null(SimplyCompositeModel.GetSDataUUIDFromFeedEntry(remote));
            Assert.Null(new GCRMTradingAccountFeedHandler().Transformer.CreateCompositeModel(remote));
            Assert.Equal(1, SDataLogger.Instance.GetFailCount());
        }

        [Fact]
        public void NewPreferredUuidReplacesTheOldOneWhichStillFindsTheRecord()
        {
            GCRMTradingAccountFeedHandler handler = new GCRMTradingAccountFeedHandler();
            tradingAccountTypeFeedEntry remote = Remote(new tradingAccountTypeFeedEntry { name = "Acme" }, "tradingAccounts");
            SimplyCompositeModel model = Sync(handler, remote, 50);
            Assert.True(model.HasUUID());

            model.CreateNewPreferredUuid();

            Guid preferred = model.PreferredUuid();
            Assert.NotEqual(remote.UUID, preferred);
            SDataUUIDList links = new SDataUUIDList();
            links.LoadAll();
            Assert.Equal(2, links.Count);
            Assert.False(links.Cast<SDataUUID>().Single(link => link.Guid == remote.UUID.ToString()).IsPreferred);
            SDataUUID created = links.Cast<SDataUUID>().Single(link => link.Guid == preferred.ToString());
            Assert.True(created.IsPreferred);
            Assert.Equal("1", created.MetaData);

            SimplyCompositeModel found = handler.FindLocalResourceByUUID(remote);
            Assert.Equal(model.Id, found.Id);
            Assert.Equal(preferred, found.PreferredUuid());
        }

        [Fact]
        public void FailedSaveLogsTheAlertsOfThePostingAndPutsTheAlertBack()
        {
            IAlert alert = SimplySystem.Instance.AlertInstance;
            SimplyCompositeModel model = new GCRMTradingAccountFeedHandler().Transformer.CreateCompositeModel(
                Remote(new tradingAccountTypeFeedEntry { name = "   " }, "tradingAccounts"));

            Assert.False(model.SaveSimplyModel());

            SDataLogger.SDataLogLine line = Assert.Single(SDataLogger.Instance.Loggings);
            Assert.Equal(SDataLogger.SDataLoggingLevel.Error, line.LoggingLevel);
            Assert.Equal(SimplyLanguage.Instance.GetString("Journal", "LEDGER_NAME_REQUIRED"), line.Details);
            Assert.Equal(1, SDataLogger.Instance.GetFailCount());
            Assert.Same(alert, SimplySystem.Instance.AlertInstance);
            Assert.Equal(0, Convert.ToInt32(Scalar("SELECT COUNT(*) FROM tCustomr")));
        }
    }
}
