namespace LorriTo.Integration.SData.Feeds.GCRM
{
    /// <summary>
    /// The FeedEntry of the SData protocol for the receipts resource.
    /// </summary>
    public class receiptTypeFeedEntry : receiptTypeFeedEntrySchema
    {
    }
}
