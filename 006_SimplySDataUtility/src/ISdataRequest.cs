using System;

using System.Net;
using Sage.Common.Syndication;

namespace Simply.SData.Utility
{
    /// <summary>
    /// Define sData request interface
    /// </summary>
    public interface ISDataRequest
    {
        /// <summary>
        /// Read-only
        /// </summary>
        HttpStatusCode HttpStatusCode { get; }

        /// <summary>
        /// Read-only
        /// </summary>
        bool IsStatusValidForVerb { get; }

        /// <summary>
        /// ReadWrite
        /// </summary>
        string Uri { get; set;}

        /// <summary>
        /// Send the request
        /// </summary>
        /// <returns>Http response code</returns>
        HttpStatusCode Send();

        /// <summary>
        /// Prepare the request
        /// </summary>
        /// <typeparam name="T">Entry type of the feed</typeparam>
        /// <param name="feed">Send feed, could empty if only need get operation</param>
        /// <returns>Http response code</returns>
        HttpStatusCode RequestFeed<T>(Feed<T> feed) where T : FeedEntry, new();

        /// <summary>
        /// Prepare the request
        /// </summary>
        /// <typeparam name="T">Entry type of the feed</typeparam>
        /// <param name="feedEntry">Send feedEntry, could empty if only need get operation</param>
        /// <returns>Http response code</returns>
        HttpStatusCode RequestFeedEntry<T>(T feedEntry) where T : FeedEntry;
        
        /// <summary>
        /// Prepare the request
        /// </summary>
        /// <typeparam name="T">Entry type of the feed</typeparam>
        /// <param name="feed">Send feed, could empty if only need get operation</param>
        /// <param name="location">Return by server</param>
        /// <returns>Http response code</returns>
        HttpStatusCode RequestFirstPageFeed<T>(Feed<T> feed, out string location) where T : FeedEntry, new();
    }
}
