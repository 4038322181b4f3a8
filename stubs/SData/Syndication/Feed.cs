// Stand-in for the SData SDK (Sage.Common.Syndication): an Atom feed with its paging (opensearch) values,
// links and sync digest.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Sage.Common.Syndication
{
    public interface IFeed
    {
        string Id { get; set; }
        string Title { get; set; }
        long? TotalResults { get; set; }
        int? StartIndex { get; set; }
        int? ItemsPerPage { get; set; }
        FeedLinkCollection Links { get; }
        Digest Digest { get; set; }
        IList Entries { get; }
    }

    public class Feed<T> : IFeed where T : FeedEntry, new()
    {
        private List<T> _oEntries = new List<T>();
        private FeedLinkCollection _oLinks = new FeedLinkCollection();

        public string Id { get; set; }
        public string Title { get; set; }
        public long? TotalResults { get; set; }
        public int? StartIndex { get; set; }
        public int? ItemsPerPage { get; set; }
        public Digest Digest { get; set; }

        public FeedLinkCollection Links
        {
            get { return _oLinks; }
        }

        public List<T> Entries
        {
            get { return _oEntries; }
        }

        IList IFeed.Entries
        {
            get { return _oEntries; }
        }
    }
}
