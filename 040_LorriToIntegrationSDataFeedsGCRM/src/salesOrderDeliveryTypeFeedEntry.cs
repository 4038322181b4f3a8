/*
 * Feed entry class that takes all its members from its schema base class and adds only a public
 * parameterless constructor.
 */
using System.Xml.Serialization;
using System.Linq.Expressions;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
    public class salesOrderDeliveryTypeFeedEntry : salesOrderDeliveryTypeFeedEntrySchema
    {
        public salesOrderDeliveryTypeFeedEntry()
        {
        }
    }
}
