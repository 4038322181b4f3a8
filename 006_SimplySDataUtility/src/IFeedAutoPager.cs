using System.Collections;
using System.Collections.Generic;
using Sage.Common.Syndication;

namespace Simply.SData.Utility
{
    /// <summary>
    /// Interface used for accessing pagroup of a feed
    /// </summary>
    public interface IFeedAutoPager : IEnumerable
    {

        /// <summary>
        /// Read-only
        /// Return total count of entries
        /// </summary>
        int TotalCount { get; }

        /// <summary>
        /// Read-only
        /// Return location string, returned by server
        /// </summary>
        string Location { get; }

        /// <summary>
        /// Read-only
        /// Return digest, following http protocol
        /// </summary>
        Digest Digest { get; }
    }
}
