using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using Sage.Common.Syndication;
using Sage.Integration.Messaging.Model;
using Simply.SData.Utility;
using Xunit;
using Server = SDataServer.SDataServer;

namespace SimplySDataUtility.Tests
{
    /// <summary>The SData stand-in server on a free port of 127.0.0.1, three users, two entries a page.</summary>
    public class ServerFixture : IDisposable
    {
        public Server Server;
        public string BaseUrl;

        public ServerFixture()
        {
            TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();

            Server = new Server(port);
            Server.PageSize = 2;
            Server.AddUser("ann@example.com", "secret", "annco");
            Server.AddUser("bob@example.com", "pw2", null);
            Server.AddUser("cy@example.com", "pw3", null);
            Server.Start();
            BaseUrl = "http://127.0.0.1:" + port + "/sdata/app/bb/-/";
        }

        public void Dispose()
        {
            Server.Stop();
        }
    }

    public class userTypeFeedEntry : FeedEntry
    {
        private string _email;

        public string email
        {
            get { return _email; }
            set { SetProperty<string>("email", ref _email, value); }
        }
    }

    /// <summary>A session as the sync's own: requests through SDataRequestProxy with the user's credentials.</summary>
    public class Session : ISDataSession
    {
        private string m_password;

        public Session(string baseUrl, string password)
        {
            Uri = baseUrl;
            m_password = password;
        }

        public List<string> Requested = new List<string>();
        public string Uri { get; private set; }
        public string UriQuery { get; set; }

        public ISDataRequest CreateSDataRequest(string uri, IFeed postFeed, RequestVerb verb)
        {
            Requested.Add(uri);
            SDataRequestProxy request = new SDataRequestProxy(new Uri(uri), postFeed, verb);
            request.SetFromSession("ann@example.com", m_password);
            return request;
        }

        public ISDataRequest CreateSDataRequest(string uri, FeedEntry postFeedEntry, RequestVerb verb)
        {
            Requested.Add(uri);
            SDataRequestProxy request = new SDataRequestProxy(new Uri(uri), postFeedEntry, verb);
            request.SetFromSession("ann@example.com", m_password);
            return request;
        }
    }

    public class FeedAutoPagerTests : IClassFixture<ServerFixture>
    {
        private readonly ServerFixture m_fixture;

        public FeedAutoPagerTests(ServerFixture fixture)
        {
            m_fixture = fixture;
        }

        private static List<string> Emails(IFeedAutoPager pager)
        {
            List<string> emails = new List<string>();
            foreach (userTypeFeedEntry entry in pager)
                emails.Add(entry.email);
            return emails;
        }

        [Fact]
        public void FeedAutoPager_FollowsTheNextLinkToTheSecondPage()
        {
            Session session = new Session(m_fixture.BaseUrl, "secret");
            FeedAutoPager<userTypeFeedEntry> pager = new FeedAutoPager<userTypeFeedEntry>(session, session.Uri + "users");

            Assert.Equal(3, pager.TotalCount);
            Assert.Equal(new string[] { "ann@example.com", "bob@example.com", "cy@example.com" }, Emails(pager));
            Assert.Equal(2, session.Requested.Count);
            Assert.EndsWith("users?startIndex=3&count=2", session.Requested[1]);
            Assert.Equal(3, pager.Digest.Entries[0].tick);
        }

        [Fact]
        public void FeedAutoPager_PostsADigestPagesTheTrackedResultAndEndsIt()
        {
            Session session = new Session(m_fixture.BaseUrl, "secret");
            DigestFeedEntry digest = new DigestFeedEntry();
            digest.Origin = "http://127.0.0.1/sdata/consumer/users";
            DigestEntry known = new DigestEntry();
            known.EndPoint = m_fixture.BaseUrl + "users";
            known.tick = 1;
            digest.Entries = new DigestEntry[] { known };

            FeedAutoPager<userTypeFeedEntry> pager = new FeedAutoPager<userTypeFeedEntry>(session, session.Uri + "users/$syncSource", RequestVerb.POST, digest);

            Assert.StartsWith(m_fixture.BaseUrl + "users/$syncSource('", pager.Location);
            Assert.Equal(new string[] { "bob@example.com", "cy@example.com" }, Emails(pager));
            IFeed noFeed = null;
            Assert.Equal(HttpStatusCode.OK, session.CreateSDataRequest(pager.Location, noFeed, RequestVerb.END).Send());
            Assert.Equal(HttpStatusCode.NotFound, session.CreateSDataRequest(pager.Location, noFeed, RequestVerb.GET).Send());
        }

        [Fact]
        public void FeedAutoPager_RefusedGivesNoEntries()
        {
            Session session = new Session(m_fixture.BaseUrl, "wrong");
            FeedAutoPager<userTypeFeedEntry> pager = new FeedAutoPager<userTypeFeedEntry>(session, session.Uri + "users");

            Assert.Equal(0, pager.TotalCount);
            Assert.Empty(Emails(pager));
        }
    }

    public class SDataLoggerTests
    {
        [Fact]
        public void SDataLogger_CountsSuccessesPerTypeAndFailures()
        {
            SDataLogger logger = SDataLogger.Instance;
            logger.ClearLogging();

            logger.AddInfo("Acme", "created", SDataSyncInfo.SDataType.Customer, true);
            logger.AddCount(SDataSyncInfo.SDataType.Customer, true);
            logger.AddCount(SDataSyncInfo.SDataType.Customer, true);
            logger.AddError("INV-1", "no customer", SDataSyncInfo.SDataType.Invoice);
            logger.AddCount(SDataSyncInfo.SDataType.Invoice, false);

            Assert.Equal(2, logger.GetCount(SDataSyncInfo.SDataType.Customer));
            Assert.Equal(0, logger.GetCount(SDataSyncInfo.SDataType.Invoice));
            Assert.Equal(1, logger.GetFailCount());
            Assert.Equal("Customer", logger.Loggings[0].LoggingTypeText);
            Assert.Equal("Added", logger.Loggings[0].ActionText);
            Assert.Equal(SDataLogger.SDataLoggingLevel.Error, logger.Loggings[1].LoggingLevel);
            Assert.Equal("Conflict", logger.Loggings[1].ActionText);

            logger.ClearLogging();
            Assert.Empty(logger.Loggings);
            Assert.Equal(0, logger.GetCount(SDataSyncInfo.SDataType.Customer));
            Assert.Equal(0, logger.GetFailCount());
        }

        [Fact]
        public void SDataSyncInfo_NamesNoUnknownTypeOrAction()
        {
            Assert.Equal("Updated", SDataSyncInfo.GetString(SDataSyncInfo.SDataAction.Updated));
            Assert.Equal("", SDataSyncInfo.GetString(SDataSyncInfo.SDataType.Unknown));
            Assert.Equal("", SDataSyncInfo.GetString(SDataSyncInfo.SDataAction.Unknown));
        }
    }
}
