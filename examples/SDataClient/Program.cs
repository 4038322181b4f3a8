// Example: the host's part of the SData client (002, 010, 006) against the SData stand-in server
// (stubs/SDataServer, started first, see README.md): a session that hands out SDataRequestProxy requests
// with the user's credentials; the users feed read through FeedAutoPager over its pages; one trading
// account posted through SDataRequestProxy; HashHelper and TranslationManager of 002 on the given text.
//   SDataClient.exe <base url, e.g. http://127.0.0.1:8399/sdata/app/crmErp/-/> <email> <password> [text]
using System;
using System.Globalization;
using System.Net;
using System.Resources;
using System.Xml.Serialization;
using Sage.Common.Syndication;
using Sage.Integration.Messaging.Model;
using Sage.Utilities;
using Sage.Utilities.Globalization;
using Simply.SData.Utility;

namespace SDataClient
{
    [DefaultCulture("en")]
    [TranslationFile("French", "fr")]
    [TranslationResources(typeof(Strings))]
    public static class Program
    {
        public static int Main(string[] args)
        {
            if (args.Length < 3)
            {
                Console.Error.WriteLine("usage: SDataClient.exe <base url> <email> <password> [text]");
                return 2;
            }
            string baseUrl = args[0].EndsWith("/") ? args[0] : args[0] + "/";
            Session session = new Session(baseUrl, args[1], args[2]);

            FeedAutoPager<UserEntry> users = new FeedAutoPager<UserEntry>(session, baseUrl + "users");
            Console.WriteLine("users feed: {0} entries", users.TotalCount);
            foreach (UserEntry user in users)
                Console.WriteLine("  user {0}: {1} (dataset {2})", user.Key, user.email, user.dataset ?? "-");
            Console.WriteLine("pages requested: {0}", session.Requests);

            TradingAccountEntry account = new TradingAccountEntry();
            account.Title = args.Length > 3 ? args[3] : "Example customer";
            account.name = account.Title;
            account.customerSupplierFlag = "Customer";
            SDataRequestProxy post = new SDataRequestProxy(new Uri(baseUrl + "tradingAccounts"), account, RequestVerb.Create);
            post.SetFromSession(args[1], args[2]);
            HttpStatusCode status = post.RequestFeedEntry(account);
            Console.WriteLine("posted tradingAccount \"{0}\": {1} {2}, key {3}", account.name, (int)status, status, account.Key);

            Console.WriteLine("HashHelper.ComputeHash(\"{0}\") = {1}", account.name, HashHelper.ComputeHash(account.name));
            TranslationManager.Current.LoadFromType("SDataClient", typeof(Program));
            foreach (string text in new string[] { "Users read", "Entry posted" })
                Console.WriteLine("TranslationManager fr: \"{0}\" -> \"{1}\"", text,
                    TranslationManager.Current.GetLocalizedString("SDataClient", text, CultureInfo.GetCultureInfo("fr-CA")));
            return status == HttpStatusCode.Created ? 0 : 1;
        }
    }

    /// <summary>The session: requests of the base URL, with the user's credentials; counts the requests.</summary>
    public class Session : ISDataSession
    {
        private string m_baseUrl;
        private string m_user;
        private string m_password;

        public Session(string baseUrl, string user, string password)
        {
            m_baseUrl = baseUrl;
            m_user = user;
            m_password = password;
        }

        public int Requests { get; private set; }

        public string Uri
        {
            get { return m_baseUrl + UriQuery; }
        }

        public string UriQuery { get; set; }

        public ISDataRequest CreateSDataRequest(string uri, IFeed postFeed, RequestVerb verb)
        {
            Requests++;
            SDataRequestProxy request = new SDataRequestProxy(new Uri(uri), postFeed, verb);
            request.SetFromSession(m_user, m_password);
            return request;
        }

        public ISDataRequest CreateSDataRequest(string uri, FeedEntry postFeedEntry, RequestVerb verb)
        {
            Requests++;
            SDataRequestProxy request = new SDataRequestProxy(new Uri(uri), postFeedEntry, verb);
            request.SetFromSession(m_user, m_password);
            return request;
        }
    }

    [XmlType("user")]
    public class UserEntry : FeedEntry
    {
        public string email { get; set; }
        public string dataset { get; set; }
    }

    [XmlType("tradingAccount", Namespace = "http://schemas.sdata.example/crmErp/2008")]
    public class TradingAccountEntry : FeedEntry
    {
        private string _name;
        private string _customerSupplierFlag;

        public string name
        {
            get { return _name; }
            set { SetProperty<string>("name", ref _name, value); }
        }

        public string customerSupplierFlag
        {
            get { return _customerSupplierFlag; }
            set { SetProperty<string>("customerSupplierFlag", ref _customerSupplierFlag, value); }
        }
    }

    /// <summary>The example's translation table (Strings.resx).</summary>
    internal static class Strings
    {
        internal static ResourceManager ResourceManager
        {
            get { return new ResourceManager("SDataClient.Strings", typeof(Strings).Assembly); }
        }
    }
}
