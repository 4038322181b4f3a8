/*
 * Holds a single settable user string, reached through ISDKIntegrator.SystemUser.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    public interface ISystemUser
    {
        string User { get; set; }
    }
}
