/*
 * Builds a credit payment request. After the shared merchant and UI setup, it fills the single
 * payment with a fixed type code, the amount and the identifiers of an earlier transaction.
 */
namespace Sage.DALRONO.RALNONO.AllaZo
{
    public class SPSCredit : SPSPaymentTransaction
    {
        public SPSCredit(SPSTransactionData data) : base(data)
        {
        }

        protected override void InitRequest()
        {
            base.InitRequest();
        }

        protected override void AssignValue()
        {
            base.AssignValue();

            // A null or empty TransID falls back to RefNum; for example, TransID "" with RefNum
            // "R7" gives TransactionID "R7", while VANReference is always RefNum.
            if (string.IsNullOrEmpty(TransData.TransID))
                this.Request.Payments[0].TransactionBase.TransactionID = TransData.RefNum;
            else
                this.Request.Payments[0].TransactionBase.TransactionID = TransData.TransID;

            this.Request.Payments[0].TransactionBase.TransactionType = "06";
            this.Request.Payments[0].TransactionBase.Amount = TransData.Amount;
            this.Request.Payments[0].TransactionBase.VANReference = TransData.RefNum;
        }

    }
}
