namespace LorriTo.Integration.SData.Feeds.GCRM
{
    using Sage.Common.Syndication;

    /// <summary>
    /// Define a custom feed for a given module and schema combination.
    /// </summary>
    public class purchaseOrderTypeFeed : Feed<purchaseOrderTypeFeedEntry>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="purchaseOrderTypeFeed" /> class.
        /// </summary>
        public purchaseOrderTypeFeed()
        {
        }
    }
}
