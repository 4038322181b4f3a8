using System;
using Simply.Domain.Ledgers;
using Simply.SData.Utility;
using Sage.Common.Syndication;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
    /// <summary>
    /// An abstract class that manages creating customers and vendors from TradingAccount
    ///  feeds. It creates the APARLedger objects and the customer contacts.
    /// </summary>
    public abstract class TradingAccountCompositeModel : SimplyCompositeModel
    {
        // Constant values for the maximum length of each trading account field. Data longer than
        // this is truncated to the following value
        public const Int32 CUSTOMERNAME_LENGTH = 52;

        /// <summary>
        /// Abstract method for creating an outbound trading account feed element.
        /// </summary>
        /// <param name="tradingAccount"></param>
        public abstract void CreateFeedEntryFromCompositModel(ref tradingAccountTypeFeedEntry tradingAccount);

        public TradingAccountCompositeModel()
        {
        }

        public APARLedgerModel Model
        {
            set { Data = value; }
            get { return (Data as APARLedgerModel); }
        }

        public override string GetName()
        {
            return Model.Ledger.Name;
        }
    }
}
