/*
 * Single settable flag, ShellDebugMode, reached through ISDKIntegrator.DebugSettings.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    public interface IDebugSettings
    {
        bool ShellDebugMode { get; set; }
    }
}
