using System;
using LorriTo.Domain.Entities;
using LorriTo.Integration.SData.Feeds.GCRM;

namespace Simply.SData
{
    /// <summary>
    /// Sync helper for Customer module.
    /// </summary>
    public class CustomerSyncUtil : SyncUtil
    {
        public override System.Int32 SyncDigestTableId
        {
            get { return 50; }
        }

        /// <summary>
        /// Compute the new CRC-32 value for the given Customer resource.
        /// Note: Although CRM will do its best to review and reuse any existing CRC-32 value in any
        /// response entries, it may need to generate a new CRC-32 value for entries corresponding to
        /// new requests. The following method specifies the algorithm that should be used to generate
        /// new CRC-32 values whenever it is requested.
        /// </summary>
        protected override string GetNewCRC32(System.Int32 resourceId)
        {
            Customer customer = new Customer();
            var crmCustomer = CustomerListRecMgr.Instance.GetRecById(resourceId);
            #pragma warning disable 612,618
            customer.Name = crmCustomer.Name;
            return CRCProvider.ComputeEtag(customer);
        }
      
        /// <summary>
        /// Get audit stamp (date AS time) based on the given resource id.
        /// </summary>
        protected override bool GetAuditStamp(System.Int32 resourceId, ref DateTime? date, ref DateTime? time)
        {
            Customer customer = new Customer(resourceId);
            if (!customer.Load())
            {
                return false;
            }
            date = customer.AuditStamp.Date;
            time = customer.AuditStamp.Time;
            return true;
        }

        protected override object GetObjectToValidate(LorriTo.Integration.SData.Feeds.SimplyCompositeModel compModel)
        {
            return (compModel as TradingAccountCompositeModel).Model.Ledger;
        }
    }
}
