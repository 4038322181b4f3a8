/*
 * Marks a property with the column name and value type that MetadataBase uses to copy a row value
 * into it.
 */
using System;

namespace Evdavia.NET.Metadata
{
    class MetaDataFieldAttribute:Attribute
    {
        public string FieldName { get; set; }
        public Type Type { get; set; }
        public MetaDataFieldAttribute(string fieldname, Type type)
        {
            this.FieldName = fieldname;
            this.Type = type;
        }
    }
}
