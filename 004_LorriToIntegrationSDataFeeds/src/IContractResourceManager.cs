using Simply.SData.Utility;

namespace LorriTo.Integration.SData.Feeds
{
    /// <summary>
    /// Interface that provides a template for the class responsbile for creating the correct feed
    /// handler based on a resource kind.
    /// </summary>
    public interface IContractResourceManager
    {
        /// <summary>
        /// Create a FeedHandler for a resource kind.
        /// </summary>
        /// <param name="abstractResourceKind">Resource Kind</param>
        /// <returns>IFeedHandler</returns>
        IFeedHandler CreateFeedHandler(AbstractResourceKind abstractResourceKind);
    }
}
