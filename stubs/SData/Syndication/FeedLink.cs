// Stand-in for the SData SDK (Sage.Common.Syndication): Atom links of feeds and entries.
using System.Collections.Generic;

namespace Sage.Common.Syndication
{
    public enum LinkType
    {
        Self,
        Next,
        Previous,
        First,
        Last
    }

    public class FeedLink
    {
        public FeedLink()
        {
        }

        public FeedLink(string uri, LinkType linkType, MediaType mediaType, string title)
        {
            Uri = uri;
            LinkType = linkType;
            MediaType = mediaType;
            Title = title;
        }

        public string Uri { get; set; }
        public LinkType LinkType { get; set; }
        public MediaType MediaType { get; set; }
        public string Title { get; set; }
    }

    public class FeedLinkCollection : List<FeedLink>
    {
        /// <summary>
        /// The first link of the given kind; a link without a Uri when there is none (so the caller
        /// reads Uri == null for a missing next page).
        /// </summary>
        public FeedLink Find(LinkType linkType)
        {
            foreach (FeedLink link in this)
            {
                if (link.LinkType == linkType)
                    return link;
            }
            return new FeedLink();
        }
    }
}
