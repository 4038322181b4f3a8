// Stand-in for the SData SDK (Sage.Common.Metadata): the attributes that describe the properties of a
// contract class. The payload serializer takes an element's name and namespace from them.
using System;

namespace Sage.Common.Metadata.Model
{
    public enum RelationshipType
    {
        Child,
        Contains,
        Reference,
        Many,
        Owns
    }
}

namespace Sage.Common.Metadata
{
    using Sage.Common.Metadata.Model;

    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field, AllowMultiple = false, Inherited = true)]
    public abstract class SMEPropertyAttribute : Attribute
    {
        public string Label { get; set; }
        public string Name { get; set; }
        public string Namespace { get; set; }
        public string DataType { get; set; }
        public int ID { get; set; }
        public bool IsSystemProperty { get; set; }
        public bool IsCalculated { get; set; }
        public bool IsReadOnly { get; set; }
        public bool IsSearch { get; set; }
        public bool IsSort { get; set; }
        public bool IsMandatory { get; set; }
        public bool IsUniqueKey { get; set; }
        public int MaxLength { get; set; }
        public string ForeignProperty { get; set; }
        public string ForeignProperties { get; set; }
        public string ForeignType { get; set; }
        public string ForeignResource { get; set; }
    }

    public class SMEStringPropertyAttribute : SMEPropertyAttribute { }
    public class SMEMultiLineStringPropertyAttribute : SMEPropertyAttribute { }
    public class SMEBoolPropertyAttribute : SMEPropertyAttribute { }
    public class SMEDecimalPropertyAttribute : SMEPropertyAttribute { }
    public class SMEDatePropertyAttribute : SMEPropertyAttribute { }
    public class SMEDateTimePropertyAttribute : SMEPropertyAttribute { }
    public class SMEObjectPropertyAttribute : SMEPropertyAttribute { }

    public class SMERelationshipPropertyAttribute : SMEPropertyAttribute
    {
        public RelationshipType Relationship { get; set; }
        public bool IsCollection { get; set; }
        public int AttachedField { get; set; }
        public string DisplayBinding { get; set; }
        public string SourceValues { get; set; }
    }

    [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property, AllowMultiple = false, Inherited = true)]
    public class SMEResourceAttribute : Attribute
    {
        public SMEResourceAttribute()
        {
        }

        public SMEResourceAttribute(string id)
        {
            Id = id;
        }

        public string Id { get; set; }
        public string Label { get; set; }
    }
}
