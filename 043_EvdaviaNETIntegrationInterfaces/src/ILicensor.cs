/*
 * Read-only licence state, reached through IIntegrator.Licensing. Seat counts are long for Report
 * Manager, Viewer and Generator, other tools get bool flags, and integration key, partner and
 * registered company are strings.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    public interface ILicensor
    {
        long ReportManagerLicenses { get; }
        bool AdministratorToolLicensed { get; }
        bool OLAPManagerLicensed { get; }
        bool ETLManagerLicensed { get; }
        long ViewerLicenses { get; }
        bool RequestServerLicensed { get; }
        string IntegrationKey { get; }
        string IntegrationPartner { get; }
        bool UsesEvdaviaLicensing { get; }
        string RegisteredCompanyName { get; }
        long TrialMechanismDays { get; }
        long GeneratorLicenses { get; }
        bool GeneratorLicensedForWorkstation { get;}
    }
}
