// Stand-in for the SData SDK (Sage.Common.Syndication): the serializers of each media type. Atom feeds and
// entries are read and written by AtomSerializer; plain XML documents (tracking, diagnosis) are read into
// the properties of an object; text is written as it is.
using System;
using System.Globalization;
using System.IO;
using System.Xml.Linq;

namespace Sage.Common.Syndication
{
    public interface IMediaTypeSerializer
    {
        MediaType MediaType { get; }
    }

    public interface IFeedSerializer : IMediaTypeSerializer
    {
        void LoadFromStream<T>(Feed<T> feed, Stream stream) where T : FeedEntry, new();
        void LoadFromStream<T>(T feedEntry, Stream stream) where T : FeedEntry;
        void SaveToStream(IFeed feed, Stream stream, ISerializationSettings settings, InclusionNode inclusion);
        void SaveToStream(FeedEntry feedEntry, Stream stream, ISerializationSettings settings, InclusionNode inclusion);
    }

    public interface IXmlSerializer : IMediaTypeSerializer
    {
        void LoadFromStream(object component, Stream stream, TextEncoding encoding);
    }

    public interface ITextSerializer : IMediaTypeSerializer
    {
        void SaveToStream(string text, Stream stream, TextEncoding encoding);
    }

    public interface ITrackingSerializer : IMediaTypeSerializer
    {
        ITracking LoadFromStream(Stream stream);
    }

    public interface ISerializationSettings
    {
        CultureInfo Culture { get; }
    }

    public class SerializationSettings : ISerializationSettings
    {
        private CultureInfo _oCulture;

        public SerializationSettings(CultureInfo culture)
        {
            _oCulture = culture;
        }

        public CultureInfo Culture
        {
            get { return _oCulture; }
        }
    }

    /// <summary>How much of the resources an entry refers to goes into the written payload.</summary>
    public class InclusionNode
    {
        public enum InclusionLevel
        {
            /// <summary>Referred resources are written as references (key and uuid) only.</summary>
            Reference,
            /// <summary>Referred resources are written with their payload.</summary>
            All
        }

        private InclusionLevel _eLevel;

        public InclusionNode(InclusionLevel level)
        {
            _eLevel = level;
        }

        public InclusionLevel Level
        {
            get { return _eLevel; }
        }
    }

    public static class MediaTypeSerializer
    {
        public static IMediaTypeSerializer CreateInstance(MediaType mediaType)
        {
            switch (mediaType)
            {
                case MediaType.Xml:
                    return new XmlObjectSerializer();
                case MediaType.Text:
                    return new TextSerializer();
                default:
                    return new AtomSerializer();
            }
        }
    }

    public class AtomSerializer : IFeedSerializer, IXmlSerializer
    {
        public MediaType MediaType
        {
            get { return MediaType.Atom; }
        }

        public void LoadFromStream<T>(Feed<T> feed, Stream stream) where T : FeedEntry, new()
        {
            AtomReader.ReadFeed(feed, XDocument.Load(stream).Root);
        }

        /// <summary>Reads an entry document, or the first entry of a feed document.</summary>
        public void LoadFromStream<T>(T feedEntry, Stream stream) where T : FeedEntry
        {
            XElement root = XDocument.Load(stream).Root;
            if (root.Name == AtomReader.Atom + "feed")
                root = root.Element(AtomReader.Atom + "entry");
            if (root != null)
                AtomReader.ReadEntry(feedEntry, root);
        }

        public void SaveToStream(IFeed feed, Stream stream, ISerializationSettings settings, InclusionNode inclusion)
        {
            Save(AtomWriter.WriteFeed(feed, inclusion), stream);
        }

        public void SaveToStream(FeedEntry feedEntry, Stream stream, ISerializationSettings settings, InclusionNode inclusion)
        {
            Save(AtomWriter.WriteEntry(feedEntry, inclusion), stream);
        }

        public void LoadFromStream(object component, Stream stream, TextEncoding encoding)
        {
            XmlObjectSerializer.Load(component, stream, encoding);
        }

        private static void Save(XElement element, Stream stream)
        {
            new XDocument(new XDeclaration("1.0", "utf-8", null), element).Save(stream);
        }
    }

    public class XmlObjectSerializer : IXmlSerializer, ITrackingSerializer
    {
        public MediaType MediaType
        {
            get { return MediaType.Xml; }
        }

        public void LoadFromStream(object component, Stream stream, TextEncoding encoding)
        {
            Load(component, stream, encoding);
        }

        public ITracking LoadFromStream(Stream stream)
        {
            Tracking tracking = new Tracking();
            Load(tracking, stream, TextEncoding.Utf8);
            return tracking;
        }

        /// <summary>
        /// Sets the properties of the component from the child elements of the document (matched by
        /// name, case ignored); a wrapper root (diagnoses around a diagnosis) is stepped into.
        /// </summary>
        internal static void Load(object component, Stream stream, TextEncoding encoding)
        {
            XElement root;
            using (StreamReader reader = new StreamReader(stream, MediaTypeNames.GetEncoding(encoding), true))
            {
                root = XDocument.Load(reader).Root;
            }
            string typeName = component.GetType().Name;
            if (string.Compare(root.Name.LocalName, typeName, true) != 0)
            {
                foreach (XElement child in root.Elements())
                {
                    if (string.Compare(child.Name.LocalName, typeName, true) == 0)
                    {
                        root = child;
                        break;
                    }
                }
            }
            PayloadSerializer.ReadObject(component, root);
        }
    }

    public class TextSerializer : ITextSerializer
    {
        public MediaType MediaType
        {
            get { return MediaType.Text; }
        }

        public void SaveToStream(string text, Stream stream, TextEncoding encoding)
        {
            byte[] bytes = MediaTypeNames.GetEncoding(encoding).GetBytes(text);
            stream.Write(bytes, 0, bytes.Length);
        }
    }

    public class TrackingSerializer : XmlObjectSerializer
    {
    }
}
