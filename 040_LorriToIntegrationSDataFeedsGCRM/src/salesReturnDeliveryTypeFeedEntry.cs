/*
 * Feed entry type that takes all its members from its schema base class and adds none of its own.
 */
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    public class salesReturnDeliveryTypeFeedEntry : salesReturnDeliveryTypeFeedEntrySchema
    {
        public salesReturnDeliveryTypeFeedEntry()
        {
        }
    }
}
