using System;
using System.Collections;
using System.Collections.Generic;
using Simply.SData.Utility;
using Simply.Domain.Utility;
using LorriTo.Domain.Entities;
using LorriTo.Domain.Entities.Support;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using CyveVo.DataAccess.EntityFilters;
using LorriTo.DataTypes;
using Sage.DALRONO.RALNONO.Framework.Common;
using LorriTo.Domain.Entities.Collections;
using Sage.Common.Syndication;


namespace LorriTo.Integration.SData.Feeds
{
	/// <summary>This is an abstraction required to make the code much more generic. The idea is to have a way to contain the SData-related
	/// syndication model and combine it with the Simply data node model. This base class provides a number of pass through calls 
	/// that the containing model will need in order to work with those various states.
	///
	/// This class is intended to serve as the base for the specialized classes that fill in the missing info for the model.The methods are
	/// therefore abstract and specific to the implementation class that extends this. Used  in any class where 
	/// there is a localData and a SDataEntry that must be kept together in order to work with Simply.
	/// </summary>
	public abstract class SimplyCompositeModel : ICanHasUUID
	{
        public SimplyCompositeModel()
        {
            m_sDataUUID = new SDataUUID();
            
        }

        #region Properties

        public object Data
        {
            get { return m_data; }
            set { m_data = value; }
        }
        public SDataUUID SDataUUID
        {
            get { return m_sDataUUID; }
            set { m_sDataUUID = value; }
        }

        public bool IsUpdate
        {
            get { return m_isUpdate; }
            set { m_isUpdate = value; }
        }

        public bool HasUUID()
        {
            return (m_sDataUUID != null && m_sDataUUID.Guid != string.Empty);
        }

        public IList UUIDs()
        {
            List<SDataUUID> list = new List<SDataUUID>();
            if (HasUUID())
            {
                list.Add(m_sDataUUID);
            }

            return list as IList;
        }

        public Guid PreferredUuid()
        {
            if (HasUUID())
            {
                return new Guid(m_sDataUUID.Guid);
            }

            return Guid.Empty;

        }

        public virtual void CreateNewPreferredUuid()
        {
            //The work is done in a transaction to avoid race conditions
            TransactionMethod trans = null;

            if (PreferredUuid() != Guid.Empty)
            {
                SimplyTransactionManager stm = SimplySystem.Instance.TransactionManager;
                if (trans == null)
                {
                    trans = delegate
                    {
                        m_sDataUUID.IsPreferred = false;
                        m_sDataUUID.Save();

                        m_sDataUUID = new SDataUUID(this, Guid.NewGuid());
                        m_sDataUUID.MetaData = "1";
                        m_sDataUUID.Save();

                    };
                }
                stm.DoTransaction(trans);
            }

        }

        public int Id
        {
            get { return this.m_sDataUUID.ForeignId; }
            set { this.m_sDataUUID.ForeignId = value; }
        }

        public int TableId
        {
            get { return this.m_sDataUUID.Table; }
            set { this.m_sDataUUID.Table = value; }
        }
        #endregion

        #region Abstract Methods
        /// <summary>Get the type of data node that this composit model is representing.</summary>
        /// <returns>A string that is the type of this as displayed to a user.</returns>
        public abstract string GetName();

        /// <summary>Get the type SD data type that this composit model represents.</summary>
        /// <returns>A SDataType enumerated value.</returns>
        public abstract SDataSyncInfo.SDataType GetRecordType();
        
        /// <summary>Saves the Simply business object model.</summary>
        /// <returns>True if the object is currently updated; otherwise false.</returns>
		protected abstract bool SaveModel();

        #endregion

