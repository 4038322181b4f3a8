/*
 * Pairs an empty project line entry subclass with a feed that collects those entries.
 */
using Sage.Common.Metadata;
using Sage.Common.Syndication;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
    public class projectLineTypeFeedEntry : projectLineTypeFeedEntrySchema
    {
    }

    public class projectLineTypeFeed : Feed<projectLineTypeFeedEntry>
    {
    }
}
