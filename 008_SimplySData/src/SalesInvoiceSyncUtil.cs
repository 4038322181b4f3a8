/*
 * Gives JournalSyncUtil the sales invoice specifics: digest table 150, an audit stamp read from an
 * ITRec record, and a SalesModel with its sales mapper, which the base class loads and hashes when
 * a new CRC-32 is requested.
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
    /// Sync helper for SaleInvoice module.
    /// </summary>
    public class SalesInvoiceSyncUtil : JournalSyncUtil
    {
        public override System.Int32 SyncDigestTableId
        {
            get { return 150; }
        }
        /// <summary>
        /// Get audit stamp (date AS time) based on the given resource id.
        /// </summary>
        protected override bool GetAuditStamp(System.Int32 resourceId, ref DateTime? date, ref DateTime? time)
        {
            var record = new ITRec(resourceId);
            // A failed load returns false with date and time left unchanged.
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
            // Each mapper gets a fresh container, which the base class reads back through
            // DataContainer after loading the model to compute the etag.
            return new SalesModelDataMapper(new SalesDataContainer());
        }

        protected override Simply.Domain.Journals.JournalModel GetJournalModel(int resourceId)
        {
            var salesModel = new SalesModel();
            // Unlike the receipt helper, no load result is checked; the model is handed back to
            // the base class whatever this call finds.
            salesModel.InvoiceUtility.LoadLookupJournal(resourceId, false, false);
            return salesModel;
        }

        protected override object GetObjectToValidate(LorriTo.Integration.SData.Feeds.SimplyCompositeModel compModel)
        {
            return compModel.Data;
        }
        
    }
}
