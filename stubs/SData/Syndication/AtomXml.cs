// Stand-in for the SData SDK (Sage.Common.Syndication): reads and writes Atom feeds and entries with
// the opensearch paging values, the sync digest and state, and the SData payload of each entry.
using System;
using System.Collections;
using System.Xml;
using System.Xml.Linq;

namespace Sage.Common.Syndication
{
    internal static class SyndicationNamespaces
    {
        public const string Atom = "http://www.w3.org/2005/Atom";
        public const string OpenSearch = "http://a9.com/-/spec/opensearch/1.1/";
        public const string SData = "http://schemas.sdata.example/sdata/2008/1";
        public const string Sync = "http://schemas.sdata.example/sdata/sync/2008/1";
    }

    internal static class AtomReader
    {
        public static readonly XNamespace Atom = SyndicationNamespaces.Atom;
        public static readonly XNamespace OpenSearch = SyndicationNamespaces.OpenSearch;
        public static readonly XNamespace SData = SyndicationNamespaces.SData;
        public static readonly XNamespace Sync = SyndicationNamespaces.Sync;

        public static void ReadFeed<T>(Feed<T> feed, XElement root) where T : FeedEntry, new()
        {
            feed.Id = (string)root.Element(Atom + "id");
            feed.Title = (string)root.Element(Atom + "title");
            feed.TotalResults = (long?)root.Element(OpenSearch + "totalResults");
            feed.StartIndex = (int?)root.Element(OpenSearch + "startIndex");
            feed.ItemsPerPage = (int?)root.Element(OpenSearch + "itemsPerPage");
            ReadLinks(feed.Links, root);

            XElement digest = root.Element(Sync + "digest");
            feed.Digest = null;
            if (digest != null)
            {
                feed.Digest = new Digest();
                PayloadSerializer.ReadObject(feed.Digest, digest);
            }

            feed.Entries.Clear();
            foreach (XElement element in root.Elements(Atom + "entry"))
            {
                T entry = new T();
                ReadEntry(entry, element);
                feed.Entries.Add(entry);
            }
        }

        public static void ReadEntry(FeedEntry entry, XElement root)
        {
            entry.Id = (string)root.Element(Atom + "id");
            entry.Title = (string)root.Element(Atom + "title");
            entry.Summary = (string)root.Element(Atom + "summary");
            entry.Updated = ReadDate(root.Element(Atom + "updated"));
            entry.Published = ReadDate(root.Element(Atom + "published"));
            XElement author = root.Element(Atom + "author");
            entry.Author = author == null ? null : (string)author.Element(Atom + "name");
            XElement source = root.Element(Atom + "source");
            entry.Source = source == null ? null : (string)source.Element(Atom + "title");
            ReadLinks(entry.Links, root);
            entry.IsDeleted = ((bool?)root.Element(SData + "isDeleted")) ?? false;

            XElement syncState = root.Element(Sync + "syncState");
            entry.SyncState = null;
            if (syncState != null)
            {
                entry.SyncState = new SyncState();
                entry.SyncState.EndPoint = (string)syncState.Element(Sync + "endpoint");
                entry.SyncState.tick = ((int?)syncState.Element(Sync + "tick")) ?? 0;
                entry.SyncState.Stamp = ReadDate(syncState.Element(Sync + "stamp"));
            }

            XElement payload = root.Element(SData + "payload");
            XElement resource = null;
            if (payload != null)
            {
                foreach (XElement element in payload.Elements())
                {
                    resource = element;
                    break;
                }
            }
            if (resource != null)
                PayloadSerializer.ReadObject(entry, resource);
        }

        private static DateTime ReadDate(XElement element)
        {
            if (element == null || element.Value.Length == 0)
                return DateTime.MinValue;
            return XmlConvert.ToDateTime(element.Value, XmlDateTimeSerializationMode.RoundtripKind);
        }

        private static void ReadLinks(FeedLinkCollection links, XElement root)
        {
            links.Clear();
            foreach (XElement element in root.Elements(Atom + "link"))
            {
                LinkType linkType;
                if (!Enum.TryParse<LinkType>((string)element.Attribute("rel"), true, out linkType))
                    continue;
                MediaType mediaType;
                MediaTypeNames.TryGetMediaType((string)element.Attribute("type"), out mediaType);
                links.Add(new FeedLink((string)element.Attribute("href"), linkType, mediaType, (string)element.Attribute("title")));
            }
        }
    }

