/*
 * Declares the commodity variant entry's fields as serialisable properties described by metadata.
 * Each property keeps a private backing field and sends every write through the base FeedEntry's
 * SetProperty, naming the property by its string constant. The attributes give the metadata layer
 * labels, the schema namespace and data types. The attributes also mark reference as the unique
 * key and commodities as a many-relationship collection of commodity entries.
 */
using System;
using System.ComponentModel;
using System.Xml;
using System.Xml.Serialization;
using Sage.Common.Metadata;
using Sage.Common.Metadata.Model;
using Sage.Common.Syndication;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
	[Browsable(false)]
	public class commodityVariantTypeFeedEntrySchema : FeedEntry
	{
		#region Property String Constants
		/// <summary>
		/// Each constant is used both as an attribute's Name and as the name passed to SetProperty,
		/// so changing its value changes both at once.
		/// </summary>
		public const string Propertyactive = "active";
		public const string Propertyreference = "reference";
		public const string Propertyreference2 = "reference2";
		public const string Propertytype = "type";
		public const string Propertyvalue = "value";
		public const string Propertycommodities = "commodities";
		#endregion
		
		public commodityVariantTypeFeedEntrySchema()
		{
		}
		
		#region Properties - active
		private bool _active;
		[SMEBoolProperty(Label = @"Variant Active Flag", Name = Propertyactive, Namespace = "http://schemas.crmerp.example/crmErp/2008")]
		public virtual bool active 
		{ 
			get
			{
				return _active;
			}
			set
			{
				SetProperty(Propertyactive, ref _active, value);
			}
		}
		#endregion
		
		#region Properties - reference
		private string _reference;
		/// <summary>
		/// IsUniqueKey marks reference as the value that identifies a variant; reference2 below has
		/// no such flag.
		/// </summary>
		[SMEMultiLineStringProperty(Label = @"Variant reference", Name = Propertyreference, Namespace = "http://schemas.crmerp.example/crmErp/2008", DataType = @"string", IsUniqueKey=true)]
		public virtual string reference 
		{ 
			get
			{
				return _reference;
			}
			set
			{
				SetProperty(Propertyreference, ref _reference, value);
			}
		}
		#endregion
		
		#region Properties - reference2
		private string _reference2;
		[SMEMultiLineStringProperty(Label = @"Variant Reference2", Name = Propertyreference2, Namespace = "http://schemas.crmerp.example/crmErp/2008", DataType = @"string")]
		public virtual string reference2 
		{ 
			get
			{
				return _reference2;
			}
			set
			{
				SetProperty(Propertyreference2, ref _reference2, value);
			}
		}
		#endregion
		
		#region Properties - type
		private string _type;
		[SMEMultiLineStringProperty(Label = @"Variant Type", Name = Propertytype, Namespace = "http://schemas.crmerp.example/crmErp/2008", DataType = @"string")]
		public virtual string type 
		{ 
			get
			{
				return _type;
			}
			set
			{
				SetProperty(Propertytype, ref _type, value);
			}
		}
		#endregion
		
		#region Properties - value
		/// <summary>
		/// Decimal rather than floating point, so stored values keep their exact decimal digits.
		/// </summary>
		private decimal _value;
		[SMEDecimalProperty(Label = @"Variant Value", Name = Propertyvalue, Namespace = "http://schemas.crmerp.example/crmErp/2008")]
		public virtual decimal value 
		{ 
			get
			{
				return _value;
			}
			set
			{
				SetProperty(Propertyvalue, ref _value, value);
			}
		}
		#endregion
		
		#region Properties - commodities
		/// <summary>
		/// Typed as the base schema array rather than the concrete entry, so any
		/// commodityTypeFeedEntrySchema subclass fits; it stays null until set.
		/// </summary>
		private commodityTypeFeedEntrySchema[] _commodities;
		/// <summary>
		/// With XmlElement on an array, each item serialises as its own repeated commodities
		/// element, with no wrapping element.
		/// </summary>
		[XmlElement("commodities")]
		[SMERelationshipProperty(Relationship = RelationshipType.Many, IsCollection = true, Label = @"Variant Commodity", Name = Propertycommodities, Namespace = "http://schemas.crmerp.example/crmErp/2008")]
		[SMEResource(Label = @"Variant Commodity")]
		public virtual commodityTypeFeedEntrySchema[] commodities 
		{ 
			get
			{
				return _commodities;
			}
			set
			{
				// Only replacing the whole array goes through SetProperty; changing its items in
				// place does not.
				SetProperty(Propertycommodities, ref _commodities, value);
			}
		}
		#endregion
	}
}
