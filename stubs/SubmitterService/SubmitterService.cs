// Stand-in for the two upload web services of the Simply tools, which can't be had here:
// the log submitter (035 LogSubmitter: BeginSubmitLog, SubmitDbVersion, SubmitLogLine, EndSubmitLog)
// and the help-data submitter (038 simupload: BeginSubmitLog, SubmitLogLine, EndSubmitLog).
// It answers their SOAP 1.1 document/literal calls over HTTP on 127.0.0.1, keeps one upload per
// session cookie, and on EndSubmitLog stores what it received as an XML file in its store folder.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml;

namespace SubmitterService
{
    /// <summary>
    /// One upload received by the service.
    /// </summary>
    public class Upload
    {
        public short? DbVersion;
        public List<string> Lines = new List<string>();
        public string FileName;
    }

    /// <summary>
    /// A submitter web service listening on one address.
    /// </summary>
    public class SubmitterService : IDisposable
    {
        private const string SoapNs = "http://schemas.xmlsoap.org/soap/envelope/";
        private const string SessionCookie = "SubmitSession";

        private readonly HttpListener m_listener = new HttpListener();
        private readonly string m_storeFolder;
        private readonly Dictionary<string, Upload> m_sessions = new Dictionary<string, Upload>();
        private readonly List<Upload> m_received = new List<Upload>();
        private Thread m_thread;

        public SubmitterService(string prefix, string storeFolder)
        {
            m_listener.Prefixes.Add(prefix);
            m_storeFolder = storeFolder;
        }

        /// <summary>
        /// Uploads completed by EndSubmitLog, in order.
        /// </summary>
        public List<Upload> Received
        {
            get { lock (m_received) return new List<Upload>(m_received); }
        }

        public event Action<Upload> UploadReceived;

        public void Start()
        {
            Directory.CreateDirectory(m_storeFolder);
            m_listener.Start();
            m_thread = new Thread(Listen) { IsBackground = true };
            m_thread.Start();
        }

        public void Dispose()
        {
            m_listener.Close();
        }

        private void Listen()
        {
            while (m_listener.IsListening)
            {
                HttpListenerContext context;
                try
                {
                    context = m_listener.GetContext();
                }
                catch (Exception)
                {
                    return; // closed
                }
                try
                {
                    Handle(context);
                }
                catch (Exception ex)
                {
                    Reply(context, 500, Fault("soap:Server", ex.Message), null);
                }
            }
        }

        private void Handle(HttpListenerContext context)
        {
            XmlDocument request = new XmlDocument();
            request.Load(context.Request.InputStream);
            XmlNamespaceManager nsm = new XmlNamespaceManager(request.NameTable);
            nsm.AddNamespace("soap", SoapNs);
            XmlElement call = request.SelectSingleNode("/soap:Envelope/soap:Body/*", nsm) as XmlElement;
            if (call == null)
            {
                Reply(context, 500, Fault("soap:Client", "No SOAP body"), null);
                return;
            }

            Cookie cookie = context.Request.Cookies[SessionCookie];
            string session = cookie != null ? cookie.Value : null;
            Upload upload = null;
            if (session != null)
                m_sessions.TryGetValue(session, out upload);

            bool result;
            Cookie newCookie = null;
            switch (call.LocalName)
            {
                case "BeginSubmitLog":
                    session = Guid.NewGuid().ToString("N");
                    m_sessions[session] = new Upload();
                    newCookie = new Cookie(SessionCookie, session, "/");
                    result = true;
                    break;
                case "SubmitDbVersion":
                    result = upload != null;
                    if (result)
                        upload.DbVersion = short.Parse(Param(call, "dbVer"));
                    break;
                case "SubmitLogLine":
                    result = upload != null;
                    if (result)
                        upload.Lines.Add(Param(call, "line"));
                    break;
                case "EndSubmitLog":
                    result = upload != null;
                    if (result)
                    {
                        m_sessions.Remove(session);
                        Store(upload);
                    }
                    break;
                default:
                    Reply(context, 500, Fault("soap:Client", "Unknown method " + call.LocalName), null);
                    return;
            }

            string body = string.Format("<{0}Response xmlns=\"{1}\"><{0}Result>{2}</{0}Result></{0}Response>",
                call.LocalName, call.NamespaceURI, result ? "true" : "false");
            Reply(context, 200, body, newCookie);
        }

        private static string Param(XmlElement call, string name)
        {
            foreach (XmlNode node in call.ChildNodes)
            {
                if (node.LocalName == name)
                    return node.InnerText;
            }
            return "";
        }

        private void Store(Upload upload)
        {
            lock (m_received)
            {
                upload.FileName = Path.Combine(m_storeFolder, "upload-" + (Directory.GetFiles(m_storeFolder, "upload-*.xml").Length + 1) + ".xml");
                XmlWriterSettings settings = new XmlWriterSettings { Indent = true };
                using (XmlWriter writer = XmlWriter.Create(upload.FileName, settings))
                {
                    writer.WriteStartElement("Upload");
                    if (upload.DbVersion.HasValue)
                        writer.WriteAttributeString("DbVersion", upload.DbVersion.Value.ToString());
                    foreach (string line in upload.Lines)
                        writer.WriteElementString("Line", line);
                    writer.WriteEndElement();
                }
                m_received.Add(upload);
            }
            if (UploadReceived != null)
                UploadReceived(upload);
        }

        private static string Fault(string code, string message)
        {
            return "<soap:Fault><faultcode>" + code + "</faultcode><faultstring>" + System.Security.SecurityElement.Escape(message) + "</faultstring></soap:Fault>";
        }

        private static void Reply(HttpListenerContext context, int status, string body, Cookie cookie)
        {
            byte[] bytes = Encoding.UTF8.GetBytes(
                "<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"" + SoapNs + "\"><soap:Body>"
                + body + "</soap:Body></soap:Envelope>");
            HttpListenerResponse response = context.Response;
            response.StatusCode = status;
            response.ContentType = "text/xml; charset=utf-8";
            if (cookie != null)
                response.AppendCookie(cookie);
            response.ContentLength64 = bytes.Length;
            response.OutputStream.Write(bytes, 0, bytes.Length);
            response.Close();
        }
    }
}
