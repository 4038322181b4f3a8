/*
 * Builds a status query for an earlier transaction. It derives from the generic base, not the
 * payment base, so the request carries no payment or UI sections, only the application data plus
 * one query element.
 */
using SpsModuleSdkCL;

namespace Sage.DALRONO.RALNONO.AllaZo
{
    public class SPSTransStatusQuery : SPSTransaction
    {
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="data"></param>
        public SPSTransStatusQuery(SPSTransactionData data)
            : base(data)
        {
        }

        protected override void InitRequest()
        {
            base.InitRequest();

            this.Request.TransactionStatusQueries = new TransactionStatusQueryType[1];
            this.Request.TransactionStatusQueries[0] = new TransactionStatusQueryType();
            this.Request.TransactionStatusQueries[0].Merchant = new MerchantType();
        }

        protected override void AssignValue()
        {
            base.AssignValue();

            this.Request.TransactionStatusQueries[0].Merchant.MerchantID = TransData.MerchantId;
            this.Request.TransactionStatusQueries[0].Merchant.MerchantKey = TransData.MerchantKey;

            // Unlike a credit, there is no fallback to RefNum: an empty TransID is sent as is.
            this.Request.TransactionStatusQueries[0].TransactionID = TransData.TransID;
        }
    }
}
