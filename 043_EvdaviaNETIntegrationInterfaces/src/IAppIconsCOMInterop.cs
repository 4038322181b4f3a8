/*
 * Read-only icon getters typed as object; IWhiteLabelling exposes the same eight icons, plus one
 * more, as Image values.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    public interface IAppIconsCOMInterop
    {
        object AppIcon { get; }
        object ReportManagerIcon { get; }
        object AdminToolIcon { get; }
        object OLAPIcon { get; }
        object ViewerIcon { get; }
        object ETLManagerIcon { get; }
        object LicenseManagerIcon { get; }
        object SecurityManagerIcon { get; }
    }
}
