/*
 * Declares the schema of a unit of measure as an Atom entry with a code, a decimals flag, a remote
 * flag, a description, a group code, a last-modified time and the owning group. Every setter goes
 * through SetProperty with the matching Property constant, and the metadata attributes carry
 * labels, maximum lengths and ids. The group is linked twice: groupCode is a foreign property onto
 * the group's code, and unitOfMeasureGroup is a calculated, read-only relationship to
 * unitOfMeasureGroups that is keyed from groupCode.
 */
using System.Xml.Serialization;
using Sage.Common.Metadata;
using Sage.Common.Metadata.Model;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    [SMEResource("100")]
    [XmlRoot("entry", Namespace="http://www.w3.org/2005/Atom")]
    [XmlType(IncludeInSchema=false)]
    public class unitOfMeasureTypeFeedEntrySchema : Sage.Common.Syndication.FeedEntry
    {
    
        /// <summary>
        /// The code may be at most 32 characters, and a null code is written as a nil element.
        /// </summary>
        [SMEStringProperty(Label="Code", Name="code", IsSystemProperty=false, IsCalculated=false, IsReadOnly=false, IsSearch=false, IsSort=false, MaxLength=32, ID=56905, Namespace="http://schemas.sage.com/dynamic/2007")]
        [XmlElement("code", IsNullable=true)]
        public virtual string code {
            get {
                return _code;
            }
            set {
                base.SetProperty<string>(Propertycode, ref _code, value);
            }
        }
        
        /// <summary>
        /// Value-typed properties have no IsNullable setting, so the serializer always writes them,
        /// including false or a default DateTime.
        /// </summary>
        [SMEBoolProperty(Label="Decimals", Name="decimals", IsSystemProperty=false, IsCalculated=false, IsReadOnly=false, IsSearch=false, IsSort=false, ID=56908, Namespace="http://schemas.sage.com/dynamic/2007")]
        [XmlElement("decimals")]
        public virtual bool decimals {
            get {
                return _decimals;
            }
            set {
                base.SetProperty<bool>(Propertydecimals, ref _decimals, value);
            }
        }
        
        [SMEBoolProperty(Label="Remote Indicator", Name="isRemote", IsSystemProperty=false, IsCalculated=false, IsReadOnly=false, IsSearch=false, IsSort=false, ID=56907, Namespace="http://schemas.sage.com/dynamic/2007")]
        [XmlElement("isRemote")]
        public virtual bool isRemote {
            get {
                return _isRemote;
            }
            set {
                base.SetProperty<bool>(PropertyisRemote, ref _isRemote, value);
            }
        }
        
        
        /// <summary>
        /// Description here is limited to 32 characters and, like lastModified, is flagged as a
        /// system property.
        /// </summary>
        [SMEStringProperty(Label="Description", Name="description", IsSystemProperty=true, IsCalculated=false, IsReadOnly=false, IsSearch=false, IsSort=false, MaxLength=32, ID=56911, Namespace="http://schemas.sage.com/dynamic/2007")]
        [XmlElement("description", IsNullable=true)]
        public virtual string description {
            get {
                return _description;
            }
            set {
                base.SetProperty<string>(Propertydescription, ref _description, value);
            }
        }
        
        /// <summary>
        /// groupCode allows at most 10 characters; ForeignProperties pairs code with code and
        /// description with description on the referenced resource schema.
        /// </summary>
        [SMEStringProperty(Label="Group Code", Name="groupCode", IsSystemProperty=false, IsCalculated=false, IsReadOnly=false, IsSearch=false, IsSort=false, MaxLength=10, ID=56915, ForeignProperty="code", ForeignProperties="code=code;description=description", ForeignType="Sage.Common.DynamicBindings.ResourceSchema", Namespace="http://schemas.sage.com/dynamic/2007")]
        [XmlElement("groupCode", IsNullable=true)]
        public virtual string groupCode {
            get {
                return _groupCode;
            }
            set {
                base.SetProperty<string>(PropertygroupCode, ref _groupCode, value);
            }
        }
        
        /// <summary>
        /// Stored as a plain DateTime; no time zone handling happens in this class.
        /// </summary>
        [SMEDateTimeProperty(Label="Last Update", Name="lastModified", IsSystemProperty=true, IsCalculated=false, IsReadOnly=false, IsSearch=false, IsSort=false, ID=56917, Namespace="http://schemas.sage.com/dynamic/2007")]
        [XmlElement("lastModified")]
        public virtual System.DateTime lastModified {
            get {
                return _lastModified;
            }
            set {
                base.SetProperty<System.DateTime>(PropertylastModified, ref _lastModified, value);
            }
        }

        /// <summary>
        /// SourceValues code=groupCode ties the group's code to this entry's groupCode, and the
        /// display binding shows that code. The property is marked calculated and read-only, with
        /// Owns as its relationship type and a single group rather than a collection.
        /// </summary>
        [SMEResource("99")]
        [SMERelationshipProperty(AttachedField=0, ID=65033, Relationship=RelationshipType.Owns, IsCollection=false, Label="Unit of Measure Group", Name="unitOfMeasureGroup", IsSystemProperty=true, IsCalculated=true, DisplayBinding="this.MyResource.ResourceChain.ResourceProperties[\'unitOfMeasureGroup\'].MyResource.ResourceProperties[\'code\'].Value", IsReadOnly=true, IsSearch=false, IsSort=false, ForeignResource="unitOfMeasureGroups", ForeignProperty="code", ForeignType="Sage.Common.DynamicBindings.ResourceSchema", SourceValues="code=groupCode", Namespace="http://schemas.sage.com/dynamic/2007")]
        [XmlElement("unitOfMeasureGroup")]
        public virtual unitOfMeasureGroupTypeFeedEntrySchema unitOfMeasureGroup {
            get {
                return _unitOfMeasureGroup;
            }
            set {
                base.SetProperty<unitOfMeasureGroupTypeFeedEntrySchema>(PropertyunitOfMeasureGroup, ref _unitOfMeasureGroup, value);
            }
        }

        /// <summary>
        /// Each constant equals the Name in its property's metadata attribute and is the key that
        /// SetProperty receives.
        /// </summary>
        public const string Propertycode = "code";
        
        public const string Propertydecimals = "decimals";
        
        public const string PropertyisRemote = "isRemote";
        
        public const string Propertydescription = "description";
        
        public const string PropertygroupCode = "groupCode";
        
        public const string PropertylastModified = "lastModified";
        
        public const string PropertyunitOfMeasureGroup = "unitOfMeasureGroup";
        private string _code;
        private bool _decimals;
        private bool _isRemote;
        private string _description;
        private string _groupCode;
        private System.DateTime _lastModified;
        /// <summary>
        /// Holds the embedded group, set only through SetProperty in the unitOfMeasureGroup setter.
        /// </summary>
        private unitOfMeasureGroupTypeFeedEntrySchema _unitOfMeasureGroup;
    }
}
