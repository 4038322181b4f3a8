using System;

namespace Evdavia.NET.Interfaces
{
    using Evdavia.NET.Types;
    /// <summary>
    /// Attribute Interface that Defines a Tenant Database Connection Record.
    /// </summary>
    public interface ITenantDBConnection
    {
        /// <summary>
        /// Gets or sets the type of the DB conn.
        /// </summary>
        /// <value>
        /// The type of the DB conn.
        /// </value>
        eConnectionTypes DBConnType { get; set; }
        /// <summary>
        /// Gets or sets the DB server.
        /// </summary>
        /// <value>
        /// The DB server.
        /// </value>
        String DBServer { get; set; }
        /// <summary>
        /// Gets or sets the DB catalog.
        /// </summary>
        /// <value>
        /// The DB catalog.
        /// </value>
        String DBCatalog { get; set; }
        /// <summary>
        /// Gets or sets the DB user.
        /// </summary>
        /// <value>
        /// The DB user.
        /// </value>
        String DBUser { get; set; }
        /// <summary>
        /// Gets or sets the DB password encrypted.
        /// </summary>
        /// <value>
        /// The DB password encrypted.
        /// </value>
        String DBPasswordEncrypted { get; set; }
    }
}
