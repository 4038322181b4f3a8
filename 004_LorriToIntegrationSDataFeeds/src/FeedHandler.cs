using System;
using Sage.Common.Syndication;
using Sage.Integration.Messaging.Model;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using CyveVo.DataAccess.EntityFilters;
using Sage.DALRONO.RALNONO.Framework.Common;
using Simply.Domain.Utility;
using Simply.SData.Utility;
using LorriTo.Domain.Entities;
using LorriTo.Domain.Entities.Collections;
using LorriTo.DataTypes;

namespace LorriTo.Integration.SData.Feeds
{
    /// <summary>
    /// This is the base FeedHandler. It holds the methods that all FeedHandlers need and provide some base functionality.
    /// If a new type of resource is wanted then a subclass of FeedHandler should be created.
    /// </summary>
    public abstract class FeedHandler : IFeedHandler
    {
        /// <summary>This is an implementation of an abstract method. The specific handler should implement the method.</summary>
        protected abstract object LoadLocalResource(int id);
        /// <summary>This is an implementation of an abstract method. The specific handler should implement the method.</summary>
        protected abstract int GetResourceId(FeedEntry feedEntry);
        /// <summary>This is an implementation of an abstract method. The specific handler should implement the method.</summary>
        protected abstract SimplyCompositeModel CreateSimplyCompositeModel();

        /// <summary>
        /// Return an instance of the specific FeedHandler IFeedAutoPager
        /// </summary>
        /// <param name="session">The user associated with this autpager.</param>
        /// <returns>An instance of a IFeedAutoPager for this object type.</returns>
        public abstract IFeedAutoPager CreateFeedAutoPager(ISDataSession session);

        /// <summary>
        /// Create a instance of IFeed of the corresponding type of FeedEntry that is provided by the FeedHandler
        /// </summary>
        /// <param name="session">The session to use to request data.</param>
        /// <param name="uri">The URI to call.</param>
        /// <param name="verb">The HTTP API verb to use to request data.</param>
        /// <returns>A reference to the instance of a feed with the corresponding type of the feed entry provided by this FeedHandler.</returns>
        public abstract IFeed CreateFeedInstance(ISDataSession session, string uri, RequestVerb verb);

        /// <summary>
        /// Create a instance of FeedEntry of this FeedHandler's type
        /// </summary>
        /// <param name="session">The session to use to request data.</param>
        /// <param name="uri">The URI to call.</param>
        /// <param name="verb">The HTTP API verb to use to request data.</param>
        /// <returns>A reference to the instance of a FeedEntry of this FeedHandler's type.</returns>
        public abstract FeedEntry CreateFeedEntryInstance(ISDataSession session, string uri, RequestVerb verb);

        /// <summary>
        /// Create a instance of IFeed of the corresponding type of FeedEntry that is provided by the FeedHandler
        /// </summary>
        /// <param name="session">The session to use to request data.</param>
        /// <param name="verb">The HTTP API verb to use to request data.</param>
        /// <param name="postFeed">The feed to send over the wire to the server on non get calls.</param>
        /// <returns>A reference to the instance of a feed with the corresponding type of the feed entry provided by this FeedHandler.</returns>
        public abstract IFeed CreateFeedInstance(ISDataSession session, RequestVerb verb, IFeed postFeed);

        /// <summary>
        /// Return an instance of the specific FeedHandler IFeedAutoPager
        /// </summary>
        /// <param name="session">The user associated with this autpager.</param>
        /// <param name="verb">The HTTP API verb to use to request this instance of FeedEntry.</param>
        /// <param name="postFeedEntry">FeedEntry Object to send over the wire to the server on non get calls.</param>
        /// <returns>An instance of a IFeedAutoPager for this object type.</returns>
        public abstract IFeedAutoPager CreateFeedAutoPager(ISDataSession session, RequestVerb verb, FeedEntry postFeedEntry);

        /// <summary>
        /// Create a FeedEntry of this FeedHandler's type
        /// </summary>
        /// <param name="session">The session to use to request data.</param>
        /// <param name="verb">The HTTP API verb to use to request data.</param>
        /// <param name="postFeedEntry">Feed entry to send over the wire to the server on non get calls.</param>
        /// <returns>A reference to the instance of a FeedEntry of this FeedHandler's type.</returns>
        public abstract FeedEntry CreateFeedEntryInstance(ISDataSession session, RequestVerb verb, FeedEntry postFeedEntry);

        /// <summary>
        /// Gets the transformer that converts between feed entries and composite models.
        /// </summary>
        public abstract IFeedEntryTransformer Transformer
        {
            get;
        }

        /// <summary>
        /// Gets the specific default resource kind for this type of handler.
        /// </summary>
        public abstract string DefaultConcreteResourceKind
        {
            get;
        }

        /// <summary>
        /// Gets the specific default concrete resource for this type of handler.
        /// </summary>
        public abstract string DefaultConcreteResource
        {
            get;
        }

