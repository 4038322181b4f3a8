namespace Evdavia.NET.Integration.Base
{
    #region using
    using System.Collections.Generic;
    using Evdavia.NET.Types;
    using Evdavia.NET.Integration.Interfaces;
    #endregion

    /// <summary>
    /// The base of a partner's integration class (the class that LOAD.INI names): it holds the
    /// session variables the SDK hands over and the culture; the partner supplies the rest.
    /// </summary>
    public abstract class Base : IIntegrator
    {
        private Dictionary<string, ISessionVariable> _SessionVariables;
        private string _CultureCode;

        public Dictionary<string, ISessionVariable> SessionVariables
        {
            get { return _SessionVariables; }
            set { _SessionVariables = value; }
        }

        public virtual string CultureCode
        {
            set { _CultureCode = value; }
        }

        public abstract ILicensor Licensing { get; }
        public abstract IRepository Repository { get; }
        public abstract IWhiteLabelling WhiteLabelling { get; }
        public abstract IFeatureSupport FeautrueSupport { get; }
        public abstract IEvdaviaEvents AppEvents { get; }
        public abstract eConnectionTypes DatabaseSystemType { get; }
    }
}
