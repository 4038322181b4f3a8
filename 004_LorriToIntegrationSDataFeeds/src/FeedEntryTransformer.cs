using Sage.Common.Syndication;

namespace LorriTo.Integration.SData.Feeds
{
    /// <summary>This abstract class encapsulates the converter between the SData feed syndication
    /// model and the SimplyCompositeModel. It provides support to take the specialized feed entries of 
    /// SData and convert them to a specific local Simply SOD object.
    /// </summary>
    public abstract class FeedEntryTransformer : IFeedEntryTransformer
    {
        #region IFeedEntryTransformer Members
        /// <summary>Provides the implmentation that converts from a FeedEntry to a SimplyCompositeModel.</summary>
        /// <param name="entry">The entry to convert.</param>
        /// <returns>A SimplyCompositeModel from the given Feed Entry.</returns>
        public abstract SimplyCompositeModel CreateCompositeModel(FeedEntry entry);

        /// <summary>Provides the implmentation that converts from a SimplyCompositeModel to a FeedEntry.</summary>
        /// <param name="model">The model to convert.</param>
        /// <returns>A FeedEntry from the given SimplyCompositeModel.</returns>
        public abstract FeedEntry CreateFeedEntry(SimplyCompositeModel model);
        #endregion
    }
}
