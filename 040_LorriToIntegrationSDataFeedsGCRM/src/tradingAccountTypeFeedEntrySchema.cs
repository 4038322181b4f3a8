// Contract class of the crmErp 2008 contract (invoicing service): the payload of a trading account.
using System.ComponentModel;
using System.Xml.Serialization;
using Sage.Common.Metadata;
using Sage.Common.Metadata.Model;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    [Browsable(false)]
    public class tradingAccountTypeFeedEntrySchema : Sage.Common.Syndication.FeedEntry
    {
        [SMEBoolProperty(Label="Trading Account Active Flag", Name="active", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("active")]
        public virtual bool active {
            get {
                return _active;
            }
            set {
                base.SetProperty<bool>(Propertyactive, ref _active, value);
            }
        }

        [SMEStringProperty(Label="Trading Account Name", Name="name", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        [XmlElement("name", IsNullable=true)]
        public virtual string name {
            get {
                return _name;
            }
            set {
                base.SetProperty<string>(Propertyname, ref _name, value);
            }
        }

        [SMEStringProperty(Label="Trading Account Customer Supplier Flag", Name="customerSupplierFlag", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        [XmlElement("customerSupplierFlag", IsNullable=true)]
        public virtual string customerSupplierFlag {
            get {
                return _customerSupplierFlag;
            }
            set {
                base.SetProperty<string>(PropertycustomerSupplierFlag, ref _customerSupplierFlag, value);
            }
        }

        public const string Propertyactive = "active";
        public const string Propertyname = "name";
        public const string PropertycustomerSupplierFlag = "customerSupplierFlag";
        private bool _active;
        private string _name;
        private string _customerSupplierFlag;
    }
}
