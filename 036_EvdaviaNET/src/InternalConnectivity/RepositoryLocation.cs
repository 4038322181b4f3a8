/*
 * Finds where the repository file lives and holds the settings for the whole process that drive
 * that lookup. GetLocation builds a fresh Integrator, loads the license integration library from
 * the default location or from CorePath, passes in every session variable, and returns the
 * repository path with the file name added. GlobalSessionState keeps these values in static
 * fields, so every caller in the process sees the same ones. Its rebuild flag is read and cleared
 * by Connectivity.ConnectionString, and PurgeState sets it again.
 */
namespace Evdavia.NET.InternalConnectivity
{
    using global::Evdavia.NET.Integration.SDK;
    using global::Evdavia.NET.Integration.Interfaces;

    using global::Evdavia.NET.Interfaces;

    /// <summary>
    /// Retrieves the SVD repository locaiton
    /// </summary>
    internal static class RepositoryLocation
    {
        /// <summary>
        /// Example: if Specifics.Repository.Path is "C:\Repo", the result is "C:\Repo\evdavia.svd";
        /// a new Integrator per call means the path follows the current GlobalSessionState.
        /// </summary>
        public static string GetLocation(IEvdaviaObject caller)
        {
            Integrator integrator = new Integrator();

            // The library has to be loaded before session variables are added and Specifics is
            // read; an empty CorePath selects the overload that takes no path.
            if (GlobalSessionState.CorePath.Length == 0)
            {
                integrator.LoadLicenseIntegrationLibrary();
            }
            else
            {
                integrator.LoadLicenseIntegrationLibrary(GlobalSessionState.CorePath);
            }

            // SessionVariables is null until it is assigned and again after PurgeState, so in
            // those cases no variables are passed on.
            if (GlobalSessionState.SessionVariables != null)
            {
                // Each value is cast to SessionVariable, so an ISessionVariable of any other type
                // throws InvalidCastException here.
                foreach (SessionVariable item in GlobalSessionState.SessionVariables.Values)
                {
                    integrator.AddSessionVariable(item.Name, item.Value, item.VisibleAsSystemVariable);
                }
            }
            string sCustomRepo = integrator.Specifics.Repository.Path;
            sCustomRepo += "\\evdavia.svd"; 

            return  sCustomRepo;
        }
    }
}

namespace Evdavia.NET
{
    using global::Evdavia.NET.Integration.Interfaces;

    internal static class GlobalSessionState
    {
        private static string _CorePath="";
        private static string _CultureCode = "";
        private static string _TenantCode = "";
        private static string _SystemUser = "";
        private static string _SystemUserPassword = "";

        /// <summary>
        /// Starts true so that the first connection string request builds the string instead of
        /// returning the empty cached one.
        /// </summary>
        private static bool _RebuildConnectionStringRequired = true;

        public static string CorePath
        {
            get { return _CorePath; }
            set { _CorePath = value; }
        }
        
        public static string CultureCode
        {
            get { return _CultureCode; }
            set { _CultureCode = value; }
        }
        
        public static string TenantCode
        {
            get { return _TenantCode; }
            set { _TenantCode = value; }
        }

        public static string SystemUser
        {
            get { return _SystemUser; }
            set { _SystemUser = value; }
        }

        public static string SystemUserPassword
        {
            get { return _SystemUserPassword; }
            set { _SystemUserPassword = value; }
        }

        private static System.Collections.Generic.Dictionary<string, ISessionVariable> _SessionVariables;
        public static System.Collections.Generic.Dictionary<string, ISessionVariable> SessionVariables
        {
            get { return _SessionVariables; }
            set { _SessionVariables = value; }
        }


        public static bool RebuildConnectionStringRequired
        {
            get { return _RebuildConnectionStringRequired; }
            set { _RebuildConnectionStringRequired = value; }
        }

        /// <summary>
        /// Returns every setting to its starting value and sets the rebuild flag, so the next
        /// ConnectionString call builds the string again from the new state.
        /// </summary>
        public static void PurgeState()
        {
            _SessionVariables = null;
            _CorePath = "";
            _CultureCode = "";
            _TenantCode = "";
            _SystemUser = "";
            _SystemUserPassword = "";
            _RebuildConnectionStringRequired = true;
        }

        
    }
}
