/*
 * Concrete contact group entry that adds nothing to its schema base.
 */
namespace LorriTo.Integration.SData.Feeds.GCRM
{
	public class contactGroupTypeFeedEntry : contactGroupTypeFeedEntrySchema
	{
		public contactGroupTypeFeedEntry()
		{
		}
	}
}