        #region Public Methods
        /// <summary>Save a Simply business object model.</summary>
        /// <returns>True if the object is currently updated; otherwise false.</returns>
        public bool SaveSimplyModel()
        {
            IAlert existingAlert = SimplySystem.Instance.AlertInstance;
            SimplySystem.Instance.AlertInstance = new DomainPostingAlert();

            //If we are using a default, it is possible for a Light edition
            //to do things that Light normaly prohibits and likewise getting an exception when
            //specific actions should not. Allow the return
            bool useDefaultReturn = JournalAlert.Instance.UseDefaultReturn;
            JournalAlert.Instance.UseDefaultReturn = true;


            bool wasSaved = false;
            
            try
            {
                wasSaved = SaveModel();
                bool ledgerErr = false;
                //Any messages collected by the alert instance are passed to the SDataLogger
                //to tell the caller what problems occurred while this resource was getting built.
                ArrayList al = (SimplySystem.Instance.AlertInstance as DomainPostingAlert).NotificationCache;
                foreach (SimplyMessageWrapper simpleMessage in al)
                {
                    ledgerErr = true;
                    if (wasSaved)
                        SDataLogger.Instance.AddInfo(this.GetName(), simpleMessage.Message.Message, this.GetRecordType(), !this.IsUpdate);
                    else
                        SDataLogger.Instance.AddError(this.GetName(), simpleMessage.Message.Message, this.GetRecordType());
                }
                if (!ledgerErr)
                {
                    if (wasSaved)
                        SDataLogger.Instance.AddInfo(this.GetName(), "", this.GetRecordType(), !this.IsUpdate);
                    else
                        SDataLogger.Instance.AddError(this.GetName(), "", this.GetRecordType());
                }

                //for in counting the record
                SDataLogger.Instance.AddCount(this.GetRecordType(), wasSaved);
                //free the message queue contents
                al.Clear();
            }
            finally
            {
                SimplySystem.Instance.AlertInstance = existingAlert;
                JournalAlert.Instance.UseDefaultReturn = useDefaultReturn;
            }


            return wasSaved;
        }

        /// <summary>Given a FeedEntry object get the appropriate local SDataUUID mapping object. An existing mapping
        /// with the same UUID is reused when found; the mapping itself is not saved by this method.
        /// </summary>
        /// <param name="feedEntry">The model containing feed information.</param>
        /// <returns>A populated SDataUUID instance.</returns>
        public static SDataUUID GetSDataUUIDFromFeedEntry(FeedEntry feedEntry)
        {
            if (feedEntry.SyncState == null)
                return null;

            SDataUUID uuid = new SDataUUID();

            //Find a UUID mathing and use that if found
            if (feedEntry.UUID != Guid.Empty)
            {
                SDataUUIDList list = new SDataUUIDList();
                list.Load((EntityFilter)new SDataUUIDByUUIDFilter(feedEntry.UUID.ToString()));

                if (list.Count > 0)
                    uuid = list[0];
            }

            //Grab the node based on the URI
            string id = feedEntry.SyncState.EndPoint;
            DateTime stamp = feedEntry.SyncState.Stamp;

            uuid.ASDate = new DateTime(stamp.Year, stamp.Month, stamp.Day, 0, 0, 0, 0);
            uuid.ASTime = new DateTime(1899, 12, 30, stamp.Hour, stamp.Minute, stamp.Second, 0);
            uuid.Tick = (int)feedEntry.SyncState.tick;

            int indexOfLastSlash = id.LastIndexOf("/");
            string url = id.Substring(0, indexOfLastSlash + 1);

            SDataNodeList nodeList = new SDataNodeList();
            nodeList.Load((EntityFilter)new SDataNodeByURLFilter(url));

            if (nodeList.Count == 0)
            {
                SDataNode node = new SDataNode();
                node.Url = url;

                SimplySystem.Instance.TransactionManager.DoTransaction(SaveNode, node);
                uuid.NodeId = node.ID;
            }
            else
            {
                uuid.NodeId = nodeList[0].ID;
            }

            uuid.Guid = feedEntry.UUID.ToString();


            return uuid;
        }
        #endregion

        #region ICanHasUUID Members
        /// <summary>Builds the Simpy Composit Model with the proper SDataUUID information. It pulls out the basics but the rest
        /// are abstract for the concrete/specialized composit models.
        /// </summary>
        /// <param name="feedEntry">The feed entry to use to grab info like the UUID.</param>
        /// <returns>True if the entry was processed correctly; otherwise false.</returns>
        public virtual bool CreateCompositModelFromFeedEntry(FeedEntry feedEntry)
        {

            m_sDataUUID = GetSDataUUIDFromFeedEntry(feedEntry);
            if (m_sDataUUID == null) 
                return false;

            return true;
        }

        /// <summary>Sets the submitted record key to the composit model</summary>
        /// <param name="localResource">The local resource that we are loading into this model, which we will use
        /// to copy over the original resource key into the submitted data.</param>
        public virtual void SetOriginalResourceKey(SimplyCompositeModel localResource)
        {
            return;
        }
        #endregion

        private static void SaveNode(object param)
        {
            SDataNode node = (SDataNode)param;

            node.Save();
        }

        #region Variables
        object m_data; //usually Simply data object (populated or not)
        SDataUUID m_sDataUUID; //the UUID mapping for the data
        bool m_isUpdate;
        #endregion
    }
}
