/*
 * Chooses the SData session implementation and can narrow the sync task list, based on a local
 * settings file whose path comes from the BBSDataIni app setting. The file's first line supplies a
 * server URL template and its second line a task index. GetURL and GetTask reread the file on
 * every call and treat a missing or unreadable file as empty lines. The file's existence alone
 * turns on IgnoreAllCertificateErrors.
 */
using System;
using Simply.Domain.Security;
using Simply.Domain.Utility;
using Simply.SData.Utility;
using System.IO;

namespace Simply.SData
{
    public class SDataFactory
    {
        /// <summary>
        /// The setting is combined with the application base directory. The fallback is a rooted
        /// path, and Path.Combine returns a rooted second argument unchanged, so the fallback
        /// ignores the base directory. This value is computed once, when the class is first used.
        /// </summary>
        private static readonly string STUBSERVERINI = Path.Combine(AppDomain.CurrentDomain.BaseDirectory,
            System.Configuration.ConfigurationManager.AppSettings["BBSDataIni"] ?? "c:\\BBSData.ini");

        public static bool IgnoreAllCertificateErrors
        {
            get
            {
                return File.Exists(STUBSERVERINI);
            }
        }

        /// <summary>
        /// There are three outcomes: no URL gives the default SDataSessionBB, a URL containing
        /// "localhost" in any letter case gives a stub server session, and any other URL gives an
        /// SDataSessionBB built with that URL template.
        /// </summary>
        public static SDataSession CreateBillingBossSDataSession(LoginModel model)
        {
            string url = GetURL();

            if (url == "")
            {
                return new SDataSessionBB(model);
            }

            if (url.ToLower().Contains("localhost"))
            {
                return new SDataSessionStubServer(model, url);
            }

            return new SDataSessionBB(model, url);
        }

        public static void FormatTaskList(SyncTaskList list)
        {
            string strIndex = GetTask();

            if (strIndex == "")
            {
                return;
            }

            // With a second line of "2" and five tasks, the list is reduced to the third pair
            // alone; an index outside 0..Count-1 leaves the list untouched. A non-numeric line
            // makes int.Parse throw FormatException to the caller.
            int index = int.Parse(strIndex);

            if (index < 0 || index >= list.Count)
            {
                return;
            }

            // The pair must be read before Clear, which would otherwise remove it.
            SDataSyncTaskPair taskPair = list[index];
            list.Clear();
            list.Add(taskPair);            
        }

        public static string GetURL()
        {
            string strURL = null;
            // Any exception, including a missing file, is swallowed and leaves strURL null, which
            // is returned as "".
            try
            {
                StreamReader sr = new StreamReader(STUBSERVERINI);
                strURL = sr.ReadLine();
                sr.Close();
            }
            catch (Exception)
            {
            }
            if (strURL == null || strURL == "")
            {
                return "";
            }
            // A non-empty first line gets a trailing slash and then two placeholders; for example,
            // "x" becomes "x/{0}/{1}/".
            if (!strURL.EndsWith("/"))
            {
                strURL += "/";
            }
            strURL += "{0}/{1}/";

            return strURL;
        }

        private static string GetTask()
        {
            string strIndex = null;
            try
            {
                StreamReader sr = new StreamReader(STUBSERVERINI);
                strIndex = sr.ReadLine();
                // The first ReadLine skips the URL line and only the second line is kept; a file
                // with fewer than two lines yields "".
                strIndex = sr.ReadLine();
                sr.Close();
            }
            catch (Exception)
            {
            }
            if (strIndex == null || strIndex == "")
            {
                strIndex = "";
            }
            return strIndex;
        }
    }
}
