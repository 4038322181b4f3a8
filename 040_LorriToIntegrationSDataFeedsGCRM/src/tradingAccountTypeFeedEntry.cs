namespace LorriTo.Integration.SData.Feeds.GCRM
{
    /// <summary>
    /// Thie defines a FeedEntry from the SData protocol for the tradingAccounts resource.
    /// </summary>
    public class tradingAccountTypeFeedEntry : tradingAccountTypeFeedEntrySchema
    {
    }
}
