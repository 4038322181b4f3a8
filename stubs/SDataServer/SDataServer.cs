// Stand-in for the SData web service: an HTTP server on 127.0.0.1 that keeps the entries posted to it, per
// resource kind (the URL segment after /sdata/{application}/{contract}/{dataset}/), and serves them back:
//   GET    {kind}                        the entries as an Atom feed, paged (startIndex, count, next link),
//                                        with the kind's sync digest
//   GET    {kind}(field eq 'value')      the entries whose payload field has that value
//   GET    {kind}('key')                 one entry          POST {kind}            add an entry (201)
//   PUT    {kind}('key')                 replace an entry   DELETE {kind}('key')   delete an entry
//   POST   {kind}/$syncSource            the consumer's digest in; 202 with a tracking Location
//   GET    {kind}/$syncSource('id')      the entries changed since the consumer's tick, with the digest
//   DELETE {kind}/$syncSource('id')      ends the sync (RequestVerb.END)
//   GET    {kind}/$syncDigest            the kind's digest
//   GET    {kind}/$linked                the linked entries (those with a uuid), deleted ones too
//   POST   {kind}/$linked                links the entry of the posted key to the posted uuid (201)
//   PUT    {kind}/$linked/uuid           the same for a link that changes ({kind}/$linked('uuid') too)
// Each request needs the Basic credentials of one of its users (401 otherwise); its users are the
// entries of the users kind, given with AddUser. The service's own records are posted, or loaded from
// Atom feed files with Load.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Web;
using System.Xml;
using System.Xml.Linq;

namespace SDataServer
{
    public class SDataServer : IDisposable
    {
        public const string UsersKind = "users";

        private static readonly XNamespace Atom = "http://www.w3.org/2005/Atom";
        private static readonly XNamespace OpenSearch = "http://a9.com/-/spec/opensearch/1.1/";
        private static readonly XNamespace SData = "http://schemas.sdata.example/sdata/2008/1";
        private static readonly XNamespace Sync = "http://schemas.sdata.example/sdata/sync/2008/1";

        private readonly int m_port;
        private readonly Dictionary<string, ResourceCollection> m_collections = new Dictionary<string, ResourceCollection>(StringComparer.OrdinalIgnoreCase);
        private readonly Dictionary<string, string> m_passwords = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        private readonly Dictionary<string, List<StoredEntry>> m_syncResults = new Dictionary<string, List<StoredEntry>>();
        private readonly object m_lock = new object();
        private HttpListener m_listener;
        private Thread m_thread;

        public SDataServer(int port)
        {
            m_port = port;
            PageSize = 10;
        }

        public int Port
        {
            get { return m_port; }
        }

        /// <summary>The entries of one feed page when the request gives no count.</summary>
        public int PageSize { get; set; }

        public string BaseUrl
        {
            get { return "http://127.0.0.1:" + m_port + "/sdata/"; }
        }

        /// <summary>Where each request is logged (none when null).</summary>
        public TextWriter Log { get; set; }

        /// <summary>Adds a user: an entry of the users kind (email, sageUsername, dataset) and its password.</summary>
        public void AddUser(string email, string password, string dataset)
        {
            XElement user = new XElement(SData + "user",
                new XElement(SData + "email", email),
                new XElement(SData + "sageUsername", email));
            if (dataset != null)
                user.Add(new XElement(SData + "dataset", dataset));
            lock (m_lock)
            {
                m_passwords[email] = password;
                GetCollection(UsersKind).Add(null, Guid.Empty, email, user);
            }
        }

        public void Start()
        {
            m_listener = new HttpListener();
            m_listener.Prefixes.Add("http://127.0.0.1:" + m_port + "/");
            m_listener.Prefixes.Add("http://localhost:" + m_port + "/");
            m_listener.Start();
            m_thread = new Thread(Listen);
            m_thread.IsBackground = true;
            m_thread.Start();
        }

        public void Stop()
        {
            if (m_listener != null)
            {
                m_listener.Close();
                m_listener = null;
            }
        }

        public void Dispose()
        {
            Stop();
        }

        private void Listen()
        {
            HttpListener listener = m_listener;
            while (listener != null && listener.IsListening)
            {
                HttpListenerContext context;
                try
                {
                    context = listener.GetContext();
                }
                catch (Exception)
                {
                    return;
                }
                try
                {
                    Handle(context);
                }
                catch (Exception error)
                {
                    SendDiagnosis(context.Response, HttpStatusCode.InternalServerError, "ApplicationError", error.Message);
                }
                if (Log != null)
                    Log.WriteLine("{0} {1} -> {2}", context.Request.HttpMethod, context.Request.RawUrl, context.Response.StatusCode);
            }
        }

