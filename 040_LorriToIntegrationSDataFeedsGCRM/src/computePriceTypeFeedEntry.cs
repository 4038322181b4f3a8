/*
 * Concrete compute-price entry that keeps the request and response name constants unchanged.
 */
namespace LorriTo.Integration.SData.Feeds.GCRM
{
	public class computePriceTypeFeedEntry : computePriceTypeFeedEntrySchema
	{
		public computePriceTypeFeedEntry()
		{
		}
	}
}
