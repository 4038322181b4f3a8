using System;
using Simply.Domain.Utility;
using Sage.Common.Syndication;
using Simply.SData.Utility;
using LorriTo.DataTypes;
using Sage.Integration.Messaging.Model;

namespace LorriTo.Integration.SData.Feeds
{
    /// <summary>
    /// The FeedHandler interface defines the operations that are performed by the concrete FeedHandler
    /// in order to process incoming and outgoing data. The interface also defines the collection
    /// vs object approach for retrieving data sets as well as acquiring underlying instance specific tools
    /// that are used by the concrete instances based on the type of data coming in.
    /// </summary>
    public interface IFeedHandler
    {
        /// <summary>
        /// Gets whether incoming resources should be matched against existing local ones.
        /// </summary>
        bool LinkExisting { get;}

        /// <summary>This is a specialized interface that is implemented as a glue between the existing SData syndication model
        /// and the Simply Object Data model. The intent is that one develops the ConcreteFeedEntryTransformer that provides the
        /// support to take the specialized feeds and feed entries of SData and convert them to a local Simply SOD object which
        /// will be one of the Entity or POCO models that are typically used in a programming scenario where Simply is involved.
        ///
        /// Note that local in this sense is to indicate that the Simply data is local to the site using SData (synchronization)
        /// and the SData data is local to the SData instance.
        /// </summary>
        IFeedEntryTransformer Transformer { get;}
        
        /// <summary>
        /// Gets or sets the root resource path.
        /// </summary>
        string RootResourcePath {get;set;}

        /// <summary>
        /// Gets or sets the resource path. This is a concatenation of the root resource path plus the concrete resource kind.
        /// </summary>
        string ResourcePath {get;set;}

        /// <summary>
        /// Gets or sets the concrete resource kind. This is a tool allowing a more advanced user to get at the underlying
        /// resource kind. Normally this is the same as the default (DefaultConcreteResourceKind).
        /// </summary>
        string ConcreteResourceKind {get;set;}

        /// <summary>
        /// Gets the specific default for this type of handler.
        /// </summary>
        string DefaultConcreteResourceKind{get;}
        
        /// <summary>
        /// Gets or sets the name. This name is the specific named object that a system has. For example, if a suspended/completed RH system
        /// had three ADO instances, one might give one a name of SCP and the the other two a name of Sims (no spaces).
        /// </summary>
        string Key{get;set;}

        /// <summary>
        /// Retrieves a list of members in a collection as returned by the REST API server.
        /// </summary>
        /// <param name="session">The session to use to request data.</param>
        /// <returns>An IFeedAutoPager.</returns>
        IFeedAutoPager CreateFeedAutoPager(ISDataSession session);

        /// <summary>
        /// Retrieve an object from the REST API server.
        /// </summary>
        /// <param name="session">The session to use to request data.</param>
        /// <param name="verb">The HTTP API verb to use to request data.</param>
        /// <returns>A typed instance of an object</returns>
        IFeed CreateFeedInstance(ISDataSession session, RequestVerb verb);

        /// <summary>
        /// Retrieve an object from the REST API server.
        /// </summary>
        /// <param name="session">The session to use to request data.</param>
        /// <param name="verb">The HTTP API verb to use to request data.</param>
        /// <param name="postFeed">If this is a non GET API verb, this contains the feed body.</param>
        /// <returns>A typed instance of an object</returns>
        IFeed CreateFeedInstance(ISDataSession session, RequestVerb verb, IFeed postFeed);

        /// <summary>
        /// Retrieve an entry from the REST API server.
        /// </summary>
        /// <param name="session">The session to use to request data.</param>
        /// <param name="verb">The HTTP API verb to use to request data.</param>
        /// <param name="postFeedEntry">If this is a non GET API verb, this contains the body.</param>
        /// <returns>An IFeedAutoPager.</returns>
        IFeedAutoPager CreateFeedAutoPager(ISDataSession session, RequestVerb verb, FeedEntry postFeedEntry);

        /// <summary>
        /// Retrieve an entry from the REST API server.
        /// </summary>
        /// <param name="session">The session to use to request data.</param>
        /// <param name="verb">The HTTP API verb to use to request data.</param>
        /// <returns>A typed instance of an object</returns>
        FeedEntry CreateFeedEntryInstance(ISDataSession session, RequestVerb verb);

        /// <summary>
        /// Retrieve an entry from the REST API server.
        /// </summary>
        /// <param name="session">The session to use to request data.</param>
        /// <param name="verb">The HTTP API verb to use to request data.</param>
        /// <param name="postFeedEntry">If this is a non GET API verb, this contains the body.</param>
        /// <returns>A typed instance of an object</returns>
        FeedEntry CreateFeedEntryInstance(ISDataSession session, RequestVerb verb, FeedEntry postFeedEntry);


        /// <summary>
        /// Retrieves a list of members in a collection as returned by the REST API server.
        /// </summary>
        /// <param name="session">The session to use to request data.</param>
        /// <param name="uri">The URI to access.</param>
        /// <param name="verb">The HTTP API verb to use to request data.</param>
        /// <returns>A typed list instance with the records requested.</returns>
        IFeed CreateFeedInstance(ISDataSession session, string uri, RequestVerb verb);

        /// <summary>
        /// Retrieve an instance from the REST API server.
        /// </summary>
        /// <param name="session">The session to use to request data.</param>
        /// <param name="uri">The URI to access.</param>
        /// <param name="verb">The HTTP API verb to use to request data.</param>
        /// <returns>A typed instance of an object</returns>
        FeedEntry CreateFeedEntryInstance(ISDataSession session, string uri, RequestVerb verb);


        /// <summary>
        /// Find a local resource that matches the feed entry's unique identifier.
        /// </summary>
        /// <param name="feedEntry">The feed entry to use to extract the key from.</param>
        /// <returns>An object of some type that is based on a Simply Data object.</returns>
        SimplyCompositeModel FindLocalResourceByUUID(FeedEntry feedEntry);

        /// <summary>
        /// Locates a Simply POCO based on the resource id of a feed entry.
        /// </summary>
        /// <param name="feedEntry">The entry use when looking for unique info.</param>
        /// <returns>A Simply POCO model type that is the local version of the object indicated by the entry; otherwise null.</returns>
        ICanHasUUID FindLocalResourceByUnique(FeedEntry feedEntry);

        /// <summary>
        /// Can this dataset be skipped in some sense that should be programmed in the derived class.
        /// </summary>
        /// <param name="feedEntry">The feed entry to check.</param>
        /// <returns>True if the entry is to be skipped.</returns>
        bool SkipSync(FeedEntry feedEntry);
    }
}
