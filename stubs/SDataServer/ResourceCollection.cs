// Stand-in for the SData web service: the entries of one resource kind, with the tick that counts its
// changes and the digest rows (what other endpoints told it they know of the kind).
using System;
using System.Collections.Generic;
using System.Xml.Linq;

namespace SDataServer
{
    public class StoredEntry
    {
        public string Key;
        public Guid Uuid;
        public string Title;
        public XElement Resource;
        public int Tick;
        public DateTime Stamp;
        public bool IsDeleted;
    }

    public class DigestRow
    {
        public int Tick;
        public DateTime Stamp;
        public int ConflictPriority;
    }

    public class ResourceCollection
    {
        private static readonly XNamespace SData = "http://schemas.sdata.example/sdata/2008/1";

        private readonly List<StoredEntry> m_entries = new List<StoredEntry>();
        private readonly Dictionary<string, DigestRow> m_digest = new Dictionary<string, DigestRow>(StringComparer.OrdinalIgnoreCase);
        private int m_nextKey = 1;

        public ResourceCollection(string kind)
        {
            Kind = kind;
        }

        public string Kind { get; private set; }

        /// <summary>The tick of the last change.</summary>
        public int Tick { get; private set; }

        public Dictionary<string, DigestRow> Digest
        {
            get { return m_digest; }
        }

        /// <summary>Adds an entry under its own key when that is free, else under the next number.</summary>
        public StoredEntry Add(string key, Guid uuid, string title, XElement resource)
        {
            if (key == null || Find(key) != null)
            {
                while (Find(m_nextKey.ToString()) != null)
                    m_nextKey++;
                key = m_nextKey.ToString();
            }
            StoredEntry entry = new StoredEntry();
            entry.Key = key;
            m_entries.Add(entry);
            Update(entry, uuid, title, resource);
            return entry;
        }

        public void Update(StoredEntry entry, Guid uuid, string title, XElement resource)
        {
            if (uuid != Guid.Empty)
                entry.Uuid = uuid;
            entry.Title = title;
            entry.Resource = resource;
            entry.Resource.SetAttributeValue(SData + "key", null);
            entry.Resource.SetAttributeValue(SData + "uuid", null);
            Touch(entry);
        }

        public void Delete(StoredEntry entry)
        {
            entry.IsDeleted = true;
            Touch(entry);
        }

        public StoredEntry Find(string key)
        {
            foreach (StoredEntry entry in m_entries)
                if (!entry.IsDeleted && entry.Key == key)
                    return entry;
            return null;
        }

        public List<StoredEntry> Current()
        {
            return m_entries.FindAll(delegate(StoredEntry entry) { return !entry.IsDeleted; });
        }

        /// <summary>The entries whose payload has a field of that name with that value (case ignored).</summary>
        public List<StoredEntry> Where(string field, string value)
        {
            return m_entries.FindAll(delegate(StoredEntry entry)
            {
                if (entry.IsDeleted)
                    return false;
                foreach (XElement element in entry.Resource.Elements())
                    if (element.Name.LocalName == field && string.Equals(element.Value, value, StringComparison.OrdinalIgnoreCase))
                        return true;
                return false;
            });
        }

        /// <summary>The entries linked to a uuid, deleted ones too.</summary>
        public List<StoredEntry> Linked()
        {
            return m_entries.FindAll(delegate(StoredEntry entry) { return entry.Uuid != Guid.Empty; });
        }

        /// <summary>
        /// The entries a consumer lacks, from the digest it posted: all current entries when it names no
        /// tick of this endpoint, else those changed (deleted ones too) after that tick. The ticks it gives
        /// for other endpoints are kept for the digest this kind serves.
        /// </summary>
        public List<StoredEntry> ChangedSince(string endpoint, XElement digest)
        {
            int? known = null;
            if (digest != null)
            {
                foreach (XElement row in digest.Elements())
                {
                    if (row.Name.LocalName != "digestEntry")
                        continue;
                    string rowEndpoint = Value(row, "endpoint");
                    int tick = int.Parse(Value(row, "tick") ?? "0");
                    if (string.Equals(rowEndpoint, endpoint, StringComparison.OrdinalIgnoreCase))
                    {
                        known = tick;
                        continue;
                    }
                    DigestRow kept;
                    if (rowEndpoint == null || (m_digest.TryGetValue(rowEndpoint, out kept) && kept.Tick > tick))
                        continue;
                    kept = new DigestRow();
                    kept.Tick = tick;
                    string stamp = Value(row, "stamp");
                    kept.Stamp = stamp == null ? DateTime.Now : System.Xml.XmlConvert.ToDateTime(stamp, System.Xml.XmlDateTimeSerializationMode.RoundtripKind);
                    kept.ConflictPriority = int.Parse(Value(row, "conflictPriority") ?? "0");
                    m_digest[rowEndpoint] = kept;
                }
            }
            if (known == null)
                return Current();
            int since = known.Value;
            return m_entries.FindAll(delegate(StoredEntry entry) { return entry.Tick > since; });
        }

        private void Touch(StoredEntry entry)
        {
            Tick++;
            entry.Tick = Tick;
            entry.Stamp = DateTime.Now;
        }

        private static string Value(XElement parent, string localName)
        {
            foreach (XElement element in parent.Elements())
                if (element.Name.LocalName == localName)
                    return element.Value;
            return null;
        }
    }
}
