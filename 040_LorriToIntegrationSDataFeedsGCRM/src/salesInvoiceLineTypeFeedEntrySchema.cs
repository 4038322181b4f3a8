// Contract class of the crmErp 2008 contract (invoicing service): the payload of a sales invoice line.
using System.ComponentModel;
using System.Xml.Serialization;
using Sage.Common.Metadata;
using Sage.Common.Metadata.Model;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    [Browsable(false)]
    public class salesInvoiceLineTypeFeedEntrySchema : Sage.Common.Syndication.FeedEntry
    {
        [SMEStringProperty(Label="Sales Invoice Line Text", Name="text", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        [XmlElement("text", IsNullable=true)]
        public virtual string text {
            get {
                return _text;
            }
            set {
                base.SetProperty<string>(Propertytext, ref _text, value);
            }
        }

        [SMEDecimalProperty(Label="Sales Invoice Line Quantity", Name="quantity", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("quantity")]
        public virtual decimal quantity {
            get {
                return _quantity;
            }
            set {
                base.SetProperty<decimal>(Propertyquantity, ref _quantity, value);
            }
        }

        [SMEDecimalProperty(Label="Sales Invoice Line Initial Price", Name="initialPrice", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("initialPrice")]
        public virtual decimal initialPrice {
            get {
                return _initialPrice;
            }
            set {
                base.SetProperty<decimal>(PropertyinitialPrice, ref _initialPrice, value);
            }
        }

        [SMEDecimalProperty(Label="Sales Invoice Line Actual Price", Name="actualPrice", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("actualPrice")]
        public virtual decimal actualPrice {
            get {
                return _actualPrice;
            }
            set {
                base.SetProperty<decimal>(PropertyactualPrice, ref _actualPrice, value);
            }
        }

        [SMEDecimalProperty(Label="Sales Invoice Line Net Total", Name="netTotal", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("netTotal")]
        public virtual decimal netTotal {
            get {
                return _netTotal;
            }
            set {
                base.SetProperty<decimal>(PropertynetTotal, ref _netTotal, value);
            }
        }

        [SMERelationshipProperty(Relationship=RelationshipType.Reference, IsCollection=false, Label="Sales Invoice Line Unit of Measure", Name="unitOfMeasure", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("unitOfMeasure")]
        public virtual unitOfMeasureTypeFeedEntrySchema unitOfMeasure {
            get {
                return _unitOfMeasure;
            }
            set {
                base.SetProperty<unitOfMeasureTypeFeedEntrySchema>(PropertyunitOfMeasure, ref _unitOfMeasure, value);
            }
        }

        [SMERelationshipProperty(Relationship=RelationshipType.Reference, IsCollection=true, Label="Sales Invoice Line Tax Codes", Name="taxCodes", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("taxCodes")]
        public virtual taxCodeTypeFeedEntrySchema[] taxCodes {
            get {
                return _taxCodes;
            }
            set {
                base.SetProperty<taxCodeTypeFeedEntrySchema[]>(PropertytaxCodes, ref _taxCodes, value);
            }
        }

        public const string Propertytext = "text";
        public const string Propertyquantity = "quantity";
        public const string PropertyinitialPrice = "initialPrice";
        public const string PropertyactualPrice = "actualPrice";
        public const string PropertynetTotal = "netTotal";
        public const string PropertyunitOfMeasure = "unitOfMeasure";
        public const string PropertytaxCodes = "taxCodes";
        private string _text;
        private decimal _quantity;
        private decimal _initialPrice;
        private decimal _actualPrice;
        private decimal _netTotal;
        private unitOfMeasureTypeFeedEntrySchema _unitOfMeasure;
        private taxCodeTypeFeedEntrySchema[] _taxCodes;
    }
}
