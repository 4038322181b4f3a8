/*
 * Read-only feature switches, reached through IIntegrator.FeautrueSupport. Every member is a bool
 * except CommunityPagesURL and CommunityServer, which are strings. No member can be set, so
 * availability is fixed by the implementer.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    public interface IFeatureSupport
    {
        bool Tenanting { get; }
        bool ETL { get; }
        bool OLAP { get; }
        bool DirectQuery { get; }
        bool RequestServer { get; }
        bool SchedulerTool { get; }
        bool ExcelGenerator { get; }
        bool Community { get; }
        string CommunityPagesURL { get; }
        string CommunityServer { get; }
        bool ReportProtection { get; }
        bool SecurityManager { get; }
        bool ConnectionCaching { get; }
        bool ReportViewer { get; }
        bool DeskTopViewer { get; }
    }
}
