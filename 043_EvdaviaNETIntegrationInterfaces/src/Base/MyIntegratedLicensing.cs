namespace Evdavia.NET.Integration.Base
{
    #region using
    using Evdavia.NET.Integration.Interfaces;
    #endregion

    /// <summary>
    /// Licensing that the partner's own product integrates: nothing is licensed, no trial runs and
    /// the engine's own licensing is not used until the partner says otherwise.
    /// </summary>
    public class MyIntegratedLicensing : ILicensor
    {
        public virtual long ReportManagerLicenses { get { return 0; } }
        public virtual bool AdministratorToolLicensed { get { return false; } }
        public virtual bool OLAPManagerLicensed { get { return false; } }
        public virtual bool ETLManagerLicensed { get { return false; } }
        public virtual long ViewerLicenses { get { return 0; } }
        public virtual bool RequestServerLicensed { get { return false; } }
        public virtual string IntegrationKey { get { return string.Empty; } }
        public virtual string IntegrationPartner { get { return string.Empty; } }
        public virtual bool UsesEvdaviaLicensing { get { return false; } }
        public virtual string RegisteredCompanyName { get { return string.Empty; } }
        public virtual long TrialMechanismDays { get { return 0; } }
        public virtual long GeneratorLicenses { get { return 0; } }
        public virtual bool GeneratorLicensedForWorkstation { get { return false; } }
    }
}
