/*
 * Feed typed to hold salesOrderLineTypeFeedEntry items; all behaviour comes from the generic
 * Sage.Common.Syndication.Feed base class.
 */
using System.Xml.Serialization;
using System.Linq.Expressions;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
    public class salesOrderLineTypeFeed : Sage.Common.Syndication.Feed<salesOrderLineTypeFeedEntry>
    {
        public salesOrderLineTypeFeed()
        {
        }
    }
}
