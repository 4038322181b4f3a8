using System;
using Sage.Common.Syndication;
using Simply.Domain.Utility;

namespace LorriTo.Integration.SData.Feeds
{
    /// <summary>This is a specialized interface that is implemented as a glue between the existing SData syndication model
    /// and the Simply Object Data model. The intent is that one develops the ConcreteFeedEntryTransformer that provides the
    /// support to take the specialized feeds and feed entries of SData and convert them to a local Simply SOD object which
    /// will be one of the Entity or POCO models that are typically used in a programming scenario where Simply is involved.
    ///
    /// Note that local in this sense is to indicate that the Simply data is local to the site using SData (synchronization)
    /// and the SData data is local to the SData instance (the incoming records to connsume).
    ///
    /// The transformer is intended to connect the incoming SData models into the Simply Object Data Model
    /// to facilitiate use by the programmer of the SODM. Typically there are two sets of data used, incoming and 
    /// target. Here this generates an instance of the local Simply data model. Since it is only one way the common entity model
    /// is not used since that complicated scenario is not satisfied. The naming convention for the Local models is Entity some
    /// kind of name followed by Local, such as SalesOrderLocal. 
    /// 
    /// Note, though that the Transformer does not attempt to save the record, simply build it, the FeedHandler 
    /// is responsible for the saving of the generated record and error handling.
    /// </summary>    
    public interface IFeedEntryTransformer
    {
        /// <summary>Provides the implmentation that converts from a FeedEntry to a SODLocal model.</summary>
        /// <param name="entry">The entry to convert.</param>
        /// <returns>A SimplyCompositModel instance, possibly with the Data property set to null if there is an error.</returns>
        SimplyCompositeModel CreateCompositeModel(FeedEntry entry);

        /// <summary>Provides the implementation that converts from a SimplyCompositeModel to a FeedEntry.</summary>
        /// <param name="model">The model to convert.</param>
        /// <returns>A FeedEntry from the given SimplyCompositeModel.</returns>
        FeedEntry CreateFeedEntry(SimplyCompositeModel model);
    }
}
