/*
 * Shared base for the sale, refund, credit and void requests. It extends the generic request setup
 * with one payment element and a single-payment UI section, then fills in merchant credentials and
 * UI visibility. Derived classes call base.InitRequest and base.AssignValue first, then write
 * their own values into Payments[0]. That element exists only after this InitRequest has run.
 */
namespace Sage.DALRONO.RALNONO.AllaZo
{
    public abstract class SPSPaymentTransaction : SPSTransaction
    {
        /// <summary>
        /// Base class constructor
        /// </summary>
        /// <param name="data"></param>
        public SPSPaymentTransaction(SPSTransactionData data) :
            base(data)
        {
        }

        protected override void InitRequest()
        {
            base.InitRequest();

            // init the payment element data
            this.Request.Payments = new PaymentType[1];
            // Only one payment slot exists, and every derived class writes to index 0. The
            // customer name and address objects are created even for requests that leave them
            // empty.
            this.Request.Payments[0] = new PaymentType();
            this.Request.Payments[0].Merchant = new MerchantType();
            this.Request.Payments[0].TransactionBase = new TransactionBaseType();
            this.Request.Payments[0].Customer = new PersonType();
            this.Request.Payments[0].Customer.Name = new NameType();
            this.Request.Payments[0].Customer.Address = new AddressType();

            // init the payment UI data
            this.Request.UI = new UIType();
            this.Request.UI.SinglePayment = new SinglePaymentUIType();
            this.Request.UI.SinglePayment.TransactionBase = new UITransactionBaseType();
            this.Request.UI.SinglePayment.TransactionBase.TaxAmount = new UIFieldType();
            this.Request.UI.SinglePayment.TransactionBase.ShippingAmount = new UIFieldType();
            this.Request.UI.SinglePayment.TransactionBase.Amount = new UIFieldType();
            this.Request.UI.SinglePayment.TransactionBase.Reference1 = new UIFieldType();
        }

        protected override void AssignValue()
        {
            base.AssignValue();

            this.Request.Payments[0].Merchant.MerchantID = TransData.MerchantId;
            this.Request.Payments[0].Merchant.MerchantKey = TransData.MerchantKey;

            // Tax, shipping and amount fields are hidden, and Reference1 is shown but not
            // editable.
            this.Request.UI.SinglePayment.TransactionBase.TaxAmount.Visible = false;
            this.Request.UI.SinglePayment.TransactionBase.ShippingAmount.Visible = false;
            this.Request.UI.SinglePayment.TransactionBase.Amount.Visible = false;
            this.Request.UI.SinglePayment.TransactionBase.Reference1.Visible = true;
            this.Request.UI.SinglePayment.TransactionBase.Reference1.Enabled = false;
        }
    }
}
