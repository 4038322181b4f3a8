/*
 * Declares the schema of a unit-of-measure group as an Atom entry carrying a code of up to 32
 * characters and a description of up to 40. Setters route through SetProperty under the matching
 * Property constant, and the unit-of-measure schema embeds this type as its owning group.
 */
using System.Xml.Serialization;
using Sage.Common.Metadata;
using Sage.Common.Metadata.Model;
namespace LorriTo.Integration.SData.Feeds.GCRM
{
    [SMEResource("99")]
    [XmlRoot("entry", Namespace="http://www.w3.org/2005/Atom")]
    [XmlType(IncludeInSchema=false)]
    public class unitOfMeasureGroupTypeFeedEntrySchema : Sage.Common.Syndication.FeedEntry
    {
    
        /// <summary>
        /// IsNullable=true makes a null code serialise as an element marked nil instead of being
        /// left out.
        /// </summary>
        [SMEStringProperty(Label="Code", Name="code", IsSystemProperty=false, IsCalculated=false, IsReadOnly=false, IsSearch=false, IsSort=false, MaxLength=32, ID=56913, Namespace="http://schemas.sage.com/dynamic/2007")]
        [XmlElement("code", IsNullable=true)]
        public virtual string code {
            get {
                return _code;
            }
            set {
                base.SetProperty<string>(Propertycode, ref _code, value);
            }
        }
        
        [SMEStringProperty(Label="Description", Name="description", IsSystemProperty=true, IsCalculated=false, IsReadOnly=false, IsSearch=false, IsSort=false, MaxLength=40, ID=56914, Namespace="http://schemas.sage.com/dynamic/2007")]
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
        /// Each constant equals the Name in its property's metadata attribute.
        /// </summary>
        public const string Propertycode = "code";
        
        public const string Propertydescription = "description";
        private string _code;
        private string _description;
    }
}
