using System;
using LorriTo.Domain.Entities;
using LorriTo.Integration.SData.Feeds;
using Sage.Common.Syndication;
using Simply.Domain.Utility;
using Simply.SData.Utility;
using Xunit;

namespace LorriToIntegrationSDataFeeds.Tests
{
    /// <summary>
    /// Each test starts on a company without records, the sync's log cleared and the program's alert in place.
    /// </summary>
    [Collection("company")]
    public abstract class CompanyTest : CompanyDatabaseTest
    {
        public const string RemoteNode = "http://127.0.0.1/sdata/invoicing/crmErp/-/";

        protected CompanyTest(CompanyFixture fixture)
        {
            foreach (string table in new string[] { "tCustomr", "tCustShp", "tExchRat", "tTaxAuth", "tTaxTax", "tTaxCode", "tTaxDtl",
                "tCustTax", "tSalInv", "tSalLine", "tSalTax", "tRcptHdr", "tRcptLine", "tSDataNode", "tSDataUUID", "tSDataDigest", "tSDataTax" })
            {
                Execute("DELETE FROM " + table);
            }
            Execute("DELETE FROM tCurrncy WHERE lId > 1");
            Execute("UPDATE tCompany SET bUseMultiCurr = 0, sMerchantId = '', sMerchantKey = ''");
            SDataLogger.Instance.ClearLogging();
            SimplySystem.Instance.AlertInstance = new MessageAlert();
        }

        /// <summary>An entry as the invoicing service sends it: its UUID and sync state.</summary>
        public static T Remote<T>(T entry, string resourceKind) where T : FeedEntry
        {
            entry.UUID = Guid.NewGuid();
            entry.SyncState = new SyncState { EndPoint = RemoteNode + resourceKind, tick = 1, Stamp = new DateTime(2024, 3, 1, 10, 30, 0) };
            return entry;
        }

        /// <summary>A reference to a synced entry, as another entry holds it.</summary>
        public static T Ref<T>(Guid uuid) where T : FeedEntry, new()
        {
            T reference = new T();
            reference.UUID = uuid;
            return reference;
        }

        /// <summary>Turns the entry into its local record and saves it, then links them as the sync engine does.</summary>
        public static SimplyCompositeModel Sync(IFeedHandler handler, FeedEntry entry, int table)
        {
            SimplyCompositeModel model = handler.Transformer.CreateCompositeModel(entry);
            Assert.NotNull(model);
            Assert.True(model.SaveSimplyModel());
            model.SDataUUID.IsPreferred = true;
            model.SDataUUID.Table = table;
            model.SDataUUID.Save();
            return model;
        }
    }
}
