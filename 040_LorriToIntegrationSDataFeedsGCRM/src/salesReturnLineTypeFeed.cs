/*
 * Typed feed of salesReturnLineTypeFeedEntry items whose behaviour all comes from the generic Feed
 * base class.
 */
using Sage.Common.Syndication;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
    public class salesReturnLineTypeFeed : Feed<salesReturnLineTypeFeedEntry>
    {
        public salesReturnLineTypeFeed()
        {
        }
    }
}
