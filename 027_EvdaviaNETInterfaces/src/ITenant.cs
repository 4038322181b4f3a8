using System;
namespace Evdavia.NET.Interfaces
{
    /// <summary>
    /// Definition for a Repository-Level Tenant object.
    /// </summary>
    public interface ITenant
    {
        /// <summary>
        /// Gets the parent Repository object.
        /// </summary>
        /// <value>
        /// The Repository instance this Tenant belongs to.
        /// </value>
        IRepository Repository { get;  }
        /// <summary>
        /// Gets the parent Application object.
        /// </summary>
        /// <value>
        /// The Application instance that this Tenants Repository belongs to.
        /// </value>
        IApplication Application { get;  }
        /// <summary>
        /// Gets or sets the Tenant Code.
        /// Unique Identifier for a Tenant at the Repository Level.
        /// </summary>
        /// <value>
        /// The tenant code.
        /// </value>
        String Code { get; set; }

        /// <summary>
        /// Gets or sets the DB connection.
        /// </summary>
        /// <value>
        /// The DB connection.
        /// </value>
        ITenantDBConnection DBConnection { get; set; }
    }
}
