/*
 * One module's name, licence state and Launch method; ISDKIntegrator.Modules holds one instance,
 * not a collection.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    #region using
    #endregion

    public interface IModule
    {
        string Name { get; }
        bool Licensable { get; }
        bool IsLicensed { get; }
        bool InDemoPeriod { get; }
        long LicenseCount { get; }
        long LimitedFunctionailityMode { get; }
        void Launch();
    }
}
