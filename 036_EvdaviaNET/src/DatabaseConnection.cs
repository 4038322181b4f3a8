/*
 * Holds database connection settings as plain get/set properties with no checks: connection type,
 * server, catalog, user and password. Repository.AutoConnection creates and caches one, filling
 * only ConnectionType. Report.Run casts that cached object back to DatabaseConnection and copies
 * all five values into the integrator's connection details before launching.
 */
using Evdavia.NET.Interfaces;
using Evdavia.NET.Types;

namespace Evdavia.NET
{
    /// <summary>
    /// Represents the database connectivity details.
    /// </summary>
    public class DatabaseConnection : IDatabaseConnectionDetails
    {
        private eConnectionTypes dbType;
        private string dbServer;
        private string dbCatalog;
        private string dbUser;
        private string dbPassword;

        public string Catalog
        {
            get
            {
                return dbCatalog;
            }
            set 
            {
                dbCatalog = value;
            }
        }

        /// <summary>
        /// Holds the enum's zero value until it is set; AutoConnection sets it from the
        /// integrator's reported connection type.
        /// </summary>
        public eConnectionTypes ConnectionType
        {
            get
            {
                return dbType;
            }
            set
            {
                dbType = value;
            }   
        }

        public string Password
        {
            get
            {
                return dbPassword;
            }
            set
            {
                dbPassword = value;
            }
        }

        public string Server
        {
            get
            {
                return dbServer;
            }
            set
            {
                dbServer = value;
            }
        }

        public string User
        {
            get
            {
                return dbUser;
            }
            set
            {
                dbUser = value;
            }
        }
    }
}
