/*
 * Supplies the receipt-specific pieces that JournalSyncUtil needs: a digest table id, the audit
 * stamp from the receipt header, and the mapper and model whose loaded data container the base
 * GetNewCRC32 hashes into an etag.
 */
using System;
using LorriTo.Domain.Entities;
using LorriTo.Integration.SData.Feeds.GCRM;
using Simply.Domain.Journals;
using Simply.Domain.Journals.DataMapping;
using Simply.Domain.Journals.APARJournals;
using Simply.Domain.Journals.APARJournals.ARJournals;


namespace Simply.SData
{
    /// <summary>
    /// Sync helper for Receipt module.
    /// </summary>
    public class ReceiptSyncUtil : JournalSyncUtil
    {
        public override System.Int32 SyncDigestTableId
        {
            get { return 223; }
        }

         /// <summary>
        /// Get audit stamp (date AS time) based on the given resource id.
        /// </summary>
        protected override bool GetAuditStamp(System.Int32 resourceId, ref DateTime? date, ref DateTime? time)
        {
            var record = new ReceiptHeader(resourceId);
            // When the header cannot be loaded the method returns false and leaves date and time
            // as the caller passed them.
            if (!record.Load())
            {
                return false;
            }
            date = record.AuditStamp.Date;
            time = record.AuditStamp.Time;
            return true;
        }

         protected override ModelDataMapper CreateModelDataMapper()
         {
             return new ReceiptsModelDataMapper(new ReceiptsDataContainer());
         }

         protected override Simply.Domain.Journals.JournalModel GetJournalModel(int resourceId)
         {        
             var receiptModel = new ReceiptModel();
             var receiptHeader = new ReceiptHeader(resourceId);
             // A missing header is not an error here: the empty ReceiptModel is still returned, so
             // the base class maps and hashes that unloaded model.
             if (receiptHeader.Load())
             {
                 receiptModel.LoadLookupJournal(receiptHeader, false, true);
             }
             return receiptModel;
         }

         protected override object GetObjectToValidate(LorriTo.Integration.SData.Feeds.SimplyCompositeModel compModel)
         {
             // Unlike the customer helper, which narrows to the ledger, the whole composite Data
             // object is validated.
             return compModel.Data;
         }
    }
}
