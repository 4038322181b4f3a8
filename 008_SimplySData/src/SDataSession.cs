/*
 * Forms the base of an SData session: Uri joins BaseUri with the settable UriQuery, and RunName is
 * a new GUID string for each session. The request factories return null and IsLoginValid returns
 * true, so subclasses override them to talk to a real server.
 */
using System;
using Simply.Domain.Security;
using Simply.SData.Utility;
using Sage.Integration.Messaging.Model;
using Sage.Common.Syndication;
using LorriTo.Integration.SData.Feeds;

namespace Simply.SData
{
    public abstract class SDataSession : ISDataSession
    {
        private string m_queryUri;
        private IContractResourceManager m_resourceManager;
        private string m_runName;

        public SDataSession()
        {
            m_runName = Guid.NewGuid().ToString();
        }

        public string Uri
        {
            // A null UriQuery adds nothing, so before any query is set Uri equals BaseUri.
            get { return BaseUri + UriQuery; }
        }

        public virtual string BaseUri
        {
            get { return "http://localhost/sdata/app/contract/-"; }
        }

        public virtual string UriQuery
        {
            get { return m_queryUri; }
            set { m_queryUri = value; }
        }

        public string RunName
        {
            get { return m_runName; }
        }

        public IContractResourceManager ResourceManager
        {
            get { return m_resourceManager; }
            set { m_resourceManager = value; }
        }

        public bool InitializeCredentials()
        {
            // Forwards directly to IsLoginValid, so subclass overrides decide the result.
            if (IsLoginValid())
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// A default implementation of the SDataSession. 
        /// The default implementation returns null.
        /// </summary>
        public virtual ISDataRequest CreateSDataRequest(string uri, IFeed postFeed, RequestVerb verb)
        {
            return null;
        }

        /// <summary>
        /// A default implementation of the SDataSession. 
        /// The default implementation returns null.
        /// </summary>
        public virtual ISDataRequest CreateSDataRequest(string uri, FeedEntry postFeedEntry, RequestVerb verb)
        {
            return null;
        }

        public virtual bool IsLoginValid()
        {
            return true;
        }
    }
} //namespace
