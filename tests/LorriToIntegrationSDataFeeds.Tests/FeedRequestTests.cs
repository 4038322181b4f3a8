using System;
using System.Net;
using LorriTo.Integration.SData.Feeds.GCRM;
using Sage.Common.Syndication;
using Sage.Integration.Messaging.Model;
using Simply.SData.Utility;
using Xunit;

namespace LorriToIntegrationSDataFeeds.Tests
{
    /// <summary>The handlers' requests through a session, and their resource paths.</summary>
    public class FeedRequestTests
    {
        [Fact]
        public void EntryRequestReadsTheAnswerAndRefusesAWrongStatus()
        {
            GCRMTradingAccountFeedHandler handler = new GCRMTradingAccountFeedHandler();
            LoopbackSession session = new LoopbackSession();
            tradingAccountTypeFeedEntry posted = new tradingAccountTypeFeedEntry { name = "Acme", customerSupplierFlag = "Customer" };
            posted.UUID = Guid.NewGuid();

            tradingAccountTypeFeedEntry answer = Assert.IsType<tradingAccountTypeFeedEntry>(handler.CreateFeedEntryInstance(session, RequestVerb.Post, posted));
            Assert.Equal("Acme", answer.name);
            Assert.Equal(posted.UUID, answer.UUID);

            session.Status = HttpStatusCode.InternalServerError;
            Exception refused = Assert.Throws<Exception>(() => handler.CreateFeedEntryInstance(session, RequestVerb.Post, posted));
            Assert.Equal("Inappropriate HTTP Status code for verb.", refused.Message);
        }

        [Fact]
        public void ResourcePathSplitsIntoRootAndResourceKind()
        {
            GCRMSalesInvoiceFeedHandler handler = new GCRMSalesInvoiceFeedHandler();
            Assert.Equal("salesInvoices", handler.ConcreteResourceKind);

            handler.ResourcePath = "http://127.0.0.1/sdata/invoicing/crmErp/-/invoices";

            Assert.Equal("http://127.0.0.1/sdata/invoicing/crmErp/-", handler.RootResourcePath);
            Assert.Equal("invoices", handler.ConcreteResourceKind);
            Assert.Equal("http://127.0.0.1/sdata/invoicing/crmErp/-/invoices", handler.ResourcePath);
            Assert.Throws<Exception>(() => handler.Key);
        }

        /// <summary>A session whose requests answer with what was posted, written as Atom and read back.</summary>
        private class LoopbackSession : ISDataSession
        {
            public HttpStatusCode Status = HttpStatusCode.OK;

            public string Uri
            {
                get { return "http://127.0.0.1/sdata/invoicing/crmErp/-/tradingAccounts"; }
            }

            public string UriQuery { get; set; }

            public ISDataRequest CreateSDataRequest(string uri, IFeed postFeed, RequestVerb verb)
            {
                return new LoopbackRequest(this, uri, null);
            }

            public ISDataRequest CreateSDataRequest(string uri, FeedEntry postFeedEntry, RequestVerb verb)
            {
                return new LoopbackRequest(this, uri, postFeedEntry);
            }
        }

        private class LoopbackRequest : ISDataRequest
        {
            private readonly LoopbackSession m_session;
            private readonly FeedEntry m_posted;

            public LoopbackRequest(LoopbackSession session, string uri, FeedEntry posted)
            {
                m_session = session;
                m_posted = posted;
                Uri = uri;
            }

            public HttpStatusCode HttpStatusCode
            {
                get { return m_session.Status; }
            }

            public bool IsStatusValidForVerb
            {
                get { return m_session.Status == HttpStatusCode.OK; }
            }

            public string Uri { get; set; }

            public HttpStatusCode Send()
            {
                return HttpStatusCode;
            }

            public HttpStatusCode RequestFeed<T>(Feed<T> feed) where T : FeedEntry, new()
            {
                return HttpStatusCode;
            }

            public HttpStatusCode RequestFeedEntry<T>(T feedEntry) where T : FeedEntry
            {
                IFeedSerializer serializer = (IFeedSerializer)MediaTypeSerializer.CreateInstance(MediaType.Atom);
                using (System.IO.MemoryStream stream = new System.IO.MemoryStream())
                {
                    serializer.SaveToStream(m_posted, stream, null, null);
                    stream.Position = 0;
                    serializer.LoadFromStream(feedEntry, stream);
                }
                return HttpStatusCode;
            }

            public HttpStatusCode RequestFirstPageFeed<T>(Feed<T> feed, out string location) where T : FeedEntry, new()
            {
                location = Uri;
                return HttpStatusCode;
            }
        }
    }
}
