// Contract class of the crmErp 2008 contract (invoicing service): the payload of a receipt line.
using System.ComponentModel;
using System.Xml.Serialization;
using Sage.Common.Metadata;
using Sage.Common.Metadata.Model;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    [Browsable(false)]
    public class receiptLineTypeFeedEntrySchema : Sage.Common.Syndication.FeedEntry
    {
        [SMEDecimalProperty(Label="Receipt Line Gross Total", Name="grossTotal", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("grossTotal")]
        public virtual decimal grossTotal {
            get {
                return _grossTotal;
            }
            set {
                base.SetProperty<decimal>(PropertygrossTotal, ref _grossTotal, value);
            }
        }

        [SMEDecimalProperty(Label="Receipt Line Discount Total", Name="discountTotal", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("discountTotal")]
        public virtual decimal discountTotal {
            get {
                return _discountTotal;
            }
            set {
                base.SetProperty<decimal>(PropertydiscountTotal, ref _discountTotal, value);
            }
        }

        [SMERelationshipProperty(Relationship=RelationshipType.Reference, IsCollection=false, Label="Receipt Line Originator Document", Name="originatorDocument", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("originatorDocument")]
        public virtual ReceiptOriginatorDocumentChoiceType originatorDocument {
            get {
                return _originatorDocument;
            }
            set {
                base.SetProperty<ReceiptOriginatorDocumentChoiceType>(PropertyoriginatorDocument, ref _originatorDocument, value);
            }
        }

        public const string PropertygrossTotal = "grossTotal";
        public const string PropertydiscountTotal = "discountTotal";
        public const string PropertyoriginatorDocument = "originatorDocument";
        private decimal _grossTotal;
        private decimal _discountTotal;
        private ReceiptOriginatorDocumentChoiceType _originatorDocument;
    }
}
