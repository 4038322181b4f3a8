/*
 * Typed feed of salesOrderTypeFeedEntry items on the generic syndication Feed base, adding no
 * members.
 */
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    using Sage.Common.Syndication;
    
    public class salesOrderTypeFeed : Feed<salesOrderTypeFeedEntry>
    {
        public salesOrderTypeFeed()
        {
        }
    }
}
