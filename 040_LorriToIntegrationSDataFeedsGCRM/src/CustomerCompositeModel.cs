/*
 * Maps customer ledger records to and from trading account feed entries, backed by a
 * CustomerLedgerModel. Inbound mapping sets the ledger name and then runs the base mapping. Saving
 * either inserts the model or updates the stored record, and then links SDataUUID.ForeignId to the
 * saved ledger ID.
 */
using System;
using Simply.Domain.Ledgers.CustomerLedger;
using LorriTo.Integration.SData.Feeds.GCRM;
using Simply.SData.Utility;
using Sage.Common.Syndication;
using Simply.Domain.Ledgers;


namespace LorriTo.Integration.SData.Feeds.GCRM
{
    /// <summary>
    /// A class for translating customers to and from SData feeds.
    /// </summary>
    public class CustomerCompositeModel : TradingAccountCompositeModel
    {
        /// <summary>
        /// Default constructor.
        /// </summary>
        public CustomerCompositeModel()
        {
            // Create the data store.
            Data = new CustomerLedgerModel();
        }

        /// <summary>
        /// Save the CustomerLedgerModel to the database
        /// </summary>
        /// <returns></returns>
        protected override bool SaveModel()
        {
            if (IsUpdate)
            {
                // Updating a freshly loaded record keeps every stored field except Name. A failed
                // load or save returns false and leaves ForeignId as it was.
                CustomerLedgerModel current = new CustomerLedgerModel();
                if (!current.LoadLedgerRecByID(Id))
                    return false;

                current.Ledger.Name = Model.Ledger.Name;
                if (!current.SaveCurrentLedger())
                    return false;
                
                SDataUUID.ForeignId = current.Ledger.ID;
            }
            else
            {
                if (!Model.SaveCurrentLedger())
                    return false;

                SDataUUID.ForeignId = Model.Ledger.ID;
            }
            return true;
        }

        public override bool CreateCompositModelFromFeedEntry(FeedEntry feedEntry)
        {
            tradingAccountTypeFeedEntry tradingAccount = (feedEntry as tradingAccountTypeFeedEntry);

            // CUSTOMERNAME_LENGTH is 52, so a 60-character name keeps its first 52 characters and
            // a shorter name is kept whole.
            Model.Ledger.Name = tradingAccount.name.Substring(0, Math.Min(tradingAccount.name.Length, CUSTOMERNAME_LENGTH));

            if (!base.CreateCompositModelFromFeedEntry(feedEntry))
            {
                return false;
            }
            
            return true;
        }

        public override void CreateFeedEntryFromCompositModel(ref tradingAccountTypeFeedEntry tradingAccount)
        {
            // Only the name is written to an outbound entry.
            tradingAccount.name = Model.Ledger.Name;
        }

        public override SDataSyncInfo.SDataType GetRecordType()
        {
            return SDataSyncInfo.SDataType.Customer;
        }
    }
}
