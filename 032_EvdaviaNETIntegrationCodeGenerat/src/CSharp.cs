/*
 * Builds snippets of source text from code templates stored in the project's resources. Each
 * static method loads one template and swaps its @NAME@ placeholders for the caller's arguments
 * with plain string replacement, then returns the result. Values go in verbatim, with no quoting
 * or escaping. Nothing links the methods or enforces a call order: each call is independent, and
 * callers join the returned snippets themselves.
 */
using System;

namespace Evdavia.NET.Integration.Code.Generator
{
    /// <summary>
    /// Values are set explicitly from 1 to 7, and SDKLaunchModule maps each one to its own function
    /// name.
    /// </summary>
    public enum eEvdaviaModules
    {
        eReporManager         = 1,
        eAdminTool            = 2,
        eOLAPManager          = 3,
        eSecurityManager      = 4,
        eLicenseManager       = 5,
        eReportViewer         = 6,
        eReportOnlineCommunity= 7
    }

    /// <summary>
    /// The class is abstract and all its members are static, so it is never instantiated and only
    /// groups the generator methods.
    /// </summary>
    public abstract class CSharp
    {
        public static string SDKInstantiate()
        {
            return Evdavia.NET.Integration.Code.Generator.Properties.Resources.SDKInstantiate;
        }

        public static string SDKLanguage(string LocaleCode)
        {
            return Evdavia.NET.Integration.Code.Generator.Properties.Resources.SDKLanguage.Replace("@LANGUAGE@", LocaleCode);
        }

        public static string SDKSetConn(string Server, string Catalog, string User, string Password)
        {
            string szCode = Evdavia.NET.Integration.Code.Generator.Properties.Resources.SDKSetConn;

            szCode = szCode.Replace("@SERVER@",         Server);
            szCode = szCode.Replace("@CATALOG@",        Catalog);
            szCode = szCode.Replace("@USER@",           User);
            szCode = szCode.Replace("@PASSWORD@",       Password);
            
            return szCode;
        }

        /// <summary>
        /// Both values are pasted into the template unchanged, so any condition syntax must already
        /// be valid for the generated code.
        /// </summary>
        public static string SDKRowSecurity(string MaskField, string MaskCondition)
        {
            string szCode = Evdavia.NET.Integration.Code.Generator.Properties.Resources.SDKRowSecurity;

            szCode = szCode.Replace("@MASKFIELD@",      MaskField);
            szCode = szCode.Replace("@MASKCONDITION@",  MaskCondition);

            return szCode;
        }

        public static string SDKLaunchModule(Generator.eEvdaviaModules Module)
        {
            // This stays empty for an integer cast to the enum that matches none of the seven
            // cases, so @LAUNCH@ is then replaced with nothing.
            string szDelphiFunction = "";
            string szCode           = "";

            switch (Module)
            {
                case Generator.eEvdaviaModules.eReporManager:          szDelphiFunction = "LaunchReportManager"; break;
                case Generator.eEvdaviaModules.eAdminTool:             szDelphiFunction = "LaunchAdministratorTool"; break;
                case Generator.eEvdaviaModules.eOLAPManager:           szDelphiFunction = "LaunchOLAPManager"; break;
                case Generator.eEvdaviaModules.eSecurityManager:       szDelphiFunction = "LaunchSecurityManager"; break;
                case Generator.eEvdaviaModules.eLicenseManager:        szDelphiFunction = "LaunchLicenseManager"; break;
                case Generator.eEvdaviaModules.eReportViewer:          szDelphiFunction = "LaunchViewer"; break;
                case Generator.eEvdaviaModules.eReportOnlineCommunity: szDelphiFunction = "LaunchCommunity"; break;
            }

            
            szCode = Evdavia.NET.Integration.Code.Generator.Properties.Resources.SDKLaunchModule;
            szCode = szCode.Replace("@LAUNCH@", szDelphiFunction);

            return szCode;

        }

        public static string SDKRunReport(Int64 ReportID)
        {
            // For example, a ReportID of 42 turns every "@REPORTID@" in the template into "42".
            return Evdavia.NET.Integration.Code.Generator.Properties.Resources.SDKRunReport.Replace("@REPORTID@", Convert.ToString(ReportID));
        }

        public static string SDKRelease()
        {
            return Evdavia.NET.Integration.Code.Generator.Properties.Resources.SDKRelease;
        }

        public static string SDKSetTenant(string TenantCode)
        {
            return Evdavia.NET.Integration.Code.Generator.Properties.Resources.SDKSetTenant.Replace("@TENANTCODE@", TenantCode);
        }

        public static string SDKSetSystemUser(string SystemUser)
        {
            return Evdavia.NET.Integration.Code.Generator.Properties.Resources.SDKSetSystemUser.Replace("@SYSTEMUSER@", SystemUser);
        }
    }
}
