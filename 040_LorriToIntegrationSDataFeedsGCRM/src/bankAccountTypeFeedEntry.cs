/*
 * An entry type that adds only a parameterless constructor over bankAccountTypeFeedEntrySchema.
 */
using System.Xml.Serialization;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
    public class bankAccountTypeFeedEntry : bankAccountTypeFeedEntrySchema
    {
        public bankAccountTypeFeedEntry() :base()
        { }
    }
}
