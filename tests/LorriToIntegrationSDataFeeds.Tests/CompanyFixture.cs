using System;
using System.Data.Odbc;
using LorriTo.DataAccess;
using LorriTo.Domain.Entities;
using LorriTo.Integration.SData.Feeds;
using Sage.Common.Syndication;
using Sage.DALRONO.RALNONO.Framework.DataAccess;
using Simply.Domain.Utility;
using Simply.SData.Utility;
using Xunit;

namespace LorriToIntegrationSDataFeeds.Tests
{
    /// <summary>
    /// The host's start-up for the tests: a company database of the tests' own, made afresh each run from the
    /// host stand-in's schema file, opened through its ConnectionManager.
    /// </summary>
    public class CompanyFixture
    {
        public const string Database = "simply_sdatafeeds_tests";

        public CompanyFixture()
        {
            string server = Environment.GetEnvironmentVariable("MARIADB_HOST") ?? "127.0.0.1";
            using (OdbcConnection connection = new OdbcConnection("Driver={MariaDB Unicode};Server=" + server + ";Uid=enterprise;Pwd=enterprise;"))
            using (OdbcCommand drop = new OdbcCommand("DROP DATABASE IF EXISTS " + Database, connection))
            {
                connection.Open();
                drop.ExecuteNonQuery();
            }
            ConnectionManager.Instance.CreateCompany(new ConnectionParameters(server, Database, "enterprise", "enterprise"), ConnectionManager.SchemaFile);
        }
    }

    [CollectionDefinition("company")]
    public class CompanyCollection : ICollectionFixture<CompanyFixture>
    {
    }

    /// <summary>
    /// Each test starts on a company without records, the sync's log cleared and the program's alert in place.
    /// </summary>
    [Collection("company")]
    public abstract class CompanyTest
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

        protected static void Execute(string sql)
        {
            using (DbOperationContext operation = ConnectionManager.Instance.GetOperationContext(true))
            using (System.Data.IDbCommand command = operation.CreateCommand(sql))
            {
                command.ExecuteNonQuery();
            }
        }

        /// <summary>Each ? of the query takes the next of the values as a parameter.</summary>
        protected static object Scalar(string sql, params object[] values)
        {
            using (DbOperationContext operation = ConnectionManager.Instance.GetOperationContext(true))
            using (System.Data.IDbCommand command = operation.CreateCommand(sql))
            {
                foreach (object value in values)
                {
                    System.Data.IDbDataParameter parameter = command.CreateParameter();
                    parameter.Value = value;
                    command.Parameters.Add(parameter);
                }
                return command.ExecuteScalar();
            }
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
