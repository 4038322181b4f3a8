using System;
using System.Collections;
using System.Collections.Generic;
using Sage.Common.Syndication;
using Sage.Integration.Messaging.Model;

namespace Simply.SData.Utility
{
    /// <summary>
    /// This class handles pagingin feed.
    /// </summary>
    /// <typeparam name="T">Entry type</typeparam>
    public class FeedAutoPager<T> : IFeedAutoPager where T : FeedEntry, new()
    {
        #region fields
        private int m_totalCount;
        private ISDataSession m_session;
        private Feed<T> m_feed;
        private string m_location;
        #endregion

        #region constructor

        /// <summary>
        /// This constructor will initialize only Digest info of the contained feed
        /// </summary>
        /// <param name="session">isdata session</param>
        /// <param name="uri">Request Uri</param>
        public FeedAutoPager(ISDataSession session, string uri)
        {
            m_session = session;
            m_feed = new Feed<T>();
            m_session.CreateSDataRequest(uri, m_feed, RequestVerb.GET).RequestFeed<T>(m_feed);
            if (m_feed.TotalResults != null)
            {
                m_totalCount = (int) m_feed.TotalResults.Value;
            }
        }

        /// <summary>
        /// This constructor supports POST operation, and will initialize the feed using returned one.
        /// </summary>
        /// <param name="session">isdata session</param>
        /// <param name="uri">Request Uri</param>
        /// <param name="verb">Http verb, should be POST</param>
        /// <param name="postFeedEntry">post data</param>
        public FeedAutoPager(ISDataSession session, string uri, RequestVerb verb, FeedEntry postFeedEntry)
        {
            m_session = session;
            m_feed = new Feed<T>();
            ISDataRequest request = m_session.CreateSDataRequest(uri, postFeedEntry, verb);
            request.RequestFirstPageFeed<T>(m_feed,out m_location);
            if (m_feed.TotalResults != null)
            {
                m_totalCount = (int)m_feed.TotalResults.Value;
            }
        }

        #endregion

        #region properties

        /// <summary>
        /// Read only
        /// Return the total count of the entries
        /// </summary>
        public int TotalCount
        {
            get
            {
                return m_totalCount;
            }
        }

        /// <summary>
        /// Read only
        /// Return location string
        /// </summary>
        public string Location
        {
            get
            {
                return m_location;
            }
        }

        /// <summary>
        /// Read only
        /// Return the digest, used for concurrency control
        /// </summary>
        public Digest Digest
        {
            get
            {
                return m_feed.Digest;
            }
        }

        #endregion

        #region IEnumerable interface implementations

        /// <summary>
        /// Implement IEnumerable to support foreach operation
        /// </summary>
        /// <returns>IEnumerator</returns>
        public IEnumerator GetEnumerator()
        {
            for (int i = 0; i < m_totalCount; i++)
            {
                if ( i >= (m_feed.StartIndex - 1 + m_feed.ItemsPerPage))
                {
                    string nextPageUri = m_feed.Links.Find(LinkType.Next).Uri;
                    if (nextPageUri == null)
                    {
                        yield return null;
                        continue;
                    }
                    m_session.CreateSDataRequest(nextPageUri, m_feed, RequestVerb.GET).RequestFeed<T>(m_feed);
                }

                IFeed tmpFeed = m_feed;
                if (tmpFeed.Entries == null) { yield return null; continue; }
                int entryIndex = i + 1 - (int) m_feed.StartIndex.Value;
                if (entryIndex >= tmpFeed.Entries.Count ) { yield return null; continue; }
                if (entryIndex < 0) { yield return null; continue; }
                yield return tmpFeed.Entries[entryIndex];
            }
            yield break;
        }
        #endregion
    }
}
