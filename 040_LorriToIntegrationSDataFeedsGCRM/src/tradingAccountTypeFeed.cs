namespace LorriTo.Integration.SData.Feeds.GCRM
{
    /// <summary>
    /// Thie defines a Feed from the SData protocol for the tradingAccounts resource.
    /// </summary>
    public class tradingAccountTypeFeed : Sage.Common.Syndication.Feed<tradingAccountTypeFeedEntry>
    {
    }
}
