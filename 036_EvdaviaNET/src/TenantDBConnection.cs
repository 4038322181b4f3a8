using Evdavia.NET.Interfaces;
using Evdavia.NET.Types;

namespace Evdavia.NET
{
    /// <summary>
    /// Represents the database connectivity details for a specific tenant that accesses its data in its own
    /// exclusive user database.
    /// This object differs from the DatabaseConnection in the sense that this object contains the minimum information (database type, database server, database user and database password)
    /// to establish a connection to a tenant's database.
    /// </summary>  
    public class TenantDBConnection : EvdaviaObject, ITenantDBConnection
    {
        public string DBCatalog { get; set; }
        public string DBPasswordEncrypted { get; set; }
        public string DBServer { get; set; }
        public string DBUser { get; set; }
        public eConnectionTypes DBConnType { get; set; }
        public TenantDBConnection()
        {
        }
    }
}
