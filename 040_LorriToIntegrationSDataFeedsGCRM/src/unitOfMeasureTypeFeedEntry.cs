namespace LorriTo.Integration.SData.Feeds.GCRM
{
    /// <summary>
    /// Thie defines a FeedEntry from the SData protocol for the unitOfMeasures resource.
    /// </summary>
    public class unitOfMeasureTypeFeedEntry : unitOfMeasureTypeFeedEntrySchema
    {
    }
}
