using Sage.Common.Syndication;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    /// <summary>
    /// Thie defines a Feed from the SData protocol for the unitOfMeasureGroups resource.
    /// </summary>
    public class unitOfMeasureGroupTypeFeed : Feed<unitOfMeasureGroupTypeFeedEntry>
    {
    }
}
