// Stand-in for the SData SDK (Sage.Integration.Messaging.Model): the verb and body of one request.
using System.Collections.ObjectModel;
using Sage.Common.Syndication;

namespace Sage.Integration.Messaging.Model
{
    /// <summary>
    /// The verbs of a request. The parts name them in three ways (Read/Create/Update/Delete/Batch,
    /// GET/POST/Put, Post); the names of one HTTP method share its value. END ends a tracked (202)
    /// operation: a DELETE of its tracking URL.
    /// </summary>
    public enum RequestVerb
    {
        Read,
        Create,
        Update,
        Delete,
        Batch,
        GET = Read,
        POST = Create,
        Post = Create,
        Put = Update,
        END = Delete
    }

    public class RequestOperation
    {
        public RequestOperation(RequestVerb verb)
        {
            Verb = verb;
            MediaType = MediaType.Atom;
            TextEncoding = TextEncoding.Utf8;
        }

        public RequestOperation(RequestVerb verb, FeedEntry feedEntry)
            : this(verb)
        {
            FeedEntry = feedEntry;
        }

        public RequestOperation(RequestVerb verb, IFeed feed)
            : this(verb)
        {
            Feed = feed;
        }

        public RequestVerb Verb { get; set; }
        public MediaType MediaType { get; set; }
        public string ETag { get; set; }
        public FeedEntry FeedEntry { get; set; }
        public IFeed Feed { get; set; }
        public string Text { get; set; }
        public TextEncoding TextEncoding { get; set; }

        public static string GetVerbName(RequestVerb verb)
        {
            switch (verb)
            {
                case RequestVerb.Create:
                case RequestVerb.Batch:
                    return "POST";
                case RequestVerb.Update:
                    return "PUT";
                case RequestVerb.Delete:
                    return "DELETE";
                default:
                    return "GET";
            }
        }
    }

    public class RequestOperationCollection : Collection<RequestOperation>
    {
    }
}
