/*
 * Represents one repository under the Application and serves as the entry point to tenants,
 * folders, reports and requests. Its User, Password, TenantCode and CultureCode are not stored per
 * instance: they read and write the static GlobalSessionState, so every Repository, Report and
 * Integrator configured afterwards sees the same values. Most members first call
 * Connectivity.EnsureMetaDataExists with the session variables. They then delegate to
 * ObjectDataInterface, ObjectFolderDataInterface or RequestObjectDataInterface and build a fresh
 * collection on each call. AutoConnection is the only value cached on the instance.
 */
using System.Data.SqlClient;
using System;
using Evdavia.NET.InternalConnectivity;
using Evdavia.NET.InternalObjects;
using Evdavia.NET.InternalFolderObjects;
using Evdavia.NET.InternalRequestObjects;
using Evdavia.NET.Interfaces;
using Evdavia.NET.Types;
using Evdavia.NET.Integration.SDK;
using Evdavia.NET.Integration.Interfaces;
using IRepository = Evdavia.NET.Interfaces.IRepository;

namespace Evdavia.NET
{
    /// <summary>
    /// A metabase. It must exist within the Application.Repositories collection.
    /// </summary>
    public class Repository : EvdaviaObject, IRepository
    {
        public Repository()
        {
        }

        private string _password;

        /// <summary>
        /// Cache for AutoConnection, null until the first read and then kept for this instance.
        /// Later changes to CorePath, tenant, user or session variables do not refresh it.
        /// </summary>
        private DatabaseConnection autoConnection;

        #region Implementation of IRepository

        /// <summary>
        /// Gets the current parent object.
        /// </summary>
        public IApplication Application
        {
            // Parent is cast straight to IApplication, so a parent of another type throws
            // InvalidCastException. With no parent the result is null, and the request maintenance
            // methods below then throw NullReferenceException when reading CorePath.
            get
            {
                if (Parent != null)
                {
                    return (IApplication)Parent;
                }
                else
                {
                    return null; 
                }
            }
        }

        #region Public Methods

        /// <summary>
        /// Only stores the credentials in GlobalSessionState and checks nothing; CheckUserExists
        /// performs authentication. The stored user later filters the request lists and is passed
        /// to the Integrator by Report.Run and AutoConnection.
        /// </summary>
        public void Logon(string User, string Password)
        {
            this.User = User;
            this.Password = Password;
        }

        /// <summary>
        /// Returns true if security is switched on for this Evdavia.NET installation.
        /// </summary>
        public bool IsSecurityOn()
        {
            Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
            bool isSecurityOn = ObjectDataInterface.GetIsSecurityOn(this);

            return isSecurityOn;
        }

        /// <summary>
        /// Returns true if the username and password combination is found to be in the database.
        /// </summary>
        public bool CheckUserExists(string TenantCode, string Username, string Password, ref string ReturnMessage)
        {
            // The credentials are passed explicitly rather than taken from Logon, so this works
            // with or without a prior Logon. ReturnMessage is passed by ref and may be rewritten
            // by the callee.
            Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
            bool userExists = ObjectDataInterface.IsUserAuthenticated(this, TenantCode, Username, Password, ref ReturnMessage);

            return userExists;
        }

        #endregion Public Methods

        #region Public Properties

        /// <summary>
        /// System user name. This is the user name as recognised at database level by Evdavia.NET.
        /// This user does not necessarily correspond to the Operating System or network login name of the user.
        /// This is an Evdavia.NET specific name and is used as a means for security and to impose data access privileges.
        /// </summary>
        public string User
        {
            get { return GlobalSessionState.SystemUser; }
            set { GlobalSessionState.SystemUser = value; }
        }
        /// <summary>
        /// Write-only: the value goes to GlobalSessionState.SystemUserPassword and cannot be read
        /// back through this class.
        /// </summary>
        public string Password
        {
            set
            {
                GlobalSessionState.SystemUserPassword = value;
            }
        }

        /// <summary>
        /// Tenant code. When Evdavia.NET is installed in multi-tenant mode, this property identifies the user's tenant/company within the SaaS instance of Evdavia.NET.
        /// </summary>
        public string TenantCode
        {
            get { return GlobalSessionState.TenantCode; }
            set { GlobalSessionState.TenantCode = value; }
        }

        /// <summary>
        /// Cultural code. This code defines the data format that Evdavia.NET will return to the client. This is the defined locale of the client.
        /// </summary>
        public string CultureCode
        {
            get { return GlobalSessionState.CultureCode; }
            set { GlobalSessionState.CultureCode = value; }
        }

        public TenantCollection Tenants
        {
            get
            {
                Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
                // Each read queries the tenants again. Report.LogRequest iterates this collection
                // to turn TenantCode into a numeric tenant ID.
                TenantCollection tenants = ObjectDataInterface.GetTenants(this);
                return tenants;
            }
        }

        public FolderCollection Folders
        {
            get
            {
                Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
                FolderCollection Folders = ObjectFolderDataInterface.GetFolderObjects(this);
                return Folders;
            }
        }

        public ReportCollection Reports
        {
            get
            {
                Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
                // Reports, PublishedReports and PublishedCubeReports differ only in the four flags
                // passed to GetReportObjects. They are all false here, true/false/false/true for
                // published and true/true/false/true for cube.
                ReportCollection Reports = ObjectDataInterface.GetReportObjects(this, false, false, false, false);
                return Reports;
            }
        }

        public ReportCollection PublishedReports
        {
            get
            {
                Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
                ReportCollection Reports = ObjectDataInterface.GetReportObjects(this, true, false, false, true);
                return Reports;
            }
        }

