using Sage.Common.Syndication;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    /// <summary>
    /// Thie defines a Feed from the SData protocol for the unitOfMeasures resource.
    /// </summary>
    public class unitOfMeasureTypeFeed : Feed<unitOfMeasureTypeFeedEntry>
    {
    }
}
