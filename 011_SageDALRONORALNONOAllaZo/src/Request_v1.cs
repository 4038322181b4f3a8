namespace Sage.DALRONO.RALNONO.AllaZo
{
    /// <summary>
    /// The request sent to the payment module, serialized to XML by SPSTransaction: payments with
    /// their single-payment UI block, or status queries.
    /// </summary>
    public class Request_v1
    {
        public ApplicationType Application { get; set; }
        public PaymentType[] Payments { get; set; }
        public UIType UI { get; set; }
        public TransactionStatusQueryType[] TransactionStatusQueries { get; set; }
    }

    public class ApplicationType
    {
        public string ApplicationID { get; set; }
        public string LanguageID { get; set; }
    }

    public class MerchantType
    {
        public string MerchantID { get; set; }
        public string MerchantKey { get; set; }
    }

    public class PaymentType
    {
        public MerchantType Merchant { get; set; }
        public TransactionBaseType TransactionBase { get; set; }
        public PersonType Customer { get; set; }
    }

    public class TransactionBaseType
    {
        public string TransactionID { get; set; }
        public string TransactionType { get; set; }
        public string Reference1 { get; set; }
        public double Amount { get; set; }
        public string VANReference { get; set; }
    }

    public class PersonType
    {
        public NameType Name { get; set; }
        public AddressType Address { get; set; }
    }

    public class NameType
    {
        public string FirstName { get; set; }
        public string LastName { get; set; }
    }

    public class AddressType
    {
        public string AddressLine1 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string ZipCode { get; set; }
        public string Country { get; set; }
        public string EmailAddress { get; set; }
    }

    public class UIType
    {
        public SinglePaymentUIType SinglePayment { get; set; }
    }

    public class SinglePaymentUIType
    {
        public UITransactionBaseType TransactionBase { get; set; }
    }

    public class UITransactionBaseType
    {
        public UIFieldType TaxAmount { get; set; }
        public UIFieldType ShippingAmount { get; set; }
        public UIFieldType Amount { get; set; }
        public UIFieldType Reference1 { get; set; }
    }

    public class UIFieldType
    {
        public bool Visible { get; set; }
        public bool Enabled { get; set; }
    }

    public class TransactionStatusQueryType
    {
        public MerchantType Merchant { get; set; }
        public string TransactionID { get; set; }
    }
}
