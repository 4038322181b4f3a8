using System.Xml.XPath;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
    using Sage.Common.Syndication;

    /// <summary>
    /// Define a custom feed for a given module and schema combination.
    /// </summary>
    public class purchaseOrderLineTypeFeedEntry : purchaseOrderLineTypeFeedEntrySchema
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="purchaseOrderLineTypeFeedEntry" /> class.
        /// </summary>
        public purchaseOrderLineTypeFeedEntry()
        {
        }
    }
}
