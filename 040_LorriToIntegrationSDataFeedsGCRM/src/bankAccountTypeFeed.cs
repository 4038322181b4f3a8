/*
 * A typed feed whose entries are bankAccountTypeFeedEntry, built on the generic syndication Feed.
 */
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    public class bankAccountTypeFeed:Sage.Common.Syndication.Feed<bankAccountTypeFeedEntry>
    {
        #region Constructor
        public bankAccountTypeFeed()
        { }
        #endregion 
    }
}
