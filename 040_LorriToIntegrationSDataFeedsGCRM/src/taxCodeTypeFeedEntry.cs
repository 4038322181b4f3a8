namespace LorriTo.Integration.SData.Feeds.GCRM
{
    /// <summary>
    /// The FeedEntry of the SData protocol for the taxCodes resource.
    /// </summary>
    public class taxCodeTypeFeedEntry : taxCodeTypeFeedEntrySchema
    {
    }
}
