using System;
using System.Text;
using Sage.Common.Syndication;

using Simply.Domain.Utility;

namespace Simply.SData.Utility
{
    /// <summary>
    /// This class handles info storing and convertion. It calculates resutls to display in UI page.
    /// </summary>
    public class SDataSyncInfo
    {
        #region type consts
        /// <summary>
        /// Trading account 
        /// </summary>
        public const string TRADINGACCOUNTNAME = "tradingAccount";

        /// <summary>
        /// Sales invoice name
        /// </summary>
        public const string SALESINVOICENAME = "salesInvoice";

        /// <summary>
        /// Receipt name
        /// </summary>
        public const string RECEIPTNAME = "receipt";

        /// <summary>
        /// Tax code name for display
        /// </summary>
        public const string TAXNAME = "taxCode";

        /// <summary>
        /// Bookkeeping client user name
        /// </summary>
        public const string BOOKKEEPINGCLIENTNAME = "user";
        #endregion

        #region kind consts
        /// <summary>
        /// Trading account resource kind
        /// </summary>
        public const string TRADINGACCOUNT_RESOURCEKIND = "tradingAccounts";

        /// <summary>
        /// Sales invoice resource kind
        /// </summary>
        public const string SALESINVOICE_RESOURCEKIND = "salesInvoices";

        /// <summary>
        /// Receipt type
        /// </summary>
        public const string RECEIPT_RESOURCEKIND = "receipts";

        /// <summary>
        /// Tax code resource kind
        /// </summary>
        public const string TAX_RESOURCEKIND = "taxCodes";

        /// <summary>
        /// Bookkeeping client
        /// </summary>
        public const string BOOKKEEPINGCLIENT_RESOURCEKIND = "users";
        #endregion

        #region fields
        private string m_name;
        private SDataType m_type;
        private SDataAction m_action;
        private DateTime? m_date;
        private int m_number;
        private double m_amount;
        private double m_taxes;
        private string m_msgId;
        #endregion

        #region sync type/action enums

        /// <summary>
        /// Used for logging base on including action
        /// </summary>
        public enum SDataAction
        {
            /// <summary>
            /// If no action information
            /// </summary>
            Unknown = 0,

            /// <summary>
            /// If register new record to system
            /// </summary>
            Added,

            /// <summary>
            /// If an existing record is updated
            /// </summary>
            Updated,

            /// <summary>
            /// If error occurred and registered
            /// </summary>
            Conflict,
            
            /// <summary>
            /// Show number of actions
            /// </summary>
            TOTAL
        }

        /// <summary>
        /// Used for managing resource kind
        /// </summary>
        public enum SDataType
        {
            /// <summary>
            /// If no valid
            /// </summary>
            Unknown = 0,

            /// <summary>
            /// Customer and Item share the same resource kind and kept in one resource
            /// </summary>
            Customer,

            /// <summary>
            /// Invoice
            /// </summary>
            Invoice,
            
            /// <summary>
            /// Receipt
            /// </summary>
            Receipt,

            /// <summary>
            /// Tax
            /// </summary>
            Tax,

            /// <summary>
            /// Show number of sync types
            /// </summary>
            TOTAL
        }
        #endregion

        #region public readonly interface

        /// <summary>
        /// Name -- additional info for transaction category
        /// </summary>
        public string Name
        {
            get
            {
                return m_name;
            }
            set
            {
                m_name = value;
            }
        }

        /// <summary>
        /// Read/Write: -SDataType -- transaction category
        /// </summary>
        public SDataType SyncType
        {
            get
            {
                return m_type;
            }
            set
            {
                m_type = value;
            }
        }

        /// <summary>
        /// Read/Write: -SDataAction -- sync category 
        /// </summary>
        public SDataAction SyncAction
        {
            get
            {
                return m_action;
            }
            set
            {
                m_action = value;
            }
        }

        /// <summary>
        /// Read/Write: -System Default DateTime
        /// </summary>
        public DateTime? Date
        {
            get
            {
                return m_date;
            }
            set
            {
                m_date = value;
            }
        }

        /// <summary>
        /// Read/Write: -Integer -- detailed action category
        /// </summary>
        public int Number
        {
            get
            {
                return m_number;
            }
            set
            {
                m_number = value;
            }
        }



        /// <summary>
        /// Read/Write: -Double -- double format string
        /// </summary>
        public double Amount
        {
            get
            {
                return m_amount;
            }
            set
            {
                m_amount = value;
            }
        }

        /// <summary>
        /// Read/Write: -Double -- double format string
        /// </summary>
        public double Taxes
        {
            get
            {
                return m_taxes;
            }
            set
            {
                m_taxes = value;
            }
        }

        public string MsgId 
        {
            get 
            { 
                return m_msgId; 
            }
            set 
            { 
                m_msgId = value; 
            }
        }
        #endregion

        #region public helper

        /// <summary>
        /// Help convert enum into string defined in resource file
        /// </summary>
        /// <param name="type">SDataType</param>
        /// <returns></returns>
        public static string GetString(SDataType type)
        {
            switch (type)
            {
                case SDataType.Customer:
                    return SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_TYPE_CUSTOMER");
                case SDataType.Invoice:
                    return SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_TYPE_INVOICE");
                case SDataType.Receipt:
                    return SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_TYPE_RECEIPT");
                case SDataType.Tax:
                    return SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_TYPE_TAX");
                default:
                    return "";
            }
        }

        /// <summary>
        /// Help convert enum into string defined in resource file
        /// </summary>
        /// <param name="action">SDataAction</param>
        /// <returns></returns>
        public static string GetString(SDataAction action)
        {
            switch (action)
            {
                case SDataAction.Added:
                    return SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_ACTION_ADDED");
                case SDataAction.Updated:
                    return SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_ACTION_UPDATED");
                case SDataAction.Conflict:
                    return SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_ACTION_CONFLICT");
                default:
                    return "";
            }
        }
        #endregion
    }
}
