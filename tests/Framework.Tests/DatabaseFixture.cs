using System;
using System.Data.Odbc;
using System.IO;
using LorriTo.DataAccess;
using Sage.DALRONO.RALNONO.Framework.DataAccess;
using Xunit;

namespace Framework.Tests
{
    /// <summary>
    /// The host's start-up for the tests: the host stand-in's MariaDB DbManager on a database of the tests' own,
    /// with the example's schema (made afresh each run), and log4net configured from Logging.Config.
    /// </summary>
    public class DatabaseFixture
    {
        public DatabaseFixture()
        {
            log4net.Config.XmlConfigurator.Configure(new FileInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Logging.Config")));
            using (OdbcConnection server = new OdbcConnection("Driver={MariaDB Unicode};Server=127.0.0.1;Uid=enterprise;Pwd=enterprise;"))
            using (OdbcCommand drop = new OdbcCommand("DROP DATABASE IF EXISTS sageframework_tests", server))
            {
                server.Open();
                drop.ExecuteNonQuery();
            }
            ConnectionManager.Instance.CreateCompany(new ConnectionParameters("127.0.0.1", "sageframework_tests", "enterprise", "enterprise"),
                Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "contact.sql"));
        }
    }

    [CollectionDefinition("db")]
    public class DatabaseCollection : ICollectionFixture<DatabaseFixture>
    {
    }
}
