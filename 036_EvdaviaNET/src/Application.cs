using System;
using System.Collections.Generic;
using Evdavia.NET.Integration.Interfaces;
using Evdavia.NET.InternalConnectivity;
using Evdavia.NET.Interfaces;

namespace Evdavia.NET
{
    /// <summary>
    /// A container for repositories. An instance of this object must exist for report operations to be fulfiled. This is the highest level Evdavia.NET object, the root object through which other Evdavia.NET object are accessed.
    /// </summary>
    [Serializable()]
    public class Application : EvdaviaObject, IApplication
    {
        public Application()
        {
            GlobalSessionState.PurgeState();
        }

        #region Overrides

        ~Application()
        {
        }

        #endregion Overrides

        #region Implementation of IEvdaviaApplication

        /// <summary>
        /// Gets the collection of repositories contained in this application object. This usually only contains one object. The reference of the first object is always 0.
        /// </summary>
        public RepositoryCollection Repositories
        {
            get
            {
                try
                {
                    Connectivity.EnsureMetaDataExists(GlobalSessionState.SessionVariables);
                    Repository repo = new Repository();
                    RepositoryCollection colls = new RepositoryCollection();

                    repo.Parent = this;
                    colls.Add(repo);

                    return colls;
                }
                catch (Exception ex)
                {
                    throw ex;
                }
            }
        }

        public void AddSessionVariable(string Name, string Value)
        {
            if (GlobalSessionState.SessionVariables == null)
            {
                GlobalSessionState.SessionVariables = new Dictionary<string, ISessionVariable>();
            }

            Evdavia.NET.Integration.Interfaces.SessionVariable NewVariable = new Evdavia.NET.Integration.Interfaces.SessionVariable(Name, Value);

            if (GlobalSessionState.SessionVariables.ContainsKey(Name))
            {
                GlobalSessionState.SessionVariables.Remove(Name);
                GlobalSessionState.SessionVariables.Add(Name, NewVariable);
            }
            else
            {
                GlobalSessionState.SessionVariables.Add(Name, NewVariable);
            }
        }

        public Dictionary<string, ISessionVariable> SessionVariables
        {
            get { return GlobalSessionState.SessionVariables; }
            set { GlobalSessionState.SessionVariables = value; }
        }

        public string CorePath
        {
            get { return GlobalSessionState.CorePath; }
            set { GlobalSessionState.CorePath = value; }
        }

        #endregion Implementation of IEvdaviaApplication


    }
}
