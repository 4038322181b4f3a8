using System.Xml.XPath;
using Sage.Integration.Server.Model.Feeds.Utility;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
    using Sage.Common.Syndication;
    using Sage.Integration.Server.Model.Feeds.Utility;
    using LorriTo.Integration.SData.Feeds.Utility;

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
