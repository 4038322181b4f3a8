/*
 * Read-write connection details: an eConnectionTypes kind plus server, catalog, user name and
 * password strings, held by ISDKIntegrator.DatabaseConnectionDetails.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    #region using
    using Evdavia.NET.Types;
    #endregion

    public interface IDatabaseConnection
    {
        eConnectionTypes ConnectionType { get; set; }
        string Server { get; set; }
        string Catalog { get; set; }
        string UserName { get; set; }
        string Password { get; set; }        
    }
}
