using System;
using Sage.Common.Syndication;
using Sage.Integration.Messaging.Model;

namespace Simply.SData.Utility
{
    /// <summary>
    /// Define session support sData request encapsulate
    /// </summary>
    public interface ISDataSession
    {
        /// <summary>
        /// Read-Only
        /// </summary>
        string Uri { get; }
        /// <summary>
        /// ReadWrite
        /// </summary>
        string UriQuery { get; set; }

        /// <summary>
        /// Create sdata request from session
        /// </summary>
        /// <param name="uri">request uri</param>
        /// <param name="postFeed">IFeed, could be "empty" if only need get</param>
        /// <param name="verb">Http verb, could ref to RequestVerb</param>
        /// <returns>ISDataRequest</returns>
        ISDataRequest CreateSDataRequest(string uri, IFeed postFeed, RequestVerb verb);

        /// <summary>
        /// Create sdata request from session
        /// </summary>
        /// <param name="uri">request uri</param>
        /// <param name="postFeedEntry">FeedEntry, could be "empty" if only need get</param>
        /// <param name="verb">Http verb, could ref to RequestVerb</param>
        /// <returns>ISDataRequest</returns>
        ISDataRequest CreateSDataRequest(string uri, FeedEntry postFeedEntry, RequestVerb verb);
    }
}
