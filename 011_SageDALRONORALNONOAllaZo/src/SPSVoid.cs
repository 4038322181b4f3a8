/*
 * Builds a void request on the shared payment setup. It sends the earlier TransID, a fixed type
 * code and RefNum as VANReference, with no amount or customer data.
 */
namespace Sage.DALRONO.RALNONO.AllaZo
{
    public class SPSVoid : SPSPaymentTransaction
    {
        public SPSVoid(SPSTransactionData data) : base(data)
        {
        }

        protected override void InitRequest()
        {
            base.InitRequest();
        }

        protected override void AssignValue()
        {
            base.AssignValue();

            this.Request.Payments[0].TransactionBase.TransactionID = TransData.TransID;
            this.Request.Payments[0].TransactionBase.TransactionType = "04";
            this.Request.Payments[0].TransactionBase.VANReference = TransData.RefNum;
        }
    }
}