        /// <summary>
        /// Common code for <c>CreateFeedInstance</c>
        /// operations for all feed handlers. It simply reduces the repetitive code of the implementations in the concrete
        /// feed handler.
        /// </summary>
        /// <typeparam name="T">The concrete type of feed entry that comprises the feed.</typeparam>
        /// <param name="session">The session to use to request data.</param>
        /// <param name="uri">The URI to access.</param>
        /// <param name="verb">The HTTP API verb to use to request data.</param>
        /// <param name="postFeed">If this is a non GET API verb, this contains the feed body.</param>
        /// <returns>A new instance of the feed with the feed entry populated.</returns>
        protected IFeed CreateFeedInstance<T>(ISDataSession session, string uri, RequestVerb verb, IFeed postFeed)
            where T : FeedEntry, new()
        {
            Sage.Common.Syndication.Feed<T> theFeed = new Sage.Common.Syndication.Feed<T>();
            ISDataRequest theRequest = session.CreateSDataRequest(uri, postFeed, verb);
            theRequest.RequestFeed(theFeed);
            if (!theRequest.IsStatusValidForVerb)
                throw new Exception("Inappropriate HTTP Status code for verb.");
            return theFeed;
        }

        /// <summary>
        /// Common code for <c>CreateFeedEntryInstance</c>
        /// operations for all feed handlers. It simply reduces the repetitive code of the implementations in the concrete
        /// feed handler.
        /// </summary>
        /// <typeparam name="T">The concrete type of feed entry.</typeparam>
        /// <param name="session">The session to use to request data.</param>
        /// <param name="uri">The URI to access.</param>
        /// <param name="verb">The HTTP API verb to use to request data.</param>
        /// <param name="postFeedEntry">If this is a non GET API verb, this contains the feed entry body.</param>
        /// <returns>A new instance of the feed entry populated with the data for the specified record.</returns>
        protected FeedEntry CreateFeedEntryInstance<T>(ISDataSession session, string uri, RequestVerb verb, FeedEntry postFeedEntry)
            where T : FeedEntry, new()
        {
            T theEntry = new T();
            ISDataRequest theRequest = session.CreateSDataRequest(uri, postFeedEntry, verb);
            theRequest.RequestFeedEntry(theEntry);
            if (!theRequest.IsStatusValidForVerb)
                throw new Exception("Inappropriate HTTP Status code for verb.");
            return theEntry;
        }

        /// <summary>Wrapper to <c>CreateFeedInstance</c>
        /// with the post feed set to null.
        /// </summary>
        /// <param name="session">The session to use to request data.</param>
        /// <param name="verb">The HTTP API verb to use to request data.</param>
        /// <returns>An IFeed populated with FeedEntry objects.</returns>
        public IFeed CreateFeedInstance(ISDataSession session, RequestVerb verb)
        {
            return CreateFeedInstance(session, verb, null);
        }

        /// <summary>Wrapper to <c>CreateFeedEntryInstance</c>
        /// with the post feed entry set to null.
        /// </summary>
        /// <param name="session">The session to use to request data.</param>
        /// <param name="verb">The HTTP API verb to use to request data.</param>
        /// <returns>A FeedEntry instance populated with data from the web service.</returns>
        public FeedEntry CreateFeedEntryInstance(ISDataSession session, RequestVerb verb)
        {
            return CreateFeedEntryInstance(session, verb, null);
        }

        /// <summary>Load a Simply data object from the Simply system using the resource id of the feed entry
        /// together with the preferred SDataUUID for it. If no id is found return null.
        /// </summary>
        /// <param name="feedEntry">The feed entry containing the resource info.</param>
        /// <returns>An object of some type that is based on a Simply Data object.</returns>
        public ICanHasUUID FindLocalResourceByUnique(FeedEntry feedEntry)
        {
            int id = GetResourceId(feedEntry);
            if (id == 0)
                return null;

            SimplyCompositeModel model = CreateSimplyCompositeModel();

            model.SDataUUID.ForeignId = id;
            model.SDataUUID.Table = GetTableId();
            SDataUUIDList list = new SDataUUIDList();
            list.Load((EntityFilter)new SDataUUIDPerferredByTableAndForeignIdFilter(GetTableId(), id));
            if (list.Count == 1)
                model.SDataUUID = list[0];

            model.Data = LoadLocalResource(id);

            return model;

        }

        /// <summary>Check to see if this resource should be skipped. If it is determined that it should be skipped checking other
        /// operations may or may not be done.
        /// </summary>
        /// <param name="feedEntry">The FeedEntry to process.</param>
        /// <returns>True if the resource is to be skipped.</returns>
        public virtual bool SkipSync(FeedEntry feedEntry)
        {
            return false;
        }

        /// <summary>Determine if the operation should work with an existing resource. If this is false then the system
        /// is just creating new objects not sharing existing ones.
        /// </summary>
        /// <returns>True if the system will after a new model to check for an existing local one; otherwise 
        /// a new one is always created.
        /// </returns>
        public virtual bool LinkExisting
        {
            get { return true; }
        }

