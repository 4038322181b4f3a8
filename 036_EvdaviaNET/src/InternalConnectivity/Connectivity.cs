namespace Evdavia.NET.InternalConnectivity
{
    using global::System;
    using global::FENVELIN;
    using global::Evdavia.NET.Interfaces;

    using global::Evdavia.NET.Integration.SDK;
    using global::Evdavia.NET.Integration.Interfaces;
    using global::System.Collections.Generic;

    /// <summary>
    /// Library provides programmable access to Repository Location
    /// </summary>
    internal static class Connectivity
    {
        private static string _ConnectionString = "";
        private static string _SVDConnectionString = "";

        /// <summary>
        /// returns the connection string to the referenced repository
        /// </summary>
        internal static string ConnectionString(string Repository)
        {
            if (GlobalSessionState.RebuildConnectionStringRequired || string.IsNullOrEmpty(_ConnectionString))
            {
                _ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Repository;

                if (_ConnectionString.Substring(_ConnectionString.Length - 1, 1) != ";")
                {
                    _ConnectionString += ";";
                }
                _ConnectionString += "Jet OLEDB:Database Password=@@SVD_PASSWORD@@;";

                _ConnectionString = _ConnectionString.Replace("@@SVD_PASSWORD@@", "<svd-database-password>");
                // Where no Jet engine is to be had, the repository file names the database that holds it.
                _ConnectionString = AppPath.RepositoryConnectionString(Repository, _ConnectionString);
                GlobalSessionState.RebuildConnectionStringRequired = false;
            }
            return _ConnectionString;
        }

        /// <summary>
        /// returns the connection string to the SVD repository
        /// </summary>
        internal static string SVDConnectionString(IEvdaviaObject caller)
        {
            // A new Application asks for the string to be made again, as ConnectionString does.
            if (string.IsNullOrEmpty(_ConnectionString) || GlobalSessionState.RebuildConnectionStringRequired)
            {
                _ConnectionString = ConnectionString(RepositoryLocation.GetLocation(caller));
            }

            return _ConnectionString;
        }

        /// <summary>
        /// returns a long value from the repository, given the input sql string
        /// </summary>
        internal static Int64 GetLongScalarValue(string SQL, IEvdaviaObject caller)
        {
            object objResult = null;
            CData Data = new CData(ConnectionString(SVDConnectionString(caller)));
            objResult = Data.ExecuteScalar(SQL);

            if (objResult != null)
                return Convert.ToInt64(objResult);

            return 0;
        }

        /// <summary>
        /// Ensures that the metadata is initialised in order to return values gathered from the Integration SDK
        /// </summary>
        public static void EnsureMetaDataExists(Dictionary<string, ISessionVariable> SeshVars)
        {
            Integrator integrator = new Integrator();

            if (GlobalSessionState.CorePath.Length == 0)
            {
                integrator.LoadLicenseIntegrationLibrary();
            }
            else
            {
                integrator.LoadLicenseIntegrationLibrary(GlobalSessionState.CorePath);
            }

            if (SeshVars != null)
            {
                foreach (SessionVariable item in SeshVars.Values)
                {
                    integrator.AddSessionVariable(item.Name, item.Value, item.VisibleAsSystemVariable);
                }
            }

            integrator.TenantCode = GlobalSessionState.TenantCode;
            integrator.SystemUser.User = GlobalSessionState.SystemUser;

            integrator.Launcher.EnsureMetaDataExists();
            integrator = null;
            return;
        }

    }
}
