/*
 * Starts the suite's tools, reports and report requests, with each launch returning an int.
 * Reports and requests are chosen by a long id, and each has an unattended variant.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    public interface ILauncher
    {
        int LaunchReportManager();
        int LaunchAdministratorTool();
        int LaunchOLAPManager();
        int LaunchCommunity();
        int LaunchETLManager();
        int LaunchViewer();
        int LaunchLicenseManager();
        int LaunchDataDictionary();
        int LaunchSecurityManager();
        /// <summary>
        /// Overload that adds a BypassSecurityAdmiPassword flag to the parameterless launch above.
        /// </summary>
        int LaunchSecurityManager(bool BypassSecurityAdmiPassword);
        int LaunchTenantViewer();

        int LaunchReport(long ReportID);
        int LaunchReportUnattended(long ReportID);
        int LaunchReportRequest(long RequestID);
        int LaunchReportRequestUnattended(long RequestID);

        /// <summary>
        /// AddRowMask, EnsureMetaDataExists and ResetTrial return nothing, unlike the launch
        /// methods.
        /// </summary>
        void AddRowMask(string FieldName, string Condition);
        void EnsureMetaDataExists();
        void ResetTrial();

        string GetCommandEncrypted_LaunchReportRequestUnattended(long RequestID);
    }
}
