/*
 * A syndication feed typed to compute-price entries, with no added members.
 */
namespace LorriTo.Integration.SData.Feeds.GCRM
{
	public class computePriceTypeFeed : Sage.Common.Syndication.Feed<computePriceTypeFeedEntry>
	{
		public computePriceTypeFeed()
		{
		}
	}
}
