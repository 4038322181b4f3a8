/*
 * Concrete commodity variant entry; all its properties come from its schema base.
 */
namespace LorriTo.Integration.SData.Feeds.GCRM
{
	public class commodityVariantTypeFeedEntry : commodityVariantTypeFeedEntrySchema
	{
		public commodityVariantTypeFeedEntry()
		{
		}
	}
}
