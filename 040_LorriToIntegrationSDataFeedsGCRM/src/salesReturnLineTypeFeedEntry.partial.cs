/*
 * Derives a sales return line entry from its schema base class, adding no fields or behaviour
 * beyond a public parameterless constructor.
 */
using Sage.Common.Syndication;
using System.Dynamic;
using Cultures = System.Globalization;
using System.Runtime.CompilerServices;
using System.Data.Common;
using System.Xml.Serialization;


namespace LorriTo.Integration.SData.Feeds.GCRM
{
    public class salesReturnLineTypeFeedEntry : salesReturnLineTypeFeedEntrySchema
    {
        public salesReturnLineTypeFeedEntry() { }
    }
}
