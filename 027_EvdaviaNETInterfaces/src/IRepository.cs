using System;

using Evdavia.NET.Interfaces;
using System.Reflection.Emit;
using System.Security;
namespace Evdavia.NET.Interfaces
{
    /// <summary>
    /// Direct path 'object-specific' interface for an Evdavia Repository.
    /// </summary>
    public interface IRepository
    {
        #region Core Interface Properties
        /// <summary>
        /// Gets the folders.
        /// </summary>
        /// <value>
        /// The collection of Folder objects held at the Repository level.
        /// </value>
        FolderCollection Folders { get;  }

        /// <summary>
        /// Gets the reports.
        /// </summary>
        /// <value>
        /// The collection of Report objects held at this, the top level of report heirarchy.
        /// </value>
        ReportCollection Reports { get;  }

        /// <summary>
        /// Gets the published reports.
        /// </summary>
        /// <value>
        /// The collection of Published Reports available at this level.
        /// </value>
        ReportCollection PublishedReports { get;  }
        ReportCollection PublishedCubeReports { get;  }
        /// <summary>
        /// Gets the requests - All.
        /// </summary>
        /// <value>
        /// The requests - All available to the current user.
        /// </value>
        RequestCollection Requests { get;  }

        /// <summary>
        /// Gets the pending requests.
        /// </summary>
        /// <value>
        /// The requests that are currently in a Waiting state for the current user, at this Repository level.
        /// </value>
        RequestCollection PendingRequests { get;  }

        /// <summary>
        /// Gets the user requests - all requests owned by the current user.
        /// </summary>
        /// <value>
        /// All requests owned by the current user. 
        /// </value>
        RequestCollection UserRequests { get;  }

        /// <summary>
        /// Gets the shelled requests.
        /// </summary>
        /// <value>
        /// All requests that are shelled (requested for late execution) at this Repository level.
        /// </value>
        RequestCollection ShelledRequests { get;  }

        /// <summary>
        /// Gets the Tenant collection.
        /// </summary>
        /// <value>
        /// The collection of Tenants available at this level.
        /// </value>
        TenantCollection Tenants { get;  }

        /// <summary>
        /// Gets the automatic connection.
        /// </summary>
        /// <value>
        /// The Database Connection object (<see cref="IDatabaseConnectionDetails"/>) that connects this
        /// Repository to the correct Tenant database, dependant on the Repository-level
        /// Tenant value (<see cref="TenantCode"/>).
        /// </value>
        IDatabaseConnectionDetails AutoConnection { get; }
        #endregion
        #region Core Interface Methods
        /// <summary>
        ///  Gets or sets the user part of the Repositories' Security Credentials.
        /// </summary>
        /// <value>
        /// The user name of the current user.
        /// </value>
        string User { get; set; }

        /// <summary>
        /// Sets the password part of the Repositories' Security Credentials.
        /// </summary>
        /// <value>
        /// The password of the current user.
        /// </value>
        string Password { set; }

        /// <summary>
        /// Gets or sets the tenant code.
        /// Used in tests for specific Repository Tenanting Overrides.
        /// Triggers the Auto Connection for the current Repository (see comments against <see cref="AutoConnection"/> in respective interafce versions).
        /// </summary>
        /// <value>
        /// The tenant code.
        /// </value>
        string TenantCode { get; set; }

        /// <summary>
        /// Gets or sets the culture code used for localisation.
        /// </summary>
        string CultureCode { get; set; }

        /// <summary>
        /// Logons the specified user.
        /// </summary>
        /// <param name="User">The user.</param>
        /// <param name="Password">The password.</param>
        void Logon(string User, string Password);

        /// <summary>
        /// Determine if security is applied at the system level, in the current connection scope.
        /// </summary>
        /// <returns>
        /// Returns True if security is turned on, otherwise false.
        /// </returns>
        bool IsSecurityOn();

        /// <summary>
        /// Used to check if a User already exists at the System Level 
        /// in the scope 
        /// </summary>
        /// <param name="TenantCode">Tennant Code - for connection level scope/.</param>
        /// <param name="Username">Username.</param>
        /// <param name="Password">Password.</param>
        /// <param name="ReturnMessage">Operation return message.</param>
        /// <returns>
        /// True if User already exists, false otherwise.
        /// </returns>
        bool CheckUserExists(string TenantCode, string Username, string Password, ref String ReturnMessage);

        /// <summary>
        /// Gets the parent application.
        /// </summary>
        /// <value>
        /// The parent application.
        /// </value>
        IApplication Application { get;  }
        #endregion
        #region Background Process/Request Management Methods
        /// <summary>
        /// Archives the requests that are older than, in days.
        /// </summary>
        /// <param name="numberOfDays">Number of days.</param>
        void ArchiveRequestsOlderThan(int numberOfDays);

        /// <summary>
        /// Purges the archived requests.
        /// </summary>
        /// <param name="numberOfDays">Number of days.</param>
        void PurgeArchivedRequestsOlderThan(int numberOfDays);

        /// <summary>
        /// Applies the Request Limit.
        /// Sets a number of records that are going to exist at any time in the request
        /// table. It is also useful in that it will purge this table completely if set
        /// to zero.
        /// </summary>
        /// <param name="limit">The limit of Requests at the Repository level to keep in the Configuration Database.</param>
        void ApplyRequestTableLimit(int limit);

        /// <summary>
        /// Applies the request archive table limit.
        /// Sets a number of records kept in the
        /// Archived Request table and purges it if set
        /// to zero.
        /// </summary>
        /// <param name="limit">The limit of Archived Requests at the Repository level to keep in the Configuration Database.</param>
        void ApplyRequestArchiveTableLimit(int limit);

        /// <summary>
        /// Returns the Requests that are currently running (and are presumed Hanging), or are
        /// in a requested termination state for a specified length of time.
        /// </summary>
        /// <param name="hangingForMoreThanMinutes">Time Duration to identify requests by.</param>
        /// <returns>The set of Requests found.</returns>
        RequestCollection HangingRequestsOrTerminationRequested(int hangingForMoreThanMinutes);

        /// <summary>
        /// Terminates the hanging shelled requests.
        /// </summary>
        void KillHangingShelledRequests();

        /// <summary>
        /// Changes the request status for a single Request row.
        /// </summary>
        /// <param name="requestID">The request ID.</param>
        /// <param name="newStatus">The new status.</param>
        void ChangeRequestStatus(int requestID, eRequestStatus newStatus);

        /// <summary>
        /// Terminates a specific request and sets the Error information.
        /// </summary>
        /// <param name="requestID">The request ID.</param>
        /// <param name="errorDescription">The error description.</param>
        void TerminateRequest(int requestID, string errorDescription);

        /// <summary>
        /// Returns a count of all the requests at this Report Repository level that
        /// are flagged as currently being Busy.
        /// </summary>
        /// <returns>A count of the running/waiting requests.</returns>
        int BusyRequestCount();
        #endregion
    }
}