        private void Handle(HttpListenerContext context)
        {
            HttpListenerRequest request = context.Request;
            HttpListenerResponse response = context.Response;

            if (!IsAuthorized(request))
            {
                response.AddHeader("WWW-Authenticate", "Basic realm=\"SData\"");
                SendDiagnosis(response, HttpStatusCode.Unauthorized, "SecurityError", "Unknown user or wrong password.");
                return;
            }

            string rawUrl = request.RawUrl;
            int queryStart = rawUrl.IndexOf('?');
            string path = queryStart < 0 ? rawUrl : rawUrl.Substring(0, queryStart);
            string query = queryStart < 0 ? string.Empty : rawUrl.Substring(queryStart + 1);
            string[] segments = path.Split(new char[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
            for (int i = 0; i < segments.Length; i++)
                segments[i] = Uri.UnescapeDataString(segments[i]);

            if (segments.Length < 5 || segments.Length > 7 || string.Compare(segments[0], "sdata", true) != 0)
            {
                SendDiagnosis(response, HttpStatusCode.NotFound, "ResourceKindNotFound", "No resource kind at " + path);
                return;
            }

            string kind;
            string predicate;
            SplitPredicate(segments[4], out kind, out predicate);
            string endpoint = "http://" + request.Url.Authority + "/" + string.Join("/", EscapeSegments(segments, 4)) + "/" + Uri.EscapeDataString(kind);

            lock (m_lock)
            {
                ResourceCollection collection = GetCollection(kind);
                if (segments.Length >= 6)
                {
                    string operation;
                    string id;
                    SplitPredicate(segments[5], out operation, out id);
                    HandleOperation(request, response, collection, endpoint, operation, segments.Length == 7 ? segments[6] : Unquote(id), query);
                }
                else if (predicate == null)
                {
                    if (request.HttpMethod == "POST")
                        Create(request, response, collection, endpoint);
                    else
                        SendFeed(request, response, collection, endpoint, collection.Current(), query);
                }
                else if (Unquote(predicate) != null)
                {
                    HandleEntry(request, response, collection, endpoint, Unquote(predicate));
                }
                else
                {
                    Match match = Regex.Match(predicate, @"^\s*(\w+)\s+eq\s+'(.*)'\s*$");
                    if (!match.Success || request.HttpMethod != "GET")
                    {
                        SendDiagnosis(response, HttpStatusCode.BadRequest, "BadQueryParameter", "Unsupported query: " + predicate);
                        return;
                    }
                    SendFeed(request, response, collection, endpoint, collection.Where(match.Groups[1].Value, match.Groups[2].Value), query);
                }
            }
        }

        private void HandleEntry(HttpListenerRequest request, HttpListenerResponse response, ResourceCollection collection, string endpoint, string key)
        {
            StoredEntry entry = collection.Find(key);
            if (entry == null)
            {
                SendDiagnosis(response, HttpStatusCode.NotFound, "ResourceNotFound", collection.Kind + "('" + key + "') does not exist.");
                return;
            }

            switch (request.HttpMethod)
            {
                case "GET":
                    Send(response, HttpStatusCode.OK, "application/atom+xml", EntryElement(entry, endpoint, true));
                    break;
                case "PUT":
                    XElement resource;
                    Guid uuid;
                    string title;
                    if (!ReadEntry(request, response, out resource, out uuid, out title))
                        return;
                    collection.Update(entry, uuid, title, resource);
                    Send(response, HttpStatusCode.OK, "application/atom+xml", EntryElement(entry, endpoint, true));
                    break;
                case "DELETE":
                    collection.Delete(entry);
                    Send(response, HttpStatusCode.OK, null, null);
                    break;
                default:
                    SendDiagnosis(response, HttpStatusCode.MethodNotAllowed, "BadRequest", request.HttpMethod + " is not supported on an entry.");
                    break;
            }
        }

        private void HandleOperation(HttpListenerRequest request, HttpListenerResponse response, ResourceCollection collection, string endpoint, string operation, string id, string query)
        {
            if (operation == "$syncSource" && id == null && request.HttpMethod == "POST")
            {
                XElement digest = ReadDigest(request);
                string trackingId = HttpUtility.ParseQueryString(query)["trackingID"] ?? Guid.NewGuid().ToString();
                m_syncResults[trackingId] = collection.ChangedSince(endpoint, digest);
                string location = endpoint + "/$syncSource('" + trackingId + "')";
                response.AddHeader("Location", location);
                Send(response, HttpStatusCode.Accepted, "application/xml",
                    new XElement(SData + "tracking",
                        new XElement(SData + "phase", "Finished"),
                        new XElement(SData + "progress", 100),
                        new XElement(SData + "pollingMillis", 100)));
            }
            else if (operation == "$syncSource" && id != null && m_syncResults.ContainsKey(id))
            {
                if (request.HttpMethod == "DELETE")
                {
                    m_syncResults.Remove(id);
                    Send(response, HttpStatusCode.OK, null, null);
                }
                else
                {
                    SendFeed(request, response, collection, endpoint, m_syncResults[id], query);
                }
            }
            else if (operation == "$syncDigest" && request.HttpMethod == "GET")
            {
                XElement entry = new XElement(Atom + "entry", Declarations(),
                    new XElement(Atom + "id", endpoint + "/$syncDigest"),
                    new XElement(Atom + "title", "Synchronization digest for " + collection.Kind),
                    new XElement(SData + "payload", DigestElement(collection, endpoint)));
                Send(response, HttpStatusCode.OK, "application/atom+xml", entry);
            }
            else if (operation == "$linked" && request.HttpMethod == "GET")
            {
                SendFeed(request, response, collection, endpoint, collection.Linked(), query);
            }
            else if (operation == "$linked" && (request.HttpMethod == "POST" || request.HttpMethod == "PUT"))
            {
                Link(request, response, collection, endpoint);
            }
            else
            {
                SendDiagnosis(response, HttpStatusCode.NotFound, "ResourceNotFound", operation + (id == null ? string.Empty : "('" + id + "')") + " is not known for " + collection.Kind + ".");
            }
        }

        private void Create(HttpListenerRequest request, HttpListenerResponse response, ResourceCollection collection, string endpoint)
        {
            XElement resource;
            Guid uuid;
            string title;
            if (!ReadEntry(request, response, out resource, out uuid, out title))
                return;
            XAttribute key = resource.Attribute(SData + "key");
            StoredEntry entry = collection.Add(key == null ? null : key.Value, uuid, title, resource);
            response.AddHeader("Location", endpoint + "('" + entry.Key + "')");
            Send(response, HttpStatusCode.Created, "application/atom+xml", EntryElement(entry, endpoint, true));
        }

        /// <summary>Gives the entry of the posted key the posted uuid; the entry itself is not changed.</summary>
        private void Link(HttpListenerRequest request, HttpListenerResponse response, ResourceCollection collection, string endpoint)
        {
            XElement resource;
            Guid uuid;
            string title;
            if (!ReadEntry(request, response, out resource, out uuid, out title))
                return;
            XAttribute key = resource.Attribute(SData + "key");
            StoredEntry entry = key == null ? null : collection.Find(key.Value);
            if (entry == null || uuid == Guid.Empty)
            {
                SendDiagnosis(response, HttpStatusCode.BadRequest, "BadContent", "A link needs the key of an entry of " + collection.Kind + " and a uuid.");
                return;
            }
            entry.Uuid = uuid;
            Send(response, request.HttpMethod == "POST" ? HttpStatusCode.Created : HttpStatusCode.OK, "application/atom+xml", EntryElement(entry, endpoint, true));
        }

        /// <summary>Adds the entries of an Atom feed (a file of the service's records) to the kind.</summary>
        public void Load(string kind, XElement feed)
        {
            lock (m_lock)
            {
                ResourceCollection collection = GetCollection(kind);
                foreach (XElement element in feed.Elements(Atom + "entry"))
                {
                    XElement payload = element.Element(SData + "payload");
                    XElement resource = payload == null ? null : payload.Elements().FirstOrDefault();
                    if (resource == null)
                        continue;
                    XAttribute key = resource.Attribute(SData + "key");
                    XAttribute uuid = resource.Attribute(SData + "uuid");
                    collection.Add(key == null ? null : key.Value, uuid == null ? Guid.Empty : new Guid(uuid.Value), (string)element.Element(Atom + "title"), new XElement(resource));
                }
            }
        }

        private bool ReadEntry(HttpListenerRequest request, HttpListenerResponse response, out XElement resource, out Guid uuid, out string title)
        {
            resource = null;
            uuid = Guid.Empty;
            title = null;
            XElement root = ReadBody(request);
            XElement payload = root == null ? null : root.Element(SData + "payload");
            foreach (XElement element in payload == null ? new XElement[0] : payload.Elements())
            {
                resource = new XElement(element);
                break;
            }
            if (resource == null)
            {
                SendDiagnosis(response, HttpStatusCode.BadRequest, "BadContent", "The request holds no Atom entry with a payload.");
                return false;
            }
            XAttribute uuidAttribute = resource.Attribute(SData + "uuid");
            if (uuidAttribute != null)
                uuid = new Guid(uuidAttribute.Value);
            title = (string)root.Element(Atom + "title");
            return true;
        }

        private static XElement ReadDigest(HttpListenerRequest request)
        {
            XElement root = ReadBody(request);
            if (root == null)
                return null;
            foreach (XElement element in root.Descendants())
                if (element.Name.LocalName == "digest")
                    return element;
            return null;
        }

        private static XElement ReadBody(HttpListenerRequest request)
        {
            if (!request.HasEntityBody)
                return null;
            try
            {
                return XDocument.Load(request.InputStream).Root;
            }
            catch (XmlException)
            {
                return null;
            }
        }

        private void SendFeed(HttpListenerRequest request, HttpListenerResponse response, ResourceCollection collection, string endpoint, List<StoredEntry> entries, string query)
        {
            var parameters = HttpUtility.ParseQueryString(query);
            int startIndex = ParseInt(parameters["startIndex"], 1);
            int count = ParseInt(parameters["count"], PageSize);
            if (startIndex < 1)
                startIndex = 1;
            parameters.Remove("startIndex");
            parameters.Remove("count");
            string path = request.RawUrl.Split('?')[0];
            string baseUrl = "http://" + request.Url.Authority + path + "?" + (parameters.Count > 0 ? parameters.ToString() + "&" : string.Empty);

            XElement feed = new XElement(Atom + "feed", Declarations(),
                new XElement(Atom + "id", endpoint),
                new XElement(Atom + "title", collection.Kind),
                new XElement(Atom + "updated", XmlConvert.ToString(DateTime.Now, XmlDateTimeSerializationMode.RoundtripKind)),
                new XElement(OpenSearch + "totalResults", entries.Count),
                new XElement(OpenSearch + "startIndex", startIndex),
                new XElement(OpenSearch + "itemsPerPage", count),
                Link("self", baseUrl + "startIndex=" + startIndex + "&count=" + count));
            if (startIndex - 1 + count < entries.Count)
                feed.Add(Link("next", baseUrl + "startIndex=" + (startIndex + count) + "&count=" + count));
            feed.Add(DigestElement(collection, endpoint));
            for (int i = startIndex - 1; i < entries.Count && i < startIndex - 1 + count; i++)
                feed.Add(EntryElement(entries[i], endpoint, false));
            Send(response, HttpStatusCode.OK, "application/atom+xml", feed);
        }

        private XElement EntryElement(StoredEntry entry, string endpoint, bool declarations)
        {
            string url = endpoint + "('" + entry.Key + "')";
            XElement resource = new XElement(entry.Resource);
            resource.SetAttributeValue(SData + "key", entry.Key);
            if (entry.Uuid != Guid.Empty)
                resource.SetAttributeValue(SData + "uuid", entry.Uuid.ToString());
            XElement element = new XElement(Atom + "entry",
                declarations ? Declarations() : null,
                new XElement(Atom + "id", url),
                new XElement(Atom + "title", entry.Title ?? entry.Key),
                new XElement(Atom + "updated", XmlConvert.ToString(entry.Stamp, XmlDateTimeSerializationMode.RoundtripKind)),
                Link("self", url),
                entry.IsDeleted ? new XElement(SData + "isDeleted", true) : null,
                new XElement(Sync + "syncState",
                    new XElement(Sync + "endpoint", endpoint),
                    new XElement(Sync + "tick", entry.Tick),
                    new XElement(Sync + "stamp", XmlConvert.ToString(entry.Stamp, XmlDateTimeSerializationMode.RoundtripKind))),
                new XElement(SData + "payload", resource));
            return element;
        }

        private static XElement DigestElement(ResourceCollection collection, string endpoint)
        {
            XElement digest = new XElement(Sync + "digest", new XElement(Sync + "origin", endpoint));
            digest.Add(DigestEntryElement(endpoint, collection.Tick, DateTime.Now, 1));
            foreach (KeyValuePair<string, DigestRow> row in collection.Digest)
                digest.Add(DigestEntryElement(row.Key, row.Value.Tick, row.Value.Stamp, row.Value.ConflictPriority));
            return digest;
        }

        private static XElement DigestEntryElement(string endpoint, int tick, DateTime stamp, int conflictPriority)
        {
            return new XElement(Sync + "digestEntry",
                new XElement(Sync + "endpoint", endpoint),
                new XElement(Sync + "tick", tick),
                new XElement(Sync + "stamp", XmlConvert.ToString(stamp, XmlDateTimeSerializationMode.RoundtripKind)),
                new XElement(Sync + "conflictPriority", conflictPriority));
        }

        private static XElement Link(string rel, string href)
        {
            return new XElement(Atom + "link", new XAttribute("rel", rel), new XAttribute("type", "application/atom+xml"), new XAttribute("href", href));
        }

        private static object[] Declarations()
        {
            return new object[] {
                new XAttribute(XNamespace.Xmlns + "opensearch", OpenSearch.NamespaceName),
                new XAttribute(XNamespace.Xmlns + "sdata", SData.NamespaceName),
                new XAttribute(XNamespace.Xmlns + "sync", Sync.NamespaceName)
            };
        }

        private static void SendDiagnosis(HttpListenerResponse response, HttpStatusCode status, string code, string message)
        {
            Send(response, status, "application/xml",
                new XElement(SData + "diagnoses", new XAttribute(XNamespace.Xmlns + "sdata", SData.NamespaceName),
                    new XElement(SData + "diagnosis",
                        new XElement(SData + "severity", "error"),
                        new XElement(SData + "sdataCode", code),
                        new XElement(SData + "message", message))));
        }

        private static void Send(HttpListenerResponse response, HttpStatusCode status, string contentType, XElement body)
        {
            response.StatusCode = (int)status;
            byte[] bytes = new byte[0];
            if (body != null)
            {
                response.ContentType = contentType + "; charset=utf-8";
                bytes = new UTF8Encoding(false).GetBytes(new XDocument(new XDeclaration("1.0", "utf-8", null), body).Declaration + body.ToString(SaveOptions.DisableFormatting));
            }
            response.ContentLength64 = bytes.Length;
            response.OutputStream.Write(bytes, 0, bytes.Length);
            response.Close();
        }

        private bool IsAuthorized(HttpListenerRequest request)
        {
            string header = request.Headers["Authorization"];
            if (header == null || !header.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase))
                return false;
            string credentials;
            try
            {
                credentials = Encoding.UTF8.GetString(Convert.FromBase64String(header.Substring(6).Trim()));
            }
            catch (FormatException)
            {
                return false;
            }
            int colon = credentials.IndexOf(':');
            if (colon < 0)
                return false;
            string password;
            lock (m_lock)
            {
                return m_passwords.TryGetValue(credentials.Substring(0, colon), out password) && password == credentials.Substring(colon + 1);
            }
        }

        private ResourceCollection GetCollection(string kind)
        {
            ResourceCollection collection;
            if (!m_collections.TryGetValue(kind, out collection))
            {
                collection = new ResourceCollection(kind);
                m_collections[kind] = collection;
            }
            return collection;
        }

        private static void SplitPredicate(string segment, out string name, out string predicate)
        {
            int open = segment.IndexOf('(');
            if (open > 0 && segment.EndsWith(")"))
            {
                name = segment.Substring(0, open);
                predicate = segment.Substring(open + 1, segment.Length - open - 2);
            }
            else
            {
                name = segment;
                predicate = null;
            }
        }

        /// <summary>The key of a ('key') predicate; null for anything else.</summary>
        private static string Unquote(string predicate)
        {
            if (predicate == null)
                return null;
            Match match = Regex.Match(predicate, "^\\s*['\"]([^'\"]*)['\"]\\s*$");
            return match.Success ? match.Groups[1].Value : null;
        }

        private static string[] EscapeSegments(string[] segments, int count)
        {
            string[] escaped = new string[count];
            for (int i = 0; i < count; i++)
                escaped[i] = Uri.EscapeDataString(segments[i]);
            return escaped;
        }

        private static int ParseInt(string text, int defaultValue)
        {
            int value;
            return int.TryParse(text, out value) ? value : defaultValue;
        }
    }
}
