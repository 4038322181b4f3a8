/*
 * Describes a price record for an SData feed. The schema class derives from FeedEntry, and each
 * public property carries attributes that give its element name, label and namespace in the feed
 * schema. Every property follows the same pattern: the getter returns a private backing field, and
 * the setter passes a name constant, a reference to that field and the new value to the base class
 * SetProperty. Plain values are typed as bool, decimal, DateTime or string. Related records are
 * typed as other feed entry schema classes, either as single references or as child arrays.
 */
using System;
using System.ComponentModel;
using Sage.Common.Metadata;
using Sage.Common.Metadata.Model;
using Sage.Common.Syndication;
using System.Xml.Serialization;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
    /// <summary>
    /// Browsable(false) hides the schema class from design-time property browsers. The concrete
    /// priceTypeFeedEntry at the end of the file inherits all members unchanged.
    /// </summary>
    [Browsable(false)]
    public class priceTypeFeedEntrySchema : FeedEntry
   {
        /// <summary>
        /// Until a value is assigned, this reads as false, so an unset flag looks the same as an
        /// inactive one.
        /// </summary>
        [SMEBoolProperty(Label="Price Active Flag", Name="active", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        public virtual bool active
        {
          get
          {
            return this._active;
          }
          set
          {
            // The setter goes through SetProperty, not a direct field write, so whatever the base
            // class does on assignment also happens here. Every other setter in this class uses
            // the same call with its own constant and field.
            this.SetProperty<bool>(Propertyactive, ref this._active, value);
          }
        }
        /// <summary>
        /// This constant repeats the Name given in the attribute and is passed to SetProperty. If a
        /// property is renamed, the constant and the attribute must change together or they will
        /// name different things.
        /// </summary>
        public const string Propertyactive = "active";
        private bool _active;
        
        /// <summary>
        /// String properties are described as multi-line strings with DataType string. They read as
        /// null until assigned.
        /// </summary>
        [SMEMultiLineStringProperty(Label="Price Reference", Name="reference", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        public virtual string reference
        {
          get
          {
            return this._reference;
          }
          set
          {
            this.SetProperty<string>(Propertyreference, ref this._reference, value);
          }
        }
        public const string Propertyreference = "reference";
        private string _reference;
        
        [SMEMultiLineStringProperty(Label="Price Status", Name="status", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        public virtual string status
        {
          get
          {
            return this._status;
          }
          set
          {
            this.SetProperty<string>(Propertystatus, ref this._status, value);
          }
        }
        public const string Propertystatus = "status";
        private string _status;
        
        /// <summary>
        /// Unlike active and includesTax, this flag is a string, so this class accepts any text for
        /// it.
        /// </summary>
        [SMEMultiLineStringProperty(Label="Price Customer Supplier Flag", Name="customerSupplierFlag", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        public virtual string customerSupplierFlag
        {
          get
          {
            return this._customerSupplierFlag;
          }
          set
          {
            this.SetProperty<string>(PropertycustomerSupplierFlag, ref this._customerSupplierFlag, value);
          }
        }
        public const string PropertycustomerSupplierFlag = "customerSupplierFlag";
        private string _customerSupplierFlag;
        
        /// <summary>
        /// Child collection: with XmlElement on an array, each item is written as its own
        /// tradingAccounts element with no wrapper element around them. A null array means there
        /// are no items.
        /// </summary>
        [SMERelationshipProperty(Relationship=RelationshipType.Child, IsCollection=true, Label="Price Trading Account", Name="tradingAccounts", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("tradingAccounts")]
        [SMEResource(Label="Price Trading Account")]
        public virtual tradingAccountTypeFeedEntrySchema[] tradingAccounts
        {
          get
          {
            return this._tradingAccounts;
          }
          set
          {
            this.SetProperty<tradingAccountTypeFeedEntrySchema[]>(PropertytradingAccounts, ref this._tradingAccounts, value);
          }
        }
        public const string PropertytradingAccounts = "tradingAccounts";
        private tradingAccountTypeFeedEntrySchema[] _tradingAccounts;
        
        /// <summary>
        /// A Reference relationship holds a single related entry, not an array like the Child
        /// relationships in this class.
        /// </summary>
        [XmlElement("commodity")]
        [SMEResource(Label="Price Commodity")]
        [SMERelationshipProperty(Relationship=RelationshipType.Reference, Label="Price Commodity", Name="commodity", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        public virtual commodityTypeFeedEntrySchema commodity
        {
          get
          {
            return this._commodity;
          }
          set
          {
            this.SetProperty<commodityTypeFeedEntrySchema>(Propertycommodity, ref this._commodity, value);
          }
        }
        public const string Propertycommodity = "commodity";
        private commodityTypeFeedEntrySchema _commodity;
        
        /// <summary>
        /// The element name, attribute Name and constant are all lowercase "pricelist", unlike the
        /// camel-cased type name. Keep all three in step.
        /// </summary>
        [SMERelationshipProperty(Relationship=RelationshipType.Reference, Label="Price PriceList", Name="pricelist", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("pricelist")]
        [SMEResource(Label="Price PriceList")]
        public virtual priceListTypeFeedEntrySchema pricelist
        {
          get
          {
            return this._pricelist;
          }
          set
          {
            this.SetProperty<priceListTypeFeedEntrySchema>(Propertypricelist, ref this._pricelist, value);
          }
        }
        public const string Propertypricelist = "pricelist";
        private priceListTypeFeedEntrySchema _pricelist;
        
        [XmlElement("unitOfMeasure")]
        [SMERelationshipProperty(Relationship=RelationshipType.Reference, Label="Price UnitOfMeasure", Name="unitOfMeasure", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [SMEResource(Label="Price UnitOfMeasure")]
        public virtual unitOfMeasureTypeFeedEntrySchema unitOfMeasure
        {
          get
          {
            return this._unitOfMeasure;
          }
          set
          {
            this.SetProperty<unitOfMeasureTypeFeedEntrySchema>(PropertyunitOfMeasure, ref this._unitOfMeasure, value);
          }
        }
        public const string PropertyunitOfMeasure = "unitOfMeasure";
        private unitOfMeasureTypeFeedEntrySchema _unitOfMeasure;
        
        /// <summary>
        /// Although the name is singular, this is a child collection. Each array item is written as
        /// a separate location element.
        /// </summary>
        [SMEResource(Label="Price Location")]
        [SMERelationshipProperty(Relationship=RelationshipType.Child, IsCollection=true, Label="Price Location", Name="location", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        [XmlElement("location")]
        public virtual locationTypeFeedEntrySchema[] location
        {
          get
          {
            return this._location;
          }
          set
          {
            this.SetProperty<locationTypeFeedEntrySchema[]>(Propertylocation, ref this._location, value);
          }
        }
        public const string Propertylocation = "location";
        private locationTypeFeedEntrySchema[] _location;
        
        /// <summary>
        /// Currency is held as free text, and this class does no format check on it.
        /// </summary>
        [SMEMultiLineStringProperty(Label="Price Currency", Name="currency", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        public virtual string currency
        {
          get
          {
            return this._currency;
          }
          set
          {
            this.SetProperty<string>(Propertycurrency, ref this._currency, value);
          }
        }
        public const string Propertycurrency = "currency";
        private string _currency;
        
        [SMEMultiLineStringProperty(Label="Price OperatingCompany Currency", Name="operatingCompanyCurrency", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        public virtual string operatingCompanyCurrency
        {
          get
          {
            return this._operatingCompanyCurrency;
          }
          set
          {
            this.SetProperty<string>(PropertyoperatingCompanyCurrency, ref this._operatingCompanyCurrency, value);
          }
        }
        public const string PropertyoperatingCompanyCurrency = "operatingCompanyCurrency";
        private string _operatingCompanyCurrency;
        
        /// <summary>
        /// A decimal reads as 0 until assigned, so an unset rate cannot be told apart from an
        /// explicit zero.
        /// </summary>
        [SMEDecimalProperty(Label="Price OperatingCompany Currency Exchange Rate", Name="operatingCompanyCurrencyExchangeRate", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        public virtual decimal operatingCompanyCurrencyExchangeRate
        {
          get
          {
            return this._operatingCompanyCurrencyExchangeRate;
          }
          set
          {
            this.SetProperty<decimal>(PropertyoperatingCompanyCurrencyExchangeRate, ref this._operatingCompanyCurrencyExchangeRate, value);
          }
        }
        public const string PropertyoperatingCompanyCurrencyExchangeRate = "operatingCompanyCurrencyExchangeRate";
        private decimal _operatingCompanyCurrencyExchangeRate;
        
        /// <summary>
        /// The operator is kept as a string next to the rate. Nothing in this class applies the
        /// rate or the operator to any amount.
        /// </summary>
        [SMEMultiLineStringProperty(Label="Price OperatingCompany Currency Exchange Rate Operator", Name="operatingCompanyCurrencyExchangeRateOperator", Namespace="http://schemas.crmerp.example/crmErp/2008", DataType="string")]
        public virtual string operatingCompanyCurrencyExchangeRateOperator
        {
          get
          {
            return this._operatingCompanyCurrencyExchangeRateOperator;
          }
          set
          {
            this.SetProperty<string>(PropertyoperatingCompanyCurrencyExchangeRateOperator, ref this._operatingCompanyCurrencyExchangeRateOperator, value);
          }
        }
        public const string PropertyoperatingCompanyCurrencyExchangeRateOperator = "operatingCompanyCurrencyExchangeRateOperator";
        private string _operatingCompanyCurrencyExchangeRateOperator;
        
        /// <summary>
        /// DateTime properties read as DateTime.MinValue until assigned. The same holds for
        /// startDate and endDate.
        /// </summary>
        [SMEDateProperty(Label="Price OperatingCompany Currency Exchange Rate Date", Name="operatingCompanyCurrencyExchangeRateDate", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        public virtual DateTime operatingCompanyCurrencyExchangeRateDate
        {
          get
          {
            return this._operatingCompanyCurrencyExchangeRateDate;
          }
          set
          {
            this.SetProperty<DateTime>(PropertyoperatingCompanyCurrencyExchangeRateDate, ref this._operatingCompanyCurrencyExchangeRateDate, value);
          }
        }
        public const string PropertyoperatingCompanyCurrencyExchangeRateDate = "operatingCompanyCurrencyExchangeRateDate";
        private DateTime _operatingCompanyCurrencyExchangeRateDate;
        
        /// <summary>
        /// The value is typed as decimal, so fractional values are accepted at the type level.
        /// </summary>
        [SMEDecimalProperty(Label="Price Decimal Places", Name="decimalPlaces", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        public virtual decimal decimalPlaces
        {
          get
          {
            return this._decimalPlaces;
          }
          set
          {
            this.SetProperty<decimal>(PropertydecimalPlaces, ref this._decimalPlaces, value);
          }
        }
        public const string PropertydecimalPlaces = "decimalPlaces";
        private decimal _decimalPlaces;
        
        /// <summary>
        /// The metadata marks price as mandatory, but the decimal field starts at 0. Within this
        /// class, a price that was never set looks the same as a price of 0.
        /// </summary>
        [SMEDecimalProperty(Label="Price", Name="price", Namespace="http://schemas.crmerp.example/crmErp/2008", IsMandatory=true)]
        public virtual decimal price
        {
          get
          {
            return this._price;
          }
          set
          {
            this.SetProperty<decimal>(Propertyprice, ref this._price, value);
          }
        }
        public const string Propertyprice = "price";
        private decimal _price;
        
        /// <summary>
        /// Reads as false until assigned.
        /// </summary>
        [SMEBoolProperty(Label="Price Includes Tax", Name="includesTax", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        public virtual bool includesTax
        {
          get
          {
            return this._includesTax;
          }
          set
          {
            this.SetProperty<bool>(PropertyincludesTax, ref this._includesTax, value);
          }
        }
        public const string PropertyincludesTax = "includesTax";
        private bool _includesTax;
        
        [SMEDateProperty(Label="Price Start Date", Name="startDate", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        public virtual DateTime startDate
        {
          get
          {
            return this._startDate;
          }
          set
          {
            this.SetProperty<DateTime>(PropertystartDate, ref this._startDate, value);
          }
        }
        public const string PropertystartDate = "startDate";
        private DateTime _startDate;
        
        /// <summary>
        /// No check here compares endDate with startDate, so any pair of dates is stored as given.
        /// </summary>
        [SMEDateProperty(Label="Price End Date", Name="endDate", Namespace="http://schemas.crmerp.example/crmErp/2008")]
        public virtual DateTime endDate
        {
          get
          {
            return this._endDate;
          }
          set
          {
            this.SetProperty<DateTime>(PropertyendDate, ref this._endDate, value);
          }
        }
        public const string PropertyendDate = "endDate";
        private DateTime _endDate;
   }
    
    /// <summary>
    /// The concrete entry type adds no members. Everything comes from priceTypeFeedEntrySchema.
    /// </summary>
    public class priceTypeFeedEntry : priceTypeFeedEntrySchema
    {
    }
}
