/*
 * Tax sync helper that opts out of change detection and audit stamps, and hashes only the SDTax
 * part of a loaded tax model.
 */
using System;
using LorriTo.Domain.Entities;
using LorriTo.Integration.SData.Feeds.GCRM;
using Simply.Domain;

namespace Simply.SData
{
    /// <summary>
    /// Sync helper for Tax module.
    /// </summary>
    public class TaxSyncUtil : SyncUtil
    {
        public override System.Int32 SyncDigestTableId
        {
            get { return 445; }
        }

        /// <summary>
        /// Returning false here and in IsResourceChanged means tax resources are never flagged as
        /// changed by these checks.
        /// </summary>
        protected override bool IsAnyResourceChanged()
        {
            return false;
        }

        protected override bool IsResourceChanged(SDataUUID uuid, int digestTick, int nodeId)
        {
            return false;
        }

        protected override string GetNewCRC32(System.Int32 resourceId)
        {
            SDataTaxModel model = new SDataTaxModel();
            if (model.LoadSDataTaxRecByID(resourceId))
            {
                return CRCProvider.ComputeEtag(model.SDTax);
            }
            // An id that does not load yields an empty string rather than a hash.
            return "";
        }

        protected override bool GetAuditStamp(System.Int32 resourceId, ref System.Nullable<System.DateTime> date, ref System.Nullable<System.DateTime> time)
        {
            // No audit stamp is read for tax, so date and time stay as passed in.
            return false;
        }

        protected override object GetObjectToValidate(LorriTo.Integration.SData.Feeds.SimplyCompositeModel compModel)
        {
            return compModel.Data;
        }

    }
}
