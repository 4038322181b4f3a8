/*
 * Concrete commodity entry that adds nothing to its schema base.
 */
namespace LorriTo.Integration.SData.Feeds.GCRM
{
	public class commodityTypeFeedEntry : commodityTypeFeedEntrySchema
	{
		public commodityTypeFeedEntry()
		{
		}
	}
}
