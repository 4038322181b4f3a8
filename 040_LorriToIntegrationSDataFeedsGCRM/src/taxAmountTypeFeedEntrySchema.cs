// Contract class of the crmErp 2008 contract (invoicing service): the payload of a tax total.
using System.ComponentModel;
using System.Xml.Serialization;
using Sage.Common.Metadata;
using Sage.Common.Metadata.Model;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    [Browsable(false)]
    public class taxAmountTypeFeedEntrySchema : Sage.Common.Syndication.FeedEntry
    {
        [SMEStringProperty(Label="Tax Amount Name", Name="name", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        [XmlElement("name", IsNullable=true)]
        public virtual string name {
            get {
                return _name;
            }
            set {
                base.SetProperty<string>(Propertyname, ref _name, value);
            }
        }

        [SMEDecimalProperty(Label="Tax Amount Amount", Name="amount", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("amount")]
        public virtual decimal amount {
            get {
                return _amount;
            }
            set {
                base.SetProperty<decimal>(Propertyamount, ref _amount, value);
            }
        }

        public const string Propertyname = "name";
        public const string Propertyamount = "amount";
        private string _name;
        private decimal _amount;
    }
}
