// Contract class of the crmErp 2008 contract (invoicing service): the payload of a receipt.
using System.ComponentModel;
using System.Xml.Serialization;
using Sage.Common.Metadata;
using Sage.Common.Metadata.Model;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    [Browsable(false)]
    public class receiptTypeFeedEntrySchema : Sage.Common.Syndication.FeedEntry, IAPARTypeFeedEntry
    {
        [SMEBoolProperty(Label="Receipt Active Flag", Name="active", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("active")]
        public virtual bool active {
            get {
                return _active;
            }
            set {
                base.SetProperty<bool>(Propertyactive, ref _active, value);
            }
        }

        [SMEStringProperty(Label="Receipt Reference2", Name="reference2", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        [XmlElement("reference2", IsNullable=true)]
        public virtual string reference2 {
            get {
                return _reference2;
            }
            set {
                base.SetProperty<string>(Propertyreference2, ref _reference2, value);
            }
        }

        [SMEStringProperty(Label="Receipt Description", Name="description", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        [XmlElement("description", IsNullable=true)]
        public virtual string description {
            get {
                return _description;
            }
            set {
                base.SetProperty<string>(Propertydescription, ref _description, value);
            }
        }

        [SMEDateProperty(Label="Receipt Date", Name="date", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("date")]
        public virtual System.DateTime date {
            get {
                return _date;
            }
            set {
                base.SetProperty<System.DateTime>(Propertydate, ref _date, value);
            }
        }

        [SMEStringProperty(Label="Receipt Currency", Name="currency", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        [XmlElement("currency", IsNullable=true)]
        public virtual string currency {
            get {
                return _currency;
            }
            set {
                base.SetProperty<string>(Propertycurrency, ref _currency, value);
            }
        }

        [SMEStringProperty(Label="Receipt Source", Name="source", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        [XmlElement("source", IsNullable=true)]
        public virtual string source {
            get {
                return _source;
            }
            set {
                base.SetProperty<string>(Propertysource, ref _source, value);
            }
        }

        [SMEStringProperty(Label="Receipt Tender Type", Name="tenderType", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        [XmlElement("tenderType", IsNullable=true)]
        public virtual string tenderType {
            get {
                return _tenderType;
            }
            set {
                base.SetProperty<string>(PropertytenderType, ref _tenderType, value);
            }
        }

        [SMEDecimalProperty(Label="Receipt Gross Total", Name="grossTotal", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("grossTotal")]
        public virtual decimal grossTotal {
            get {
                return _grossTotal;
            }
            set {
                base.SetProperty<decimal>(PropertygrossTotal, ref _grossTotal, value);
            }
        }

        [SMEDecimalProperty(Label="Receipt Discount Total", Name="discountTotal", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("discountTotal")]
        public virtual decimal discountTotal {
            get {
                return _discountTotal;
            }
            set {
                base.SetProperty<decimal>(PropertydiscountTotal, ref _discountTotal, value);
            }
        }

        [SMERelationshipProperty(Relationship=RelationshipType.Reference, IsCollection=false, Label="Receipt Trading Account", Name="tradingAccount", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("tradingAccount")]
        public virtual tradingAccountTypeFeedEntrySchema tradingAccount {
            get {
                return _tradingAccount;
            }
            set {
                base.SetProperty<tradingAccountTypeFeedEntrySchema>(PropertytradingAccount, ref _tradingAccount, value);
            }
        }

        [SMERelationshipProperty(Relationship=RelationshipType.Reference, IsCollection=true, Label="Receipt Originator Documents", Name="originatorDocument", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("originatorDocument")]
        public virtual salesInvoiceTypeFeedEntrySchema[] originatorDocument {
            get {
                return _originatorDocument;
            }
            set {
                base.SetProperty<salesInvoiceTypeFeedEntrySchema[]>(PropertyoriginatorDocument, ref _originatorDocument, value);
            }
        }

        [SMERelationshipProperty(Relationship=RelationshipType.Child, IsCollection=true, Label="Receipt Lines", Name="receiptLines", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("receiptLines")]
        public virtual receiptLineTypeFeedEntrySchema[] receiptLines {
            get {
                return _receiptLines;
            }
            set {
                base.SetProperty<receiptLineTypeFeedEntrySchema[]>(PropertyreceiptLines, ref _receiptLines, value);
            }
        }

        public const string Propertyactive = "active";
        public const string Propertyreference2 = "reference2";
        public const string Propertydescription = "description";
        public const string Propertydate = "date";
        public const string Propertycurrency = "currency";
        public const string Propertysource = "source";
        public const string PropertytenderType = "tenderType";
        public const string PropertygrossTotal = "grossTotal";
        public const string PropertydiscountTotal = "discountTotal";
        public const string PropertytradingAccount = "tradingAccount";
        public const string PropertyoriginatorDocument = "originatorDocument";
        public const string PropertyreceiptLines = "receiptLines";
        private bool _active;
        private string _reference2;
        private string _description;
        private System.DateTime _date;
        private string _currency;
        private string _source;
        private string _tenderType;
        private decimal _grossTotal;
        private decimal _discountTotal;
        private tradingAccountTypeFeedEntrySchema _tradingAccount;
        private salesInvoiceTypeFeedEntrySchema[] _originatorDocument;
        private receiptLineTypeFeedEntrySchema[] _receiptLines;
    }
}
