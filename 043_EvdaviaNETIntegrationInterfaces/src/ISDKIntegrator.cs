/*
 * Holds the tenant, repository and language codes and the connection and user details. Hands out
 * the launcher, partner specifics, event control, debug settings and splash screen. Session
 * variables are read from a dictionary and added with AddSessionVariable.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    using System.Collections.Generic;

    /// <summary>
    /// Provides functionality for integrating with the reporting suite
    /// </summary>
    public interface ISDKIntegrator
    {
        string TenantCode { get; set; }
        string RepositoryCode { get; set; }
        string LanguageCode { get; set; }
        ILauncher Launcher { get; }

        void LoadLicenseIntegrationLibrary();
        /// <summary>
        /// Overload that names the assembly and the integration class to load, where the
        /// parameterless form names neither.
        /// </summary>
        void LoadLicenseIntegrationLibrary(string AssemblyName, string IntegrationClassName);
        IModule Modules { get;set;}
        IIntegrator Specifics { get; }

        void Validate();
        void Validate2();

        IDatabaseConnection DatabaseConnectionDetails { get; set; }
        ISystemUser SystemUser { get; set; }

        long TrialDaysRemaining();

        /// <summary>
        /// Get-only here, while IIntegrator.SessionVariables also has a setter; entries are
        /// ISessionVariable values keyed by string.
        /// </summary>
        Dictionary<string, ISessionVariable> SessionVariables { get; }

        string MachineKey { get; }
        void AddSessionVariable(string Name, string Value, bool IncludeInSystemVariables);

        IEventControl EventControl { get; }
        IDebugSettings DebugSettings { get; }
        ISplashScreen SplashScreen { get; }
    }
}
