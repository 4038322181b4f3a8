namespace LorriTo.Integration.SData.Feeds.GCRM
{
    /// <summary>
    /// Thie defines a FeedEntry from the SData protocol for the unitOfMeasureGroups resource.
    /// </summary>
    public class unitOfMeasureGroupTypeFeedEntry : unitOfMeasureGroupTypeFeedEntrySchema
    {
    }
}
