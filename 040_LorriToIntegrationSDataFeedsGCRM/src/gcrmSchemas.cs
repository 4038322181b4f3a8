// Contract classes of the crmErp 2008 contract (invoicing service) that the feeds of this part name but
// that the sync does not read or write: their payloads stay empty.
using System.ComponentModel;
using Sage.Common.Syndication;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    [Browsable(false)]
    public class bankAccountTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class commodityTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class contactGroupTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class costCentreTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class departmentTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class emailTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class financialAccountTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class financialPeriodTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class locationTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class priceListTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class projectLineTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class purchaseCreditTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class purchaseOrderLineTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class purchaseReturnTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class salesCreditTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class salesCreditLineTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class salesOrderTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class salesOrderDeliveryTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class salesOrderLineTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class salesReturnDeliveryTypeFeedEntrySchema : FeedEntry
    {
    }

    [Browsable(false)]
    public class salesReturnLineTypeFeedEntrySchema : FeedEntry
    {
    }

    public class salesOrderTypeFeedEntry : salesOrderTypeFeedEntrySchema
    {
    }

    public class caseTypeFeedEntry : FeedEntry
    {
    }

    public class contactTypeFeedEntry : FeedEntry
    {
    }

    public class projectTypeFeedEntry : FeedEntry
    {
    }

    public class purchaseOrderTypeFeedEntry : FeedEntry
    {
    }

    public class salesReturnTypeFeedEntry : FeedEntry
    {
    }
}
