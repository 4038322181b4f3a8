using System;
using System.Collections.Generic;
using System.Data;

using Sage.DALRONO.RALNONO.Framework.Common.Collections;

using Sage.Common.Syndication;
using LorriTo.Domain.Entities;
using LorriTo.Domain.Entities.Support;
using Simply.Domain.Journals;
using Simply.Domain.Journals.DataMapping;
using Simply.Domain.Journals.APARJournals;
using Simply.Domain.Ledgers;
using LorriTo.DataTypes;
using LorriTo.Common;
using Simply.SData.Utility;
using Simply.Domain.Utility;
using static Simply.SData.Utility.SDataSyncInfo;
using LorriTo.DataAccess;
using Simply.Domain.Journals.APARJournals.APARSupport;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
    /// <summary>
    /// Represents the SimplyJournalCompositeModel, since
    /// trading accounts are mapped to journals.
    /// </summary>
    abstract public class APARJournalCompositeModel
        : JournalCompositeModel
    {
        #region Constants
        /// <summary>
        /// Max length of name field is 52. SDATA can send us longer data
        /// so we need to truncate appropriately to MAI the max.
        /// </summary>
        public const int CNT_NAME_LENGTH = 52;

        /// <summary>
        /// Max length of comment field is 75.
        /// </summary>
        public const int CNT_COMMENT_LENGTH = 75;

        /// <summary>
        /// Max precision for decimal numbers.
        /// </summary>
        public const int MAX_PREC = 10;

        /// <summary>
        /// Min precision for decimal numbers.
        /// </summary>
        public const int MIN_PREC = 1;

        /// <summary>
        /// The value not taxable. (ND for Receipts/RS for Invoice)
        /// </summary>
        public const int NOT_TAXABLE = 0;

        #endregion

        
        /// <summary>
        /// The APARLedger record of a vendor or a customer.
        /// </summary>
        private APARLedger m_aparLedger;
        #region Abstract methods/properties

        /// <summary>
        /// Gets the SData type for this feed. Derived classes
        /// must implement this.
        /// </summary>
        abstract protected SDataSyncInfo.SDataType SDataType
        {
            get;
        }

        /// <summary>
        /// Gets the tax code util.
        /// </summary>
        /// <value>The tax code util.</value>
        protected abstract TaxCodeUtil TaxCodeUtil
        {
            get;
        }

        #endregion

        #region Protected methods

        /// <summary>
        /// Creates the APAR journal diff instance.
        /// </summary>
        abstract protected APARJournalDiff CreateAPARJournalDiff();
        #endregion
        private int m_origVenCusId;
        private string m_origSourceNum  = string.Empty;

        #region Constructor
        /// <summary>
        /// Constructs a APARJournalCompositeModel object.
        /// </summary>
        public APARJournalCompositeModel()
        {

        }
        #endregion

        #region Properties
        /// <summary>
        /// Gets or sets the original venCusId.
        /// </summary>
        /// <value>The original venCusId.</value>
        public int OriginalVenCusId
        {
            get
            {
                return m_origVenCusId;
            }
            set
            {
                m_origVenCusId = value;
            }
        }

        /// <summary>
        /// Gets or sets the original reference 2.
        /// </summary>
        /// <value>The original reference 2.</value>
        public string OriginalSourceNum
        {
            get
            {
                return m_origSourceNum;
            }
            set
            {
                m_origSourceNum = value;
            }
        }

        /// <summary>
        /// Gets or sets the A P A R ledger record.
        /// </summary>
        /// <value>The A P A R ledger record.</value>
        protected APARLedger APARLedgerRecord
        {
            get
            {
                return m_aparLedger;
            }
            set
            {
                m_aparLedger = value;
            }
        }
        #endregion


        public override bool CreateCompositModelFromFeedEntry(FeedEntry feedEntry)
        {
            if (base.CreateCompositModelFromFeedEntry(feedEntry) == false)
                return false;
            IAPARTypeFeedEntry aparFeedEntry = (feedEntry as IAPARTypeFeedEntry);
            GCRMTradingAccountFeedHandler tradingAccHander = new GCRMTradingAccountFeedHandler();
            TradingAccountCompositeModel tradingAccModel
                    = (TradingAccountCompositeModel)tradingAccHander.FindLocalResourceByUUID(aparFeedEntry.tradingAccount);
            if (tradingAccModel == null || tradingAccModel.Model == null)
            {
                string msg = String.Format(
                                SimplyLanguage.Instance.GetString("NET_BBIntegration", "NOT_FOUND_DETAIL"),
                                SimplyLanguage.Instance.GetString("NET_BBIntegration", "SYNC_TYPE_CUSTOMER"));
                throw new SDataDependencyNotFoundException(GetName(), msg, this.SDataType);
            }

            APARDataContainer container = (DataContainer as APARDataContainer);

            APARLedgerRecord = (Ledger)tradingAccModel.Model.Ledger as APARLedger;
            APARLedgerRecord.Load();

            // Set Exchange Rate
            if (MapExchangeRate(aparFeedEntry.currency, aparFeedEntry.date, APARLedgerRecord) == false)
                return false;

            DataContainer.CurrencyID = APARLedgerRecord.Currency.ID;

            IAcctNum acctNum = CreateAPARJournalDiff().GetDefaultBankAccount(APARLedgerRecord.Currency);
            container.AccountNum = acctNum.AcctNumAsID;
            if (acctNum is AcctNumDeptID)
            {
                container.DepartmentID = ((AcctNumDeptID)acctNum).DeptID;
            }
            else
            {
                container.DepartmentID = 0;
            }
            container.CreditCardName = string.Empty;
            container.VenCusId = APARLedgerRecord.ID;
            container.Name = APARLedgerRecord.Name.Substring(0, Math.Min(APARLedgerRecord.Name.Length, CNT_NAME_LENGTH));
            container.Date = aparFeedEntry.date;
            container.AddInfoDate = null;
            container.AddInfo = string.Empty;
            container.IsRCEntry = false;
            container.RCEntryID = 0;
            container.TotalAmount = (double)aparFeedEntry.grossTotal;
            container.AllocToAllLines = false;
            container.AcctEntry = AEFactoryBase.IsAccountantEdition;
            return true;
        }
        #region OriTaxUnitCode
        public int CompareByPrecedence(SDataTax a, SDataTax b)
        {
            return -1 * b.Precedence.CompareTo(a.Precedence);
        }
        #endregion
        public override void SetOriginalResourceKey(SimplyCompositeModel localResource)
        {
            base.SetOriginalResourceKey(localResource);
            this.m_origVenCusId = (localResource.Data as APARDataContainer).VenCusId;
        }

        /// <summary>
        /// Saves the model.
        /// </summary>
        protected override bool SaveModel()
        {
            CreateAPARJournalDiff().SetLedgerAvailable((DataContainer as APARDataContainer).VenCusId);

            return base.SaveModel();
        }

        /// <summary>
        /// Gets whether the vendor or customer record needs to be set inactive.
        /// Derived classes should override based on profile.
        /// </summary>
        protected virtual bool NeedToSetLedger(ListRec listRec)
        {
            return listRec.Inactive;
        }

        /// <summary>
        /// Post the Journal
        /// </summary>
        protected override bool PostJournal(
            DataModelMapper dataModelMapper, JournalModel journalModel)
        {
            if (this.IsUpdate)
            {
                (dataModelMapper as APARDataModelMapper).OriginalVenCusId
                    = m_origVenCusId;
                (dataModelMapper as APARDataModelMapper).OriginalSourceNum
                    = this.m_origSourceNum;
            }
            return base.PostJournal(dataModelMapper, journalModel);
        }

        /// <summary>
        /// Maps a BBCustomer's Address object to a MAI APARDataContainer.
        /// </summary>
        /// <param name="container">container for which to set Address properties.</param>
        /// <param name="address">BBCustomer Address object.</param>
        /// <returns>array of address lines</returns>
        protected string[] MapCustomerAddress(APARDataContainer container,
            IAddress address)
        {
            string[] addr = SimplyFormat.FormatAddresslines(address, true);
            container.Address1 = addr[0];
            container.Address2 = addr[1];
            container.Address3 = addr[2];
            container.Address4 = addr[3];
            container.Address5 = addr[4];
            return addr;
        }

        #region Tax Mapping
        /// <summary>
        /// Maps the line taxes.
        /// </summary>
        /// <param name="uuidList">The UUID list.</param>
        /// <param name="defTaxId">The def tax id.</param>
        /// <param name="exempts">The exempts.</param>
        /// <param name="taxCodeHasLedgerExemptTaxAuth">if set to <c>true</c> [tax code has ledger exempt tax auth].</param>
        protected int MapLineTaxes(BasicList<string> uuidList, int defTaxId, IBasicList exempts, ref bool taxCodeHasLedgerExemptTaxAuth)
        {
            BasicList<int> mappingTaxCodes = new BasicList<int>();
            BasicList<int> mappingSalesTaxCodeIds = new BasicList<int>();
            IBasicList latestTaxCodeList;
            List<SDataTax> lineTaxList = new List<SDataTax>();
            SDataUUID foreignUUID = new SDataUUID();

            //First compose a list of SData taxes
            foreach( string uuid in uuidList)
            {
                if (foreignUUID.Load(uuid) == false)
                {
                    return 0;
                }
                SDataTax sTax = new SDataTax();
                sTax.Load(foreignUUID.ForeignId);
                lineTaxList.Add(sTax);
            }
            // Sorted by precedence in ascending order.
            lineTaxList.Sort(new Comparison<SDataTax>(CompareByPrecedence));
            //For each TaxCode on the MAPI system we will try to find a match
            //with the SData integration taxes.
            latestTaxCodeList = TaxInfoCache.Instance.GetTaxCodeWithDetailColl(
                TaxInfoCache.Instance.GetLatestTaxRevision());
            foreach (TaxCode taxCode in latestTaxCodeList)
            {
                List<TaxAuth> mappedTaxAuthList = new List<TaxAuth>();
                //Checking there are as many SData taxes as there are taxes defined
                //in the code (The tax code must be valid too ex: tax locked, inactive... )
                if (taxCode.TaxCodeDetails.Count == lineTaxList.Count && TaxCodeUtil.IsValid(taxCode, TaxInfoCache.Instance.GetLatestTaxRevision()))
                {
                    foreach (SDataTax sTax in lineTaxList)
                    {
                        if (!FindSDataTaxInTaxCode(sTax, taxCode, mappedTaxAuthList))
                        {
                            break;
                        }
                    }
                    //all tax detail Tax (MAPI) has to be mapped to an SData tax
                    //and calculated precedence must be met
                    if (lineTaxList.Count == mappedTaxAuthList.Count &&
                        CheckTaxPrecedence(lineTaxList, mappedTaxAuthList))
                    {
                        if (TaxCodeHasLedgerExemptTaxAuth(taxCode,exempts))
                        {
                            taxCodeHasLedgerExemptTaxAuth = true;
                        }
                        else
                        {
                            mappingTaxCodes.Add(taxCode.ID);
                        }
                    }
                }
            }
            if (mappingTaxCodes.Count == 0)
            {
                //No match found for this Tax
                return 0;
            }
            else if (mappingTaxCodes.Count > 1)
            {
                //Found many matches for this Tax, if does not contain Default Tax 
                //then return the first one or else return the defaultTax Id.
                if (mappingTaxCodes.Contains(defTaxId))
                {
                    return mappingTaxCodes[mappingTaxCodes.IndexOf(defTaxId)];
                }
                else
                {
                    return mappingTaxCodes[0];
                }
            }
            else
            {
                //Found only one match for this Tax
                return mappingTaxCodes[0];
            }
        }

        /// <summary>
        /// Taxes the code has ledger exempt tax auth.
        /// </summary>
        /// <param name="taxCode">The tax code.</param>
        private bool TaxCodeHasLedgerExemptTaxAuth(TaxCode taxCode, IBasicList exempts)
        {
            foreach (TaxCodeDetail detail in taxCode.TaxCodeDetails)
            {
                if (TaxInfoCache.IsTaxExempt(exempts, detail.TaxAuthID))
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Finds the SData tax in tax code.
        /// </summary>
        /// <param name="sDataTaxLine">The s data tax line.</param>
        /// <param name="taxCode">The tax code.</param>
        /// <param name="mappedTaxAuthList">The mapped tax auth list.</param>
        private bool FindSDataTaxInTaxCode(SDataTax sDataTaxLine, TaxCode taxCode, List<TaxAuth> mappedTaxAuthList)
        {
            foreach (TaxCodeDetail taxCodeDetail in taxCode.TaxCodeDetails)
            {
                //We do not support taxes in price at least on this version
                if (taxCodeDetail.InPrice)
                {
                    return false;
                }
                TaxAuth taxAuth = TaxInfoCache.Instance.GetTaxAuth(taxCodeDetail.TaxAuthID, TaxInfoCache.Instance.GetLatestTaxRevision());
                if (taxCodeDetail.Percent == sDataTaxLine.Rate)
                {
                    //Tax names are not important for the mapping, but just in case they are the same.
                    if (String.Compare(taxAuth.Name, sDataTaxLine.Name) == 0 || String.Compare(taxAuth.NameF, sDataTaxLine.Name) == 0)
                    {
                        mappedTaxAuthList.Add(taxAuth);
                        return true;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Checks the tax precedence.
        /// </summary>
        /// <param name="list">The list.</param>
        /// <param name="mappedTaxAuthList">The mapped tax auth list.</param>
        private bool CheckTaxPrecedence(List<SDataTax> list, List<TaxAuth> mappedTaxAuthList)
        {
            int index = 0;
            foreach (SDataTax lineTax in list)
            {
                //The MAPI TaxAuth we have mapped to our BB tax OBJ
                TaxAuth mappedTaxAuth = mappedTaxAuthList[index];
                for (int i = 0; i < list.Count; i++)
                {
                    if (i != index)
                    {
                        int auxPrec = list[i].Precedence;//an SData Tax Precedence (to compare)
                        int auxAuthId = mappedTaxAuthList[i].Id;//an MAPI Tax Auth Id (to compare)
                        bool taxOnTax = false;
                        foreach (TaxableTax auxTaxableTax in mappedTaxAuth.TaxableTaxes)//The TaxOrTax we found
                        {
                            if (auxAuthId == auxTaxableTax.TaxerId)
                            {
                                taxOnTax = true;
                                break;
                            }
                        }
                        //Precedence compare according to the MAPI logic
                        if (!((auxPrec > lineTax.Precedence && taxOnTax) || (lineTax.Precedence == 0 && (!taxOnTax)) ||
                            ((auxPrec <= lineTax.Precedence) && (!taxOnTax))))
                        {
                            return false;
                        }
                    }
                }
                index += 1;
            }
            return true;
        }

        /// <summary>
        /// Checks the tax on tax.
        /// </summary>
        /// <param name="taxAuth">The tax auth.</param>
        /// <param name="taxTaxableIDList">The tax taxable ID list.</param>
        private bool CheckTaxOnTax(TaxAuth taxAuth, IBasicList taxTaxableIDList)
        {
            bool found = false;
            foreach (int taxableId in taxTaxableIDList)
            {
                found = false;
                foreach (TaxableTax taxableTax in taxAuth.TaxableTaxes)
                {
                    if (taxableId == taxableTax.TaxerId)
                    {
                        found = true;
                        break;
                    }
                }
                if (!found)
                {
                    return false;
                }
            }
            return true;
        }
        #endregion
    }
}
