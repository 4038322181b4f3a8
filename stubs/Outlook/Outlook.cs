// Stand-in for the mail program's COM object model, which cannot be had here. CreateItem makes a mail
// item; Send writes it as a MIME message (an .eml file: headers, the HTML body and the attachments in
// base64) into the outbox folder that the OUTLOOK_OUTBOX environment variable names, else
// <local application data>/Outlook/Outbox. There is no address book here, so the contacts folder is
// empty. Only the members that IXTABEX's UcEmail uses are here.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Text;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType { olMailItem = 0 }
    public enum OlDefaultFolders { olFolderContacts = 10 }

    public interface Application
    {
        object CreateItem(OlItemType ItemType);
        NameSpace GetNamespace(string Type);
    }

    public class ApplicationClass : Application
    {
        public object CreateItem(OlItemType ItemType) { return new MailItem(); }
        public NameSpace GetNamespace(string Type) { return new NameSpace(); }
    }

    public class NameSpace
    {
        public MAPIFolder GetDefaultFolder(OlDefaultFolders FolderType) { return new MAPIFolder(); }
    }

    public class MAPIFolder
    {
        public Items Items { get; } = new Items();
    }

    public class Items : IEnumerable
    {
        private readonly List<object> items = new List<object>();
        public int Count { get { return items.Count; } }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public class ContactItem
    {
        public string Email1DisplayName { get; set; }
    }

    public interface _MailItem
    {
        string Subject { get; set; }
        string HTMLBody { get; set; }
        string To { get; set; }
        string CC { get; set; }
        Attachments Attachments { get; }
        int Size { get; }
        void Send();
    }

    public class MailItem : _MailItem
    {
        public string Subject { get; set; } = "";
        public string HTMLBody { get; set; } = "";
        public string To { get; set; } = "";
        public string CC { get; set; } = "";
        public Attachments Attachments { get; } = new Attachments();

        // The bytes of the body and the attached files.
        public int Size
        {
            get
            {
                long size = Encoding.UTF8.GetByteCount(HTMLBody ?? "");
                foreach (Attachment a in Attachments) size += new FileInfo(a.PathName).Length;
                return (int)size;
            }
        }

        public void Send()
        {
            if (string.IsNullOrEmpty(To)) throw new InvalidOperationException("There must be at least one name or contact group in the To, Cc, or Bcc box.");
            string outbox = Environment.GetEnvironmentVariable("OUTLOOK_OUTBOX");
            if (string.IsNullOrEmpty(outbox))
                outbox = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Outlook", "Outbox");
            Directory.CreateDirectory(outbox);

            string boundary = "=_" + Guid.NewGuid().ToString("N");
            var mime = new StringBuilder();
            mime.Append("Date: ").Append(DateTime.UtcNow.ToString("r")).Append("\r\n");
            mime.Append("To: ").Append(To).Append("\r\n");
            if (!string.IsNullOrEmpty(CC)) mime.Append("Cc: ").Append(CC).Append("\r\n");
            mime.Append("Subject: =?utf-8?B?").Append(Convert.ToBase64String(Encoding.UTF8.GetBytes(Subject ?? ""))).Append("?=\r\n");
            mime.Append("MIME-Version: 1.0\r\n");
            mime.Append("Content-Type: multipart/mixed; boundary=\"").Append(boundary).Append("\"\r\n\r\n");
            AppendPart(mime, boundary, "text/html; charset=utf-8", null, Encoding.UTF8.GetBytes(HTMLBody ?? ""));
            foreach (Attachment a in Attachments)
                AppendPart(mime, boundary, "application/octet-stream", a.DisplayName, File.ReadAllBytes(a.PathName));
            mime.Append("--").Append(boundary).Append("--\r\n");

            File.WriteAllText(Path.Combine(outbox, DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") + "-" + Guid.NewGuid().ToString("N").Substring(0, 8) + ".eml"), mime.ToString());
        }

        private static void AppendPart(StringBuilder mime, string boundary, string contentType, string fileName, byte[] content)
        {
            mime.Append("--").Append(boundary).Append("\r\n");
            mime.Append("Content-Type: ").Append(contentType).Append("\r\n");
            if (fileName != null) mime.Append("Content-Disposition: attachment; filename=\"").Append(fileName.Replace("\"", "")).Append("\"\r\n");
            mime.Append("Content-Transfer-Encoding: base64\r\n\r\n");
            mime.Append(Convert.ToBase64String(content, Base64FormattingOptions.InsertLineBreaks)).Append("\r\n");
        }
    }

    public class Attachments : IEnumerable
    {
        private readonly List<Attachment> items = new List<Attachment>();
        public int Count { get { return items.Count; } }

        // Source is the file's path; Type and Position are taken as they come (Missing.Value or a
        // number) and the attachments stay in the order they were added.
        public Attachment Add(object Source, object Type = null, object Position = null, object DisplayName = null)
        {
            string path = (string)Source;
            if (!File.Exists(path)) throw new FileNotFoundException("Cannot find this file. Verify the path and file name are correct.", path);
            string name = DisplayName == null || DisplayName is Missing || (string)DisplayName == "" ? Path.GetFileName(path) : Path.GetFileName((string)DisplayName);
            var a = new Attachment { PathName = path, DisplayName = name };
            items.Add(a);
            return a;
        }

        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public class Attachment
    {
        public string PathName { get; internal set; }
        public string DisplayName { get; internal set; }
    }
}
