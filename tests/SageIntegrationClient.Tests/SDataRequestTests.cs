using System;
using System.Collections;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Sage.Common.Syndication;
using Sage.Integration.Client;
using Sage.Integration.Client.Model;
using Sage.Integration.Messaging.Model;
using Xunit;
using Server = SDataServer.SDataServer;

namespace SageIntegrationClient.Tests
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
            BaseUrl = "http://127.0.0.1:" + port + "/sdata/app/crmErp/-/";
        }

        public void Dispose()
        {
            Server.Stop();
        }
    }

    public class accountTypeFeedEntry : FeedEntry
    {
        private string _name;
        private decimal _creditLimit;
        private accountTypeFeedEntry _parent;

        public string name
        {
            get { return _name; }
            set { SetProperty<string>("name", ref _name, value); }
        }

        public decimal creditLimit
        {
            get { return _creditLimit; }
            set { SetProperty<decimal>("creditLimit", ref _creditLimit, value); }
        }

        public accountTypeFeedEntry parent
        {
            get { return _parent; }
            set { SetProperty<accountTypeFeedEntry>("parent", ref _parent, value); }
        }
    }

    public class SDataRequestTests : IClassFixture<ServerFixture>
    {
        private readonly ServerFixture m_fixture;

        public SDataRequestTests(ServerFixture fixture)
        {
            m_fixture = fixture;
        }

        private SDataRequest Request(string query, RequestOperation operation)
        {
            SDataRequest request = new SDataRequest(new Uri(m_fixture.BaseUrl + query), operation);
            request.Username = "ann@example.com";
            request.Password = "secret";
            return request;
        }

        [Fact]
        public void Get_ReadsTheFirstPageOfAFeed()
        {
            SDataRequest request = Request("users", new RequestOperation(RequestVerb.Read));
            Feed<accountTypeFeedEntry> feed = new Feed<accountTypeFeedEntry>();

            Assert.Equal(HttpStatusCode.OK, request.RequestFeed(feed));
            Assert.True(request.IsStatusValidForVerb);
            Assert.Equal(3, feed.TotalResults);
            Assert.Equal(2, feed.Entries.Count);
            Assert.Equal("1", feed.Entries[0].Key);
            Assert.EndsWith("users?startIndex=3&count=2", feed.Links.Find(LinkType.Next).Uri);
        }

        [Fact]
        public void Post_SendsAnEntryAndReadsBackTheCreatedOne()
        {
            accountTypeFeedEntry account = new accountTypeFeedEntry();
            account.name = "Acme";
            account.creditLimit = 1500.5m;
            account.parent = new accountTypeFeedEntry();
            account.parent.Key = "42";
            SDataRequest post = Request("accounts", new RequestOperation(RequestVerb.Create, account));

            Assert.Equal(HttpStatusCode.Created, post.RequestFeedEntry(account));
            Assert.True(post.IsStatusValidForVerb);
            Assert.NotNull(account.Key);

            accountTypeFeedEntry read = new accountTypeFeedEntry();
            Assert.Equal(HttpStatusCode.OK, Request("accounts('" + account.Key + "')", new RequestOperation(RequestVerb.Read)).RequestFeedEntry(read));
            Assert.Equal("Acme", read.name);
            Assert.Equal(1500.5m, read.creditLimit);
            Assert.Equal("42", read.parent.Key);
            Assert.False(read.parent.ContainsPayload);
        }

        [Fact]
        public void Put_ReplacesAnEntry()
        {
            accountTypeFeedEntry account = new accountTypeFeedEntry();
            account.name = "Old name";
            Request("accounts", new RequestOperation(RequestVerb.Create, account)).RequestFeedEntry(account);
            account.name = "New name";

            SDataRequest put = Request("accounts('" + account.Key + "')", new RequestOperation(RequestVerb.Put, account));
            Assert.Equal(HttpStatusCode.OK, put.RequestFeedEntry(account));
            Assert.True(put.IsStatusValidForVerb);

            accountTypeFeedEntry read = new accountTypeFeedEntry();
            Request("accounts('" + account.Key + "')", new RequestOperation(RequestVerb.Read)).RequestFeedEntry(read);
            Assert.Equal("New name", read.name);
        }

        [Fact]
        public void FirstPage_PollsTheLocationOfAnAcceptedRequest()
        {
            DigestFeedEntry digest = new DigestFeedEntry();
            digest.Origin = "http://127.0.0.1/sdata/consumer/users";
            digest.Entries = new DigestEntry[0];
            SDataRequest request = Request("users/$syncSource?trackingID=t1", new RequestOperation(RequestVerb.POST, digest));
            Feed<accountTypeFeedEntry> feed = new Feed<accountTypeFeedEntry>();
            string location;

            Assert.Equal(HttpStatusCode.OK, request.RequestFirstPageFeed(feed, out location));
            Assert.EndsWith("users/$syncSource('t1')", location);
            Assert.Equal(3, feed.TotalResults);
            Assert.Equal(m_fixture.BaseUrl + "users", feed.Digest.Entries[0].EndPoint);
            Assert.Equal(3, feed.Digest.Entries[0].tick);
        }

        [Fact]
        public void NotFound_LoadsTheServersDiagnosis()
        {
            SDataRequest request = Request("accounts('999')", new RequestOperation(RequestVerb.Read));

            Assert.Equal(HttpStatusCode.NotFound, request.RequestFeedEntry(new accountTypeFeedEntry()));
            Assert.False(request.IsStatusValidForVerb);
            Assert.Equal("ResourceNotFound", request.Diagnosis.SDataCode);
            Assert.Contains("accounts('999')", request.Diagnosis.Message);
        }

        [Fact]
        public void WrongPassword_IsRefusedWithoutAPromptWhenNotInteractive()
        {
            SDataRequest request = Request("users", new RequestOperation(RequestVerb.Read));
            request.Password = "wrong";

            Assert.Equal(HttpStatusCode.Unauthorized, request.Send());
            Assert.Equal("wrong", request.Password);
        }

        [Fact]
        public void BeginSend_SendsOnAnotherThread()
        {
            SDataRequest request = Request("users", new RequestOperation(RequestVerb.Read));
            ManualResetEvent called = new ManualResetEvent(false);

            IAsyncResult result = request.BeginSend(delegate(IAsyncResult r) { called.Set(); });
            using (HttpWebResponse response = SDataRequest.EndSend(result))
                Assert.Equal(HttpStatusCode.OK, response.StatusCode);
            Assert.True(called.WaitOne(5000));
        }

        [Fact]
        public void EndSend_ThrowsWhenTheServerCantBeReached()
        {
            TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            SDataRequest request = new SDataRequest(new Uri("http://127.0.0.1:" + port + "/sdata/app/crmErp/-/users"), new RequestOperation(RequestVerb.Read));

            Assert.Throws<WebException>(() => SDataRequest.EndSend(request.BeginSend(null)));
        }

        [Fact]
        public void FindCredentials_TakesTheProducerCredentialsOfTheUrlsProductAndDataset()
        {
            Consumer consumer = new Consumer();
            SDataRequest request = new SDataRequest(new Uri("http://127.0.0.1/sdata/app/crmErp/annco/users"));

            request.FindCredentials(consumer);

            Assert.Equal("app/annco", consumer.Asked);
            Assert.Equal("producer", request.Username);
            Assert.Equal("producer-password", request.Password);
        }

        private class Consumer : IConsumerManagementService, IConsumerUserCredentialsCollection, IConsumerUserCredentials
        {
            public string Asked;

            public void RegisterServers() { }
            public string Product { get; set; }
            public string CompanyDataset { get; set; }
            public string Username { get; set; }
            public IConsumerUserCredentialsCollection Users { get { return this; } }

            public IConsumerUserCredentials Find(string product, string companyDataset, string username, string producerProduct, string producerCompanyDataset)
            {
                Asked = producerProduct + "/" + producerCompanyDataset;
                return this;
            }

            public IConsumerUserCredentials this[int index] { get { return this; } }
            public int Count { get { return 1; } }
            public void Add(string product, string companyDataset, string username, string producerProduct, string producerCompanyDataset, string producerUsername, string producerPassword, bool enabled) { }
            public void Remove(IConsumerUserCredentials credentials) { }
            public void Refresh() { }
            public IEnumerator GetEnumerator() { return new object[] { this }.GetEnumerator(); }

            public string ProducerProduct { get { return "app"; } }
            public string ProducerUsername { get { return "producer"; } }
            public string ProducerCompanyDataset { get { return "annco"; } }
            public string ProducerPassword { get { return "producer-password"; } }
            public bool Enabled { get; set; }
        }
    }
}
