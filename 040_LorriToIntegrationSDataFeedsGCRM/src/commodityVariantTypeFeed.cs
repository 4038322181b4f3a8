/*
 * A syndication feed typed to commodity variant entries, with no added members.
 */
namespace LorriTo.Integration.SData.Feeds.GCRM
{
	public class commodityVariantTypeFeed : Sage.Common.Syndication.Feed<commodityVariantTypeFeedEntry>
	{
		public commodityVariantTypeFeed()
		{
		}
	}
}
