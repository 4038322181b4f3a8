using System;
using System.Net;

using Sage.Common.Syndication;
using Sage.Integration.Client;
using Sage.Integration.Messaging.Model;

namespace Simply.SData.Utility
{
    /// <summary>
    /// This class wraps sdata request and provide proxy interface to upper layer
    /// </summary>
    public class SDataRequestProxy : ISDataRequest
    {
        private const int TIMEOUT = 60000;

        private SDataRequest m_request;

        #region constructors

        /// <summary>
        /// Default constructor, used for Feed version SDataRequest
        /// </summary>
        public SDataRequestProxy()
        {
            m_request = new SDataRequest();
            m_request.Timeout = TIMEOUT;
        }

        /// <summary>
        /// Parameter constructor
        /// </summary>
        /// <param name="uri">Request Uri</param>
        public SDataRequestProxy(Uri uri)
        {
            m_request = new SDataRequest(uri);
            m_request.Timeout = TIMEOUT;
        }

        /// <summary>
        /// Parameter constructor
        /// </summary>
        /// <param name="uri">Request Uri</param>
        /// <param name="operation">Http opertion</param>
        public SDataRequestProxy(Uri uri, RequestOperation operation)
        {
            m_request = new SDataRequest(uri, operation);
            m_request.Timeout = TIMEOUT;
        }
        
        /// <summary>
        /// Parameter constructor
        /// </summary>
        /// <param name="uri">Request Uri</param>
        /// <param name="feedEntry">Feed entry.</param>
        /// <param name="verb">Http verb, could be helper referred</param>
        public SDataRequestProxy(Uri uri, FeedEntry feedEntry, RequestVerb verb)
        {
            m_request = new SDataRequest(uri, feedEntry, verb);
            m_request.Timeout = TIMEOUT;
        }
        
        /// <summary>
        /// Parameter constructor
        /// </summary>
        /// <param name="uri">Request Uri</param>
        /// <param name="feed">Feed</param>
        /// <param name="verb">Http verb, could be helper referred</param>
        public SDataRequestProxy(Uri uri, IFeed feed, RequestVerb verb)
        {
            m_request = new SDataRequest(uri, feed, verb);
            m_request.Timeout = TIMEOUT;
        }
        #endregion

        #region ISDataRequest Members

        /// <summary>
        /// Read/Write
        /// Request Uri
        /// </summary>
        public string Uri
        {
            get
            {
                return m_request.Uri.AbsoluteUri;
            }
            set
            {
            }
        }

        /// <summary>
        /// Read-only
        /// Http return code
        /// </summary>
        public HttpStatusCode HttpStatusCode
        {
            get
            {
                return m_request.HttpStatusCode;
            }
        }

        /// <summary>
        /// Read-only
        /// Check if the response is valid for the last action (verb) performed.
        /// </summary>
        public bool IsStatusValidForVerb
        {
            get
            {
                return m_request.IsStatusValidForVerb;
            }
        }

        /// <summary>
        /// Initiate a request to the given resource endpoint, using the request's
        /// current Uri which may include query options.
        /// </summary>
        /// <returns>Http Return code</returns>
        public HttpStatusCode Send()
        {
            return m_request.Send();
        }
        
        /// <summary>
        /// Prepares a Feed request using the given endpoint URI, sending the
        /// feed to the server. SData will return a Feed back.  
        /// </summary>
        /// <typeparam name="T">Entry type</typeparam>
        /// <param name="feed">Request feeed. Could be "empty" if only need get operation</param>
        public HttpStatusCode RequestFeed<T>(Feed<T> feed) where T : FeedEntry, new()
        {
            return m_request.RequestFeed<T>(feed);
        }

        /// <summary>
        /// Prepares a FeedEntry request using the given endpoint URI, sending the
        /// feedEntry along with it if applicable to the server. SData will return a FeedEntry back.  
        /// </summary>
        /// <typeparam name="T">Entry type</typeparam>
        /// <param name="feedEntry">Request feedentry.</param>
        public HttpStatusCode RequestFeedEntry<T>(T feedEntry) where T : FeedEntry
        {
            return m_request.RequestFeedEntry<T>(feedEntry);
        }

        /// <summary>
        /// Prepares a Feed request using the given endpoint URI, sending the
        /// feed to the server. SData will return a Feed back.  
        /// </summary>
        /// <typeparam name="T">Entry type</typeparam>
        /// <param name="feed">Request feeed. Could be "empty" if only need get operation</param>
        /// <param name="location">Returned Location string</param>
        public HttpStatusCode RequestFirstPageFeed<T>(Feed<T> feed, out string location) where T : FeedEntry, new()
        {
            return m_request.RequestFirstPageFeed<T>(feed, out location);
        }
        #endregion

        #region public helper function

        /// <summary>
        /// Set to the same username & password as session.
        /// </summary>
        /// <param name="name">Login name</param>
        /// <param name="pwd">Password</param>
        public void SetFromSession(string name, string pwd)
        {
            m_request.Username = name;
            m_request.Password = pwd;
        }
        #endregion
    }
}
