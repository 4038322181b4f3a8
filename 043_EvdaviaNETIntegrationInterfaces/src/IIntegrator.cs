/*
 * Groups the licensing, repository, white-labelling, feature and event interfaces; ISDKIntegrator
 * exposes it as Specifics.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    #region using
    using System.Collections.Generic;
    using Evdavia.NET.Types; 
    #endregion

    public interface IIntegrator
    {
        ILicensor Licensing { get; }
        IRepository Repository {get;}
        IWhiteLabelling WhiteLabelling { get; }
        IFeatureSupport FeautrueSupport { get; }
        IEvdaviaEvents AppEvents { get; }
        Dictionary<string, ISessionVariable> SessionVariables { get; set; }
        /// <summary>
        /// CultureCode is write-only, so callers can set it but never read it back.
        /// </summary>
        string CultureCode { set; }
        eConnectionTypes DatabaseSystemType { get; }
    }
}
