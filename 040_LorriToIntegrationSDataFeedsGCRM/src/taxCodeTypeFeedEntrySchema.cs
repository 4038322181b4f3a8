// Contract class of the crmErp 2008 contract (invoicing service): the payload of a tax code.
using System.ComponentModel;
using System.Xml.Serialization;
using Sage.Common.Metadata;
using Sage.Common.Metadata.Model;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    [Browsable(false)]
    public class taxCodeTypeFeedEntrySchema : Sage.Common.Syndication.FeedEntry
    {
        [SMEBoolProperty(Label="Tax Code Active Flag", Name="active", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("active")]
        public virtual bool active {
            get {
                return _active;
            }
            set {
                base.SetProperty<bool>(Propertyactive, ref _active, value);
            }
        }

        [SMEStringProperty(Label="Tax Code Type", Name="type", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        [XmlElement("type", IsNullable=true)]
        public virtual string type {
            get {
                return _type;
            }
            set {
                base.SetProperty<string>(Propertytype, ref _type, value);
            }
        }

        [SMEDecimalProperty(Label="Tax Code Value", Name="value", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("value")]
        public virtual decimal value {
            get {
                return _value;
            }
            set {
                base.SetProperty<decimal>(Propertyvalue, ref _value, value);
            }
        }

        [SMEDecimalProperty(Label="Tax Code Order of Precedence", Name="orderOfPrecedence", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("orderOfPrecedence")]
        public virtual decimal? orderOfPrecedence {
            get {
                return _orderOfPrecedence;
            }
            set {
                base.SetProperty<decimal?>(PropertyorderOfPrecedence, ref _orderOfPrecedence, value);
            }
        }

        public const string Propertyactive = "active";
        public const string Propertytype = "type";
        public const string Propertyvalue = "value";
        public const string PropertyorderOfPrecedence = "orderOfPrecedence";
        private bool _active;
        private string _type;
        private decimal _value;
        private decimal? _orderOfPrecedence;
    }
}
