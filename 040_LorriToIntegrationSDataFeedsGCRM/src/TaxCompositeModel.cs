/*
 * Maps inbound tax code feed entries onto an SDataTaxModel and back. Inbound mapping takes the
 * name from the entry's type, runs the base mapping, then stores SDataUUID's NodeId, the rate and
 * the precedence. A missing precedence is kept as NOPRECEDENCE, and outbound mapping turns that
 * back into null. Saving runs inside a transaction and, for updates, copies the four mapped fields
 * onto the stored record before linking ForeignId to its ID.
 */
using System;
using Sage.Common.Syndication;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using LorriTo.Domain;
using LorriTo.Common;
using LorriTo.Domain.Entities;
using Simply.Domain;
using Simply.Domain.Utility;
using Simply.SData.Utility;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
    public class TaxCompositeModel : SimplyCompositeModel
    {
        /// <summary>
        /// Sentinel meaning the feed gave no order of precedence; it round-trips to a null
        /// orderOfPrecedence.
        /// </summary>
        public const Int16 NOPRECEDENCE = -1;

        public TaxCompositeModel()
        {
            Data = new SDataTaxModel();
        }

        public SDataTaxModel Model
        {
            set { Data = value; }
            get { return (Data as SDataTaxModel); }
        }

        public override bool CreateCompositModelFromFeedEntry(FeedEntry feedEntry)
        {
            taxCodeTypeFeedEntry taxCode = (feedEntry as taxCodeTypeFeedEntry);

            // simply does not handle Tax groups, treat them as taxes
            Model.SDTax.Name = taxCode.type;
                

            if (!base.CreateCompositModelFromFeedEntry(feedEntry))
                return false;

            // The link id of a TaxRate is its NodeId. Store it or later use.
            Model.SDTax.NodeId = SDataUUID.NodeId;
            Model.SDTax.Rate = (double)taxCode.value;

            if (taxCode.orderOfPrecedence != null)
                Model.SDTax.Precedence = (Int16)(taxCode.orderOfPrecedence.Value);
            else
                Model.SDTax.Precedence = NOPRECEDENCE;

            return true;
        }

        public void CreateFeedEntryFromCompositModel(ref taxCodeTypeFeedEntry taxCode)
        {
            taxCode.type = Model.SDTax.Name;
            taxCode.value = (decimal)Model.SDTax.Rate;
            taxCode.orderOfPrecedence = (Model.SDTax.Precedence == NOPRECEDENCE) ? (decimal?)null : (decimal)Model.SDTax.Precedence;
        }
        
        public override string GetName()
        {
            return Model.SDTax.Name;
        }

        public override SDataSyncInfo.SDataType GetRecordType()
        {
            return SDataSyncInfo.SDataType.Tax;
        }

        /// <summary>
        /// SaveTaxModel runs as one transaction through the transaction manager.
        /// </summary>
        protected override bool SaveModel()
        {
            return SimplySystem.Instance.TransactionManager.DoTransaction(new BoolTransactionMethod(SaveTaxModel));
        }

        private bool SaveTaxModel()
        {
            if (IsUpdate)
            {
                // On update, only NodeId, Name, Rate and Precedence are copied onto the record
                // loaded by Id; its other stored fields are kept.
                SDataTaxModel current = new SDataTaxModel();
                current.LoadSDataTaxRecByID(Id);
                current.SDTax.NodeId = Model.SDTax.NodeId;
                current.SDTax.Name = Model.SDTax.Name;
                current.SDTax.Rate = Model.SDTax.Rate;
                current.SDTax.Precedence = Model.SDTax.Precedence;
                if (!current.SaveModel())
                    return false;
                SDataUUID.ForeignId = current.SDTax.ID;
            }
            else
            {
                if (!Model.SaveModel())
                    return false;

                SDataUUID.ForeignId = Model.SDTax.ID;
            }
            return true;
        }
    }
}