        public ReportCollection PublishedCubeReports
        {
            get
            {
                Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
                ReportCollection Reports = ObjectDataInterface.GetReportObjects(this, true, true, false, true);
                return Reports;
            }
        }

        public IDatabaseConnectionDetails AutoConnection
        {
            get
            {
                if (autoConnection == null)
                {
                    eConnectionTypes dbConnectionType;

                    // Set up the same way as Report.Run, except that CorePath is passed to the
                    // loader even when empty.
                    Integrator evdaviaIntegration = new Integrator();
                    evdaviaIntegration.LoadLicenseIntegrationLibrary(GlobalSessionState.CorePath);
                    evdaviaIntegration.TenantCode = GlobalSessionState.TenantCode;
                    evdaviaIntegration.SystemUser.User = GlobalSessionState.SystemUser;
                    evdaviaIntegration.LanguageCode = GlobalSessionState.CultureCode;

                    if (GlobalSessionState.SessionVariables != null)
                    {
                        foreach (Evdavia.NET.Integration.Interfaces.SessionVariable sv in GlobalSessionState.SessionVariables.Values)
                        {
                            evdaviaIntegration.AddSessionVariable(sv.Name, sv.Value, sv.VisibleAsSystemVariable);
                        }
                    }

                    // Only the connection type is taken from the integrator. Server, Catalog, User
                    // and Password of the cached object stay null unless a caller sets them, and
                    // Report.Run copies them as they are.
                    dbConnectionType = evdaviaIntegration.DatabaseConnectionDetails.ConnectionType;

                    autoConnection = new DatabaseConnection();
                    autoConnection.ConnectionType = dbConnectionType;
                    evdaviaIntegration = null;
                }

                return autoConnection;
            }
        }

        public RequestCollection Requests
        {
            get
            {
                Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
                // A status below 0 lists the requests of every status.
                RequestCollection Requests = RequestObjectDataInterface.GetRequestObjects(this, (eRequestStatus)(-1), (this.User), null);
                return Requests;
            }
        }

        public RequestCollection PendingRequests
        {
            get
            {
                Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
                // Pending, shelled and running lists differ only in the status passed. Each is
                // filtered by the current session user.
                RequestCollection Requests = RequestObjectDataInterface.GetRequestObjects(this, eRequestStatus.eWaiting, (this.User), null);
                return Requests;
            }
        }

        public RequestCollection ShelledRequests
        {
            get
            {
                Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
                RequestCollection Requests = RequestObjectDataInterface.GetRequestObjects(this, eRequestStatus.eShelled, (this.User), null);
                return Requests;
            }
        }

        public RequestCollection UserRequests
        {
            get
            {
                Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
                // Makes the same call as Requests, with status -1 and this.User, so both return
                // the same set.
                RequestCollection Requests = RequestObjectDataInterface.GetRequestObjects(this, (eRequestStatus)(-1), (this.User), null);
                return Requests;
            }
        }

        public void ArchiveRequestsOlderThan(int numberOfDays)
        {
            Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
            // The four maintenance methods cast Application to the concrete Application for
            // CorePath, so the repository must sit under an Application parent. numberOfDays and
            // limit are passed through unchecked.
            RequestObjectDataInterface.ArchiveRequestsOlderThan(this, ((Application)Application).CorePath, numberOfDays);
        }

        public void PurgeArchivedRequestsOlderThan(int numberOfDays)
        {
            Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
            RequestObjectDataInterface.PurgeRequestsArchiveOlderThan(this, ((Application)Application).CorePath, numberOfDays);
        }

        public void ApplyRequestTableLimit(int limit)
        {
            Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
            RequestObjectDataInterface.ApplyRequestTableLimit(this, ((Application)Application).CorePath, limit);
        }

        public void ApplyRequestArchiveTableLimit(int limit)
        {
            Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
            RequestObjectDataInterface.ApplyRequestArchiveTableLimit(this, ((Application)Application).CorePath, limit);
        }

        public RequestCollection RunningRequests()
        {
            Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
            RequestCollection Requests = RequestObjectDataInterface.GetRequestObjects(this, eRequestStatus.eRunning, (this.User), null);
            return Requests;
        }

        public RequestCollection HangingRequestsOrTerminationRequested(int hangingForMoreThanMinutes)
        {
            Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
            // The threshold is local time now minus the given minutes. A value of 30 gives half an
            // hour ago, 0 gives now, and a negative value moves the threshold into the future.
            DateTime dateThreshold = System.DateTime.Now;
            dateThreshold = dateThreshold.AddMinutes(-hangingForMoreThanMinutes);
            return RequestObjectDataInterface.GetHangingRequestsOrTerminationRequestedRequestObjects(this, dateThreshold);
        }

        public void KillHangingShelledRequests()
        {
            Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
            // Needs CorePath like the archive methods, but no age threshold is passed.
            RequestObjectDataInterface.KillHangingShelledRequests(this, ((Application)Application).CorePath);
        }

        public void ChangeRequestStatus(int requestID, eRequestStatus newStatus)
        {
            Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
            // Status changes and terminations are keyed only by request ID, with no user filter
            // passed, unlike the list properties.
            RequestObjectDataInterface.ChangeRequestStatus(this, requestID, newStatus);
        }

        public void TerminateRequest(int requestID, string errorDescription)
        {
            Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
            RequestObjectDataInterface.TerminateRequest(this, requestID, errorDescription);
        }

        #endregion Public Properties

        public int BusyRequestCount()
        {
            Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
            // Takes only the repository, with no user or status argument, unlike the request lists
            // above.
            int count = RequestObjectDataInterface.GetBusyRequestCount(this);
            return count;
        }

        #endregion Implementation of IRepository

    }
}
