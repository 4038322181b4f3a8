namespace Evdavia.NET.Interfaces
{
    using Evdavia.NET.Types;

    /// <summary>
    /// The details of a database connection, as the repository reports them.
    /// </summary>
    public interface IDatabaseConnectionDetails
    {
        eConnectionTypes ConnectionType { get; set; }
        string Server { get; set; }
        string Catalog { get; set; }
        string User { get; set; }
        string Password { get; set; }
    }
}
