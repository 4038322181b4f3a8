// Stand-in for the SData SDK (Sage.Common.Syndication): the sync digest, that is what each endpoint
// knows of a resource kind (its tick and time), as a feed carries it and as a consumer posts it.
using System;
using System.Xml.Serialization;

namespace Sage.Common.Syndication
{
    [XmlType("digest", Namespace = SyndicationNamespaces.Sync)]
    public class Digest
    {
        [XmlElement("origin")]
        public string Origin { get; set; }

        [XmlElement("digestEntry")]
        public DigestEntry[] Entries { get; set; }
    }

    public class DigestEntry
    {
        [XmlElement("endpoint")]
        public string EndPoint { get; set; }

        [XmlElement("tick")]
        public int tick { get; set; }

        [XmlElement("stamp")]
        public DateTime Stamp { get; set; }

        [XmlElement("conflictPriority")]
        public int ConflictPriority { get; set; }
    }

    /// <summary>A feed entry whose payload is a digest (posted to $syncSource).</summary>
    [XmlType("digest", Namespace = SyndicationNamespaces.Sync)]
    public class DigestFeedEntry : FeedEntry
    {
        private string _strOrigin;
        private DigestEntry[] _oEntries;

        [XmlElement("origin")]
        public string Origin
        {
            get { return _strOrigin; }
            set { SetProperty<string>("Origin", ref _strOrigin, value); }
        }

        [XmlElement("digestEntry")]
        public DigestEntry[] Entries
        {
            get { return _oEntries; }
            set { SetProperty<DigestEntry[]>("Entries", ref _oEntries, value); }
        }
    }
}
