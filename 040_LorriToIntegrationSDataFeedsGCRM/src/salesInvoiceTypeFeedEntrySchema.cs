// Contract class of the crmErp 2008 contract (invoicing service): the payload of a sales invoice.
using System.ComponentModel;
using System.Xml.Serialization;
using Sage.Common.Metadata;
using Sage.Common.Metadata.Model;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    [Browsable(false)]
    public class salesInvoiceTypeFeedEntrySchema : Sage.Common.Syndication.FeedEntry, IAPARTypeFeedEntry
    {
        [SMEBoolProperty(Label="Sales Invoice Active Flag", Name="active", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("active")]
        public virtual bool active {
            get {
                return _active;
            }
            set {
                base.SetProperty<bool>(Propertyactive, ref _active, value);
            }
        }

        [SMEStringProperty(Label="Sales Invoice Reference2", Name="reference2", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        [XmlElement("reference2", IsNullable=true)]
        public virtual string reference2 {
            get {
                return _reference2;
            }
            set {
                base.SetProperty<string>(Propertyreference2, ref _reference2, value);
            }
        }

        [SMEStringProperty(Label="Sales Invoice Status", Name="status", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        [XmlElement("status", IsNullable=true)]
        public virtual string status {
            get {
                return _status;
            }
            set {
                base.SetProperty<string>(Propertystatus, ref _status, value);
            }
        }

        [SMEDateProperty(Label="Sales Invoice Date", Name="date", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("date")]
        public virtual System.DateTime date {
            get {
                return _date;
            }
            set {
                base.SetProperty<System.DateTime>(Propertydate, ref _date, value);
            }
        }

        [SMEDateProperty(Label="Sales Invoice Due Date", Name="dueDate", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("dueDate")]
        public virtual System.DateTime dueDate {
            get {
                return _dueDate;
            }
            set {
                base.SetProperty<System.DateTime>(PropertydueDate, ref _dueDate, value);
            }
        }

        [SMEStringProperty(Label="Sales Invoice Currency", Name="currency", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        [XmlElement("currency", IsNullable=true)]
        public virtual string currency {
            get {
                return _currency;
            }
            set {
                base.SetProperty<string>(Propertycurrency, ref _currency, value);
            }
        }

        [SMEStringProperty(Label="Sales Invoice Customer Reference", Name="customerReference", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        [XmlElement("customerReference", IsNullable=true)]
        public virtual string customerReference {
            get {
                return _customerReference;
            }
            set {
                base.SetProperty<string>(PropertycustomerReference, ref _customerReference, value);
            }
        }

        [SMEStringProperty(Label="Sales Invoice Text2", Name="text2", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        [XmlElement("text2", IsNullable=true)]
        public virtual string text2 {
            get {
                return _text2;
            }
            set {
                base.SetProperty<string>(Propertytext2, ref _text2, value);
            }
        }

        [SMEDecimalProperty(Label="Sales Invoice Discount Amount", Name="invoiceDiscountAmount", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("invoiceDiscountAmount")]
        public virtual decimal invoiceDiscountAmount {
            get {
                return _invoiceDiscountAmount;
            }
            set {
                base.SetProperty<decimal>(PropertyinvoiceDiscountAmount, ref _invoiceDiscountAmount, value);
            }
        }

        [SMEDecimalProperty(Label="Sales Invoice Gross Total", Name="grossTotal", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("grossTotal")]
        public virtual decimal grossTotal {
            get {
                return _grossTotal;
            }
            set {
                base.SetProperty<decimal>(PropertygrossTotal, ref _grossTotal, value);
            }
        }

        [SMERelationshipProperty(Relationship=RelationshipType.Reference, IsCollection=false, Label="Sales Invoice Trading Account", Name="tradingAccount", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("tradingAccount")]
        public virtual tradingAccountTypeFeedEntrySchema tradingAccount {
            get {
                return _tradingAccount;
            }
            set {
                base.SetProperty<tradingAccountTypeFeedEntrySchema>(PropertytradingAccount, ref _tradingAccount, value);
            }
        }

        [SMERelationshipProperty(Relationship=RelationshipType.Child, IsCollection=true, Label="Sales Invoice Lines", Name="salesInvoiceLines", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("salesInvoiceLines")]
        public virtual salesInvoiceLineTypeFeedEntrySchema[] salesInvoiceLines {
            get {
                return _salesInvoiceLines;
            }
            set {
                base.SetProperty<salesInvoiceLineTypeFeedEntrySchema[]>(PropertysalesInvoiceLines, ref _salesInvoiceLines, value);
            }
        }

        [SMERelationshipProperty(Relationship=RelationshipType.Child, IsCollection=true, Label="Sales Invoice Tax Amounts", Name="taxAmounts", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("taxAmounts")]
        public virtual taxAmountTypeFeedEntrySchema[] taxAmounts {
            get {
                return _taxAmounts;
            }
            set {
                base.SetProperty<taxAmountTypeFeedEntrySchema[]>(PropertytaxAmounts, ref _taxAmounts, value);
            }
        }

        public const string Propertyactive = "active";
        public const string Propertyreference2 = "reference2";
        public const string Propertystatus = "status";
        public const string Propertydate = "date";
        public const string PropertydueDate = "dueDate";
        public const string Propertycurrency = "currency";
        public const string PropertycustomerReference = "customerReference";
        public const string Propertytext2 = "text2";
        public const string PropertyinvoiceDiscountAmount = "invoiceDiscountAmount";
        public const string PropertygrossTotal = "grossTotal";
        public const string PropertytradingAccount = "tradingAccount";
        public const string PropertysalesInvoiceLines = "salesInvoiceLines";
        public const string PropertytaxAmounts = "taxAmounts";
        private bool _active;
        private string _reference2;
        private string _status;
        private System.DateTime _date;
        private System.DateTime _dueDate;
        private string _currency;
        private string _customerReference;
        private string _text2;
        private decimal _invoiceDiscountAmount;
        private decimal _grossTotal;
        private tradingAccountTypeFeedEntrySchema _tradingAccount;
        private salesInvoiceLineTypeFeedEntrySchema[] _salesInvoiceLines;
        private taxAmountTypeFeedEntrySchema[] _taxAmounts;
    }
}