        /// <summary>
        /// Load a Simply data object from the Simply system using the Uuid information contained in
        /// the feed entry. If no entry is found return null.
        /// </summary>
        /// <param name="feedEntry">The feed entry containing the SDataUUID info.</param>
        /// <returns>An object of some type that is based on a Simply Data object.</returns>
        public SimplyCompositeModel FindLocalResourceByUUID(FeedEntry feedEntry)
        {
            if (null == feedEntry)
                return null;

            //Find the UUID that matches
            SDataUUIDList list = new SDataUUIDList();
            list.Load((EntityFilter)new SDataUUIDByUUIDFilter(feedEntry.UUID.ToString()));
            if (list.Count == 0)
                return null;

            SimplyCompositeModel model = CreateSimplyCompositeModel();

            //Grab the object using the unique ID
            model.Data = LoadLocalResource(list[0].ForeignId);
            if (list[0].IsPreferred)
            {
                model.SDataUUID = list[0];
            }
            else
            {//Grab the object that has a preferred UUID or default with the one given
                SDataUUIDList prefList = new SDataUUIDList();
                prefList.Load((EntityFilter)new SDataUUIDPerferredByTableAndForeignIdFilter(list[0].Table, list[0].ForeignId));
                if (prefList.Count > 0)
                {
                    model.SDataUUID = prefList[0];
                }
                else
                {//None with prefered UUID so go with the one found.
                    model.SDataUUID = list[0];
                }
            }


            return model;

        }

        /// <summary>
        /// Gets the root resource path. For example, http://localhost:5061/sdata/slx/default/MyApp/. It is not necessary for the
        /// slash to be a suffix here as it will be merged in the URL.
        /// </summary>
        public string RootResourcePath
        {
            get
            {
                return m_rootResourcePath;
            }
            set
            {
                m_rootResourcePath = value;
            }
        }

        /// <summary>
        /// Gets the concrete resource path. For example, http://localhost:5061/sdata/slx/default/MyApp/salesOrders
        /// where the last portion of the URL is implementation specific. It is not necessary for the slash to be a suffix here as it will be merged in the URL.
        /// </summary>
        public string ResourcePath
        {
            get { return RootResourcePath + "/" + ConcreteResourceKind; }
            set
            {
                // Since the incoming string has the resource kind as the final bit, this will
                // split between that and the root resource; the default concrete resource kind
                // and root resource will eventually combine to look like:
                //
                //    http://localhost:5061/sdata/slx/default/MyApp/salesOrders
                //
                // So where we would assume that http://localhost:5061/sdata/slx/default/ is
                // the base, this class will set MyApp/salesOrders and then reconstruct.
                int splitAt = value.LastIndexOf('/');
                RootResourcePath = value.Substring(0, splitAt);
                m_concreteResourceKind = value.Substring(splitAt + 1);
            }
        }

        /// <summary>
        /// Not supported by this handler; both accessors throw.
        /// </summary>
        public string Key
        {
            get
            {
                throw new Exception("get Key is not implemented.");
            }
            set
            {
                throw new Exception("set Key is not implemented.");
            }
        }

        protected virtual int GetTableId()
        {
            return 0;
        }

        /// <summary>
        /// Gets or sets the concrete resource kind. For example, http://localhost:5061/sdata/slx/default/MyApp/salesOrders
        /// where the "SalesOrder" portion of the URL is implementation specific. It is not necessary for the slash to be a suffix here 
        /// as it will be merged in the URL.
        /// </summary>
        public string ConcreteResourceKind
        {
            get
            {
                if (null == m_concreteResourceKind)
                    return DefaultConcreteResourceKind;
                else
                    return m_concreteResourceKind;
            }
            set
            {
                m_concreteResourceKind = value;
            }
        }

        /// <summary>
        /// Gets or sets the concrete resource. For example, http://localhost:5061/sdata/slx/default/MyApp/salesInvoices('TT0000000100007')
        /// where the TT0000000100007 portion of the URL is implementation specific. It is not necessary for the slash to be a suffix here 
        /// as it will be merged in the URL, but it is needed after the ')) just in case there are other options (though there won't be).
        /// </summary>
        public string ConcreteResource
        {
            get
            {
                if (null == m_concreteResource)
                    return DefaultConcreteResource;
                else
                    return m_concreteResource;
            }
            set
            {
                m_concreteResource = value;
            }
        }

        // Gets or sets the concrete resource kind. which is setable
        private string m_concreteResourceKind;
        // Gets or sets the concrete resource for collections that do not use the guid. Can be null.
        private string m_concreteResource;
        // The base root location of a resource (everything but the last URL bit).
        private string m_rootResourcePath;
    }

    /// <summary>
    /// This is the base class for Ledger Feed Handler. The field name is for the specific field for the different ledgers.
    /// </summary>
    public abstract class APARLedgerFeedHandler : FeedHandler
    {
        /// <summary>
        /// Get and Set the Name string of the Ledger.
        /// </summary>
        public string Name
        {
            get { return m_name; }
            set { m_name = value; }
        }

        private string m_name;
    }
}
