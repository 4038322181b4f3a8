/*
 * Declares the SData user resource: a feed entry with a user name, an email, a dataset, a
 * subscribed flag and a nested array of bookkeeping clients of the same schema type. Each setter
 * goes through the base SetProperty with the matching Property constant, so every change is
 * recorded under the property's wire name. The attributes supply the metadata labels and XML
 * element names, and userTypeFeedEntry adds nothing to the schema.
 */
using System.ComponentModel;
using System.Xml.Serialization;
using Sage.Common.Metadata;
using Sage.Common.Metadata.Model;
namespace LorriTo.Integration.SData.Feeds.BillingBoss
{
  /// <summary>
  /// Browsable(false) hides the schema class from designer property grids.
  /// </summary>
  [Browsable(false)]
  public class userTypeFeedEntrySchema : Sage.Common.Syndication.FeedEntry
  {

    [SMEStringProperty(Label="Sage User name", Name="sageUsername", Namespace="http://www.billingboss.com/schemas/sdata")]
    [XmlElement("sageUsername")]
    public virtual string sageUsername
    {
        get {
            return _sageUsername;
        }
        set {
            base.SetProperty<string>(PropertysageUsername, ref _sageUsername, value);
        }
    }

    [SMEStringProperty(Label="Email", Name="email", Namespace="http://www.billingboss.com/schemas/sdata")]
    [XmlElement("email")]
    public virtual string email
    {
        get {
            return _email;
        }
        set {
            base.SetProperty<string>(Propertyemail, ref _email, value);
        }
    }

    [SMEStringProperty(Label="Dataset", Name="dataset", Namespace="http://www.billingboss.com/schemas/sdata")]
    [XmlElement("dataset")]
    public virtual string dataset
    {
        get {
            return _dataset;
        }
        set {
            base.SetProperty<string>(Propertydataset, ref _dataset, value);
        }
    }

    /// <summary>
    /// With no XmlElement attribute, the serializer uses the property name, which here matches the
    /// metadata Name.
    /// </summary>
    [SMEBoolProperty(Label="Subscribed Flag", Name="subscribed", Namespace="http://www.billingboss.com/schemas/sdata")]
    public virtual bool subscribed
    {
        get {
            return _subscribed;
        }
        set {
            base.SetProperty<bool>(Propertysubscribed, ref _subscribed, value);
        }
    }

    /// <summary>
    /// The collection recurses into the same schema type, so each client can hold its own clients.
    /// Items are serialised as user elements in a namespace different from the one used by the
    /// scalar properties.
    /// </summary>
    [SMEResource(Label="User Bookkeeping Clients")]
    [SMERelationshipProperty(Relationship=RelationshipType.Contains, IsCollection=true, Label="User Bookkeeping Clients", Name="bookkeepingClients", Namespace="http://www.billingboss.com/schemas/sdata")]
    [XmlArrayItem(typeof(userTypeFeedEntrySchema), ElementName="user", Namespace="http://schemas.crmerp.example/crmErp/2008")]
    [XmlArray("bookkeepingClients", Namespace="http://schemas.crmerp.example/crmErp/2008")]
    public virtual userTypeFeedEntrySchema[] bookkeepingClients
    {
        get {
            return _bookkeepingClients;
        }
        set {
            base.SetProperty<userTypeFeedEntrySchema[]>(PropertybookkeepingClients, ref _bookkeepingClients, value);
        }
    }

    /// <summary>
    /// Each constant equals the Name in its property's metadata attribute and is the key passed to
    /// SetProperty.
    /// </summary>
    public const string PropertysageUsername = "sageUsername";
    public const string Propertyemail = "email";
    public const string Propertydataset = "dataset";
    public const string Propertysubscribed = "subscribed";
    public const string PropertybookkeepingClients = "bookkeepingClients";
    private string _sageUsername;
    private string _email;
    private string _dataset;
    private bool _subscribed;
    /// <summary>
    /// Backing fields are written only through SetProperty in the matching setters.
    /// </summary>
    private userTypeFeedEntrySchema[] _bookkeepingClients;
  }

  /// <summary>
  /// Thie defines a FeedEntry from the SData protocol for the users resource.
  /// </summary>
  public class userTypeFeedEntry : userTypeFeedEntrySchema
  {
  }
}
