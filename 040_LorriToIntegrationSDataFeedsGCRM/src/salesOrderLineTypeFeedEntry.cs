/*
 * Concrete entry class that inherits all members from its schema base and adds none.
 */
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    public class salesOrderLineTypeFeedEntry : salesOrderLineTypeFeedEntrySchema
    {
        public salesOrderLineTypeFeedEntry()
        {
        }
    }
}
