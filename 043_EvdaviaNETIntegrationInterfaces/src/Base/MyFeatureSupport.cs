namespace Evdavia.NET.Integration.Base
{
    #region using
    using Evdavia.NET.Integration.Interfaces;
    #endregion

    /// <summary>
    /// The features of the engine, all offered unless the partner turns one off. A feature is no
    /// licence: the licensed modules are still checked against ILicensor.
    /// </summary>
    public class MyFeatureSupport : IFeatureSupport
    {
        public virtual bool Tenanting { get { return true; } }
        public virtual bool ETL { get { return true; } }
        public virtual bool OLAP { get { return true; } }
        public virtual bool DirectQuery { get { return true; } }
        public virtual bool RequestServer { get { return true; } }
        public virtual bool SchedulerTool { get { return true; } }
        public virtual bool ExcelGenerator { get { return true; } }
        public virtual bool Community { get { return true; } }
        public virtual string CommunityPagesURL { get { return string.Empty; } }
        public virtual string CommunityServer { get { return string.Empty; } }
        public virtual bool ReportProtection { get { return true; } }
        public virtual bool SecurityManager { get { return true; } }
        public virtual bool ConnectionCaching { get { return true; } }
        public virtual bool ReportViewer { get { return true; } }
        public virtual bool DeskTopViewer { get { return true; } }
    }
}
