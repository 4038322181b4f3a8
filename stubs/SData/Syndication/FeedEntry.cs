// Stand-in for the SData SDK (Sage.Common.Syndication): one entry of an Atom feed, whose payload is the
// public properties its subclasses declare (the contract classes of the parts).
using System;

namespace Sage.Common.Syndication
{
    public class FeedEntry
    {
        private FeedLinkCollection _oLinks = new FeedLinkCollection();
        private bool _bContainsPayload;

        public string Id { get; set; }
        public string Title { get; set; }
        public string Author { get; set; }
        public string Source { get; set; }
        public string Summary { get; set; }
        public DateTime Published { get; set; }
        public DateTime Updated { get; set; }

        public FeedLinkCollection Links
        {
            get { return _oLinks; }
        }

        /// <summary>The resource key the producer gives the entry (sdata:key).</summary>
        public string Key { get; set; }

        /// <summary>The global id that links the entry across endpoints (sdata:uuid).</summary>
        public Guid UUID { get; set; }

        public bool IsDeleted { get; set; }

        public SyncState SyncState { get; set; }

        /// <summary>True once a payload property was set or read: false for an entry that is only a reference.</summary>
        public bool ContainsPayload
        {
            get { return _bContainsPayload; }
            set { _bContainsPayload = value; }
        }

        protected void SetProperty<T>(string name, ref T field, T value)
        {
            field = value;
            _bContainsPayload = true;
        }
    }

    /// <summary>The sync state of an entry: the endpoint that last changed it, with its tick and time.</summary>
    public class SyncState
    {
        public string EndPoint { get; set; }
        public int tick { get; set; }
        public DateTime Stamp { get; set; }
    }
}
