/*
 * Builds a refund payment request on top of the shared payment setup. It sets a transaction ID
 * obtained from the module client, a fixed type code, the order number as Reference1, the amount,
 * and the customer's name, address and email.
 */
using SpsModuleSdkCL;

namespace Sage.DALRONO.RALNONO.AllaZo
{
    public class SPSRefund : SPSPaymentTransaction
    {
        public SPSRefund(SPSTransactionData data) : base(data)
        {
        }

        protected override void InitRequest()
        {
            base.InitRequest();
        }

        protected override void AssignValue()
        {
            base.AssignValue();

            this.Request.Payments[0].TransactionBase.TransactionID = ModuleClient.GetUniqueID();
            this.Request.Payments[0].TransactionBase.TransactionType = "17";
            this.Request.Payments[0].TransactionBase.Reference1 = TransData.OrderNumber;
            this.Request.Payments[0].TransactionBase.Amount = TransData.Amount;
            // FirstName and LastName may hold values written by the Name setter rather than set
            // directly.
            this.Request.Payments[0].Customer.Name.FirstName = TransData.FirstName;
            this.Request.Payments[0].Customer.Name.LastName = TransData.LastName;
            this.Request.Payments[0].Customer.Address.AddressLine1 = TransData.Address;
            this.Request.Payments[0].Customer.Address.City = TransData.City;
            // Province from the data object fills the address State field, and PostalCode fills
            // ZipCode.
            this.Request.Payments[0].Customer.Address.State = TransData.Province;
            this.Request.Payments[0].Customer.Address.ZipCode = TransData.PostalCode;
            this.Request.Payments[0].Customer.Address.Country = TransData.Country;
            this.Request.Payments[0].Customer.Address.EmailAddress = TransData.Email;
        }
    }
}