    internal static class AtomWriter
    {
        private static readonly XNamespace Atom = SyndicationNamespaces.Atom;
        private static readonly XNamespace OpenSearch = SyndicationNamespaces.OpenSearch;
        private static readonly XNamespace SData = SyndicationNamespaces.SData;
        private static readonly XNamespace Sync = SyndicationNamespaces.Sync;

        public static XElement WriteFeed(IFeed feed, InclusionNode inclusion)
        {
            XElement root = new XElement(Atom + "feed", Declarations());
            Add(root, Atom + "id", feed.Id);
            Add(root, Atom + "title", feed.Title);
            root.Add(new XElement(Atom + "updated", XmlConvert.ToString(DateTime.Now, XmlDateTimeSerializationMode.RoundtripKind)));
            if (feed.TotalResults.HasValue)
                root.Add(new XElement(OpenSearch + "totalResults", feed.TotalResults.Value));
            if (feed.StartIndex.HasValue)
                root.Add(new XElement(OpenSearch + "startIndex", feed.StartIndex.Value));
            if (feed.ItemsPerPage.HasValue)
                root.Add(new XElement(OpenSearch + "itemsPerPage", feed.ItemsPerPage.Value));
            WriteLinks(root, feed.Links);
            if (feed.Digest != null)
                root.Add(PayloadSerializer.WriteObject(feed.Digest, Sync + "digest", inclusion));
            foreach (FeedEntry entry in feed.Entries)
                root.Add(WriteEntry(entry, inclusion));
            return root;
        }

        public static XElement WriteEntry(FeedEntry entry, InclusionNode inclusion)
        {
            XElement root = new XElement(Atom + "entry", Declarations());
            Add(root, Atom + "id", entry.Id);
            Add(root, Atom + "title", entry.Title);
            if (entry.Updated != DateTime.MinValue)
                root.Add(new XElement(Atom + "updated", XmlConvert.ToString(entry.Updated, XmlDateTimeSerializationMode.RoundtripKind)));
            if (entry.Published != DateTime.MinValue)
                root.Add(new XElement(Atom + "published", XmlConvert.ToString(entry.Published, XmlDateTimeSerializationMode.RoundtripKind)));
            if (entry.Author != null)
                root.Add(new XElement(Atom + "author", new XElement(Atom + "name", entry.Author)));
            Add(root, Atom + "summary", entry.Summary);
            if (entry.Source != null)
                root.Add(new XElement(Atom + "source", new XElement(Atom + "title", entry.Source)));
            WriteLinks(root, entry.Links);
            if (entry.IsDeleted)
                root.Add(new XElement(SData + "isDeleted", true));
            if (entry.SyncState != null)
            {
                root.Add(new XElement(Sync + "syncState",
                    new XElement(Sync + "endpoint", entry.SyncState.EndPoint),
                    new XElement(Sync + "tick", entry.SyncState.tick),
                    new XElement(Sync + "stamp", XmlConvert.ToString(entry.SyncState.Stamp, XmlDateTimeSerializationMode.RoundtripKind))));
            }
            XElement resource = PayloadSerializer.WriteResource(entry, inclusion);
            if (resource != null)
                root.Add(new XElement(SData + "payload", resource));
            return root;
        }

        private static object[] Declarations()
        {
            return new object[] {
                new XAttribute(XNamespace.Xmlns + "opensearch", SyndicationNamespaces.OpenSearch),
                new XAttribute(XNamespace.Xmlns + "sdata", SyndicationNamespaces.SData),
                new XAttribute(XNamespace.Xmlns + "sync", SyndicationNamespaces.Sync)
            };
        }

        private static void Add(XElement root, XName name, string value)
        {
            if (value != null)
                root.Add(new XElement(name, value));
        }

        private static void WriteLinks(XElement root, FeedLinkCollection links)
        {
            foreach (FeedLink link in links)
            {
                XElement element = new XElement(Atom + "link",
                    new XAttribute("rel", link.LinkType.ToString().ToLowerInvariant()),
                    new XAttribute("type", MediaTypeNames.GetMediaType(link.MediaType)),
                    new XAttribute("href", link.Uri ?? string.Empty));
                if (link.Title != null)
                    element.Add(new XAttribute("title", link.Title));
                root.Add(element);
            }
        }
    }
}
