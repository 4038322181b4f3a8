namespace LorriTo.Integration.SData.Feeds.GCRM
{
    /// <summary>
    /// The FeedEntry of the SData protocol for the salesInvoices resource.
    /// </summary>
    public class salesInvoiceTypeFeedEntry : salesInvoiceTypeFeedEntrySchema
    {
    }
}
