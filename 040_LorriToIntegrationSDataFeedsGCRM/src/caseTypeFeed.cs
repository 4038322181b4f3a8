/*
 * A typed syndication feed of caseTypeFeedEntry entries that adds no members.
 */
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    public class caseTypeFeed:Sage.Common.Syndication.Feed<caseTypeFeedEntry>
   {
        #region Constructor
       public caseTypeFeed()
        { }
        #endregion

    }
}
