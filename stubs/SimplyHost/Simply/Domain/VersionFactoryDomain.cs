// Stand-in for the host accounting program's Simply.Domain.VersionFactoryDomain: what differs between the
// versions of the program, here the messages of the invoicing-service sync.
using Simply.Domain.Utility;

namespace Simply.Domain
{
    public partial class VersionFactoryDomain
    {
        private static readonly VersionFactoryDomain s_instance = new VersionFactoryDomain();

        public static VersionFactoryDomain Instance
        {
            get { return s_instance; }
        }

        /// <summary>Why an invoice in another currency is not synced while the company uses one currency.</summary>
        public string BillingBossInvoiceSyncCurrencyNotOn
        {
            get { return SimplyLanguage.Instance.GetString("NET_BBIntegration", "INVOICE_CURRENCY_NOTON"); }
        }

        /// <summary>Why a receipt in another currency is not synced while the company uses one currency.</summary>
        public string BillingBossReceiptSyncCurrencyNotOn
        {
            get { return SimplyLanguage.Instance.GetString("NET_BBIntegration", "RECEIPT_CURRENCY_NOTON"); }
        }
    }
}
