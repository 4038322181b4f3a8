// Stand-in for the SData SDK (Sage.Common.Syndication): writes the payload of an entry (the public
// read/write properties its contract class declares) as XML elements and reads it back. Element names come
// from [XmlElement]/[XmlArray]/[XmlArrayItem], else the SME property attribute's Name, else the property
// name; a referred entry is written with its sdata:key and sdata:uuid. Elements are matched by local name
// when read, so the spelling of a contract's namespace does not matter.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Reflection;
using System.Xml;
using System.Xml.Linq;
using System.Xml.Serialization;
using Sage.Common.Metadata;

namespace Sage.Common.Syndication
{
    internal static class PayloadSerializer
    {
        private static readonly XNamespace SData = SyndicationNamespaces.SData;
        private static readonly XNamespace Xsi = "http://www.w3.org/2001/XMLSchema-instance";
        private static readonly Dictionary<Type, List<PropertyInfo>> _oProperties = new Dictionary<Type, List<PropertyInfo>>();

        public static XElement WriteResource(FeedEntry entry, InclusionNode inclusion)
        {
            Type type = entry.GetType();
            if (GetProperties(type).Count == 0 && entry.Key == null && entry.UUID == Guid.Empty)
                return null;
            return WriteEntry(entry, GetResourceName(type), inclusion, new List<object>(), true);
        }

        public static XElement WriteObject(object value, XName name, InclusionNode inclusion)
        {
            return WriteValue(value, name, inclusion, new List<object>());
        }

        public static void ReadObject(object component, XElement element)
        {
            FeedEntry entry = component as FeedEntry;
            if (entry != null)
            {
                XAttribute key = element.Attribute(SData + "key");
                if (key != null)
                    entry.Key = key.Value;
                XAttribute uuid = element.Attribute(SData + "uuid");
                if (uuid != null && uuid.Value.Length > 0)
                    entry.UUID = new Guid(uuid.Value);
            }

            foreach (PropertyInfo property in GetProperties(component.GetType()))
            {
                string name = GetElementName(property, element.Name.Namespace).LocalName;
                List<XElement> matches = new List<XElement>();
                foreach (XElement child in element.Elements())
                    if (child.Name.LocalName == name)
                        matches.Add(child);
                if (matches.Count == 0)
                {
                    foreach (XElement child in element.Elements())
                        if (string.Equals(child.Name.LocalName, name, StringComparison.OrdinalIgnoreCase))
                            matches.Add(child);
                }
                if (matches.Count > 0)
                    property.SetValue(component, ReadProperty(property, matches), null);
            }

            if (entry != null && element.HasElements)
                entry.ContainsPayload = true;
        }

        private static XElement WriteEntry(FeedEntry entry, XName name, InclusionNode inclusion, List<object> path, bool withPayload)
        {
            XElement element = new XElement(name);
            if (entry.Key != null)
                element.Add(new XAttribute(SData + "key", entry.Key));
            if (entry.UUID != Guid.Empty)
                element.Add(new XAttribute(SData + "uuid", entry.UUID.ToString()));
            if (withPayload)
                WriteProperties(entry, element, inclusion, path);
            return element;
        }

        private static void WriteProperties(object component, XElement parent, InclusionNode inclusion, List<object> path)
        {
            path.Add(component);
            foreach (PropertyInfo property in GetProperties(component.GetType()))
            {
                object value = property.GetValue(component, null);
                if (value == null)
                    continue;

                XName name = GetElementName(property, parent.Name.Namespace);
                if (value is IEnumerable && !(value is string))
                {
                    if (IsFlat(property))
                    {
                        foreach (object item in (IEnumerable)value)
                            if (item != null)
                                parent.Add(WriteValue(item, name, inclusion, path));
                    }
                    else
                    {
                        XElement container = new XElement(name);
                        foreach (object item in (IEnumerable)value)
                            if (item != null)
                                container.Add(WriteValue(item, GetItemName(property, item.GetType(), name.Namespace), inclusion, path));
                        parent.Add(container);
                    }
                }
                else
                {
                    parent.Add(WriteValue(value, name, inclusion, path));
                }
            }
            path.RemoveAt(path.Count - 1);
        }

        private static XElement WriteValue(object value, XName name, InclusionNode inclusion, List<object> path)
        {
            if (IsSimple(value.GetType()))
                return new XElement(name, ToText(value));

            foreach (object seen in path)
                if (object.ReferenceEquals(seen, value))
                    return new XElement(name);

            FeedEntry entry = value as FeedEntry;
            if (entry != null)
            {
                bool withPayload = entry.ContainsPayload && (inclusion == null || inclusion.Level == InclusionNode.InclusionLevel.All);
                return WriteEntry(entry, name, inclusion, path, withPayload);
            }

            XElement element = new XElement(name);
            WriteProperties(value, element, inclusion, path);
            return element;
        }

        private static object ReadProperty(PropertyInfo property, List<XElement> matches)
        {
            Type type = property.PropertyType;
            Type itemType = GetItemType(type);
            if (itemType == null)
                return ReadValue(type, matches[0]);

            IEnumerable<XElement> items = IsFlat(property) ? matches : matches[0].Elements();
            ArrayList values = new ArrayList();
            foreach (XElement item in items)
                values.Add(ReadValue(itemType, item));

            if (type.IsArray)
                return values.ToArray(itemType);
            IList list = (IList)Activator.CreateInstance(type.IsInterface ? typeof(List<>).MakeGenericType(itemType) : type);
            foreach (object value in values)
                list.Add(value);
            return list;
        }

        private static object ReadValue(Type type, XElement element)
        {
            XAttribute nil = element.Attribute(Xsi + "nil");
            if (nil != null && XmlConvert.ToBoolean(nil.Value))
                return null;

            Type underlying = Nullable.GetUnderlyingType(type);
            if (IsSimple(underlying ?? type))
            {
                if (element.Value.Length == 0 && type != typeof(string))
                    return underlying != null ? null : Activator.CreateInstance(type);
                return FromText(underlying ?? type, element.Value);
            }

            if (type.IsAbstract || type.GetConstructor(Type.EmptyTypes) == null)
                return null;
            object component = Activator.CreateInstance(type);
            ReadObject(component, element);
            return component;
        }

        private static List<PropertyInfo> GetProperties(Type type)
        {
            lock (_oProperties)
            {
                List<PropertyInfo> properties;
                if (_oProperties.TryGetValue(type, out properties))
                    return properties;

                properties = new List<PropertyInfo>();
                Dictionary<string, bool> names = new Dictionary<string, bool>();
                bool isEntry = typeof(FeedEntry).IsAssignableFrom(type);
                foreach (PropertyInfo property in type.GetProperties(BindingFlags.Public | BindingFlags.Instance))
                {
                    if (!property.CanRead || property.GetSetMethod() == null || property.GetIndexParameters().Length > 0)
                        continue;
                    if (isEntry && property.DeclaringType == typeof(FeedEntry))
                        continue;
                    if (property.IsDefined(typeof(XmlIgnoreAttribute), true) || names.ContainsKey(property.Name))
                        continue;
                    names[property.Name] = true;
                    properties.Add(property);
                }
                _oProperties[type] = properties;
                return properties;
            }
        }

        private static XName GetResourceName(Type type)
        {
            string name = null;
            string ns = null;
            XmlTypeAttribute xmlType = (XmlTypeAttribute)Attribute.GetCustomAttribute(type, typeof(XmlTypeAttribute), true);
            if (xmlType != null)
            {
                name = string.IsNullOrEmpty(xmlType.TypeName) ? null : xmlType.TypeName;
                ns = string.IsNullOrEmpty(xmlType.Namespace) ? null : xmlType.Namespace;
            }
            if (name == null)
                name = GetTypeElementName(type);
            if (ns == null)
            {
                foreach (PropertyInfo property in GetProperties(type))
                {
                    SMEPropertyAttribute sme = (SMEPropertyAttribute)Attribute.GetCustomAttribute(property, typeof(SMEPropertyAttribute), true);
                    if (sme != null && !string.IsNullOrEmpty(sme.Namespace))
                    {
                        ns = sme.Namespace;
                        break;
                    }
                }
            }
            return XName.Get(name, ns ?? SyndicationNamespaces.SData);
        }

        private static string GetTypeElementName(Type type)
        {
            for (Type current = type; current != null && current != typeof(object); current = current.BaseType)
            {
                foreach (string suffix in new string[] { "TypeFeedEntrySchema", "TypeFeedEntry" })
                {
                    if (current.Name.EndsWith(suffix) && current.Name.Length > suffix.Length)
                        return LowerFirst(current.Name.Substring(0, current.Name.Length - suffix.Length));
                }
            }
            string typeName = type.Name;
            if (typeName.EndsWith("FeedEntry") && typeName.Length > "FeedEntry".Length)
                typeName = typeName.Substring(0, typeName.Length - "FeedEntry".Length);
            return LowerFirst(typeName);
        }

        private static XName GetElementName(PropertyInfo property, XNamespace parentNamespace)
        {
            string name = null;
            string ns = null;
            foreach (XmlElementAttribute element in property.GetCustomAttributes(typeof(XmlElementAttribute), true))
            {
                if (!string.IsNullOrEmpty(element.ElementName))
                {
                    name = element.ElementName;
                    ns = element.Namespace;
                    break;
                }
            }
            XmlArrayAttribute array = (XmlArrayAttribute)Attribute.GetCustomAttribute(property, typeof(XmlArrayAttribute), true);
            if (name == null && array != null && !string.IsNullOrEmpty(array.ElementName))
            {
                name = array.ElementName;
                ns = array.Namespace;
            }
            SMEPropertyAttribute sme = (SMEPropertyAttribute)Attribute.GetCustomAttribute(property, typeof(SMEPropertyAttribute), true);
            if (name == null && sme != null && !string.IsNullOrEmpty(sme.Name))
                name = sme.Name;
            if (string.IsNullOrEmpty(ns) && sme != null)
                ns = sme.Namespace;
            return XName.Get(name ?? property.Name, string.IsNullOrEmpty(ns) ? parentNamespace.NamespaceName : ns);
        }

        private static XName GetItemName(PropertyInfo property, Type itemType, XNamespace parentNamespace)
        {
            XmlArrayItemAttribute item = (XmlArrayItemAttribute)Attribute.GetCustomAttribute(property, typeof(XmlArrayItemAttribute), true);
            if (item != null && !string.IsNullOrEmpty(item.ElementName))
                return XName.Get(item.ElementName, string.IsNullOrEmpty(item.Namespace) ? parentNamespace.NamespaceName : item.Namespace);
            return parentNamespace + GetTypeElementName(itemType);
        }

        private static bool IsFlat(PropertyInfo property)
        {
            return property.IsDefined(typeof(XmlElementAttribute), true) && !property.IsDefined(typeof(XmlArrayAttribute), true);
        }

        private static Type GetItemType(Type type)
        {
            if (type == typeof(string))
                return null;
            if (type.IsArray)
                return type.GetElementType();
            if (type.IsGenericType && typeof(IEnumerable).IsAssignableFrom(type))
                return type.GetGenericArguments()[0];
            return null;
        }

        private static bool IsSimple(Type type)
        {
            return type.IsPrimitive || type.IsEnum || type == typeof(string) || type == typeof(decimal) ||
                   type == typeof(DateTime) || type == typeof(Guid);
        }

        private static string ToText(object value)
        {
            if (value is bool)
                return XmlConvert.ToString((bool)value);
            if (value is DateTime)
                return XmlConvert.ToString((DateTime)value, XmlDateTimeSerializationMode.RoundtripKind);
            if (value is double)
                return XmlConvert.ToString((double)value);
            if (value is float)
                return XmlConvert.ToString((float)value);
            return Convert.ToString(value, CultureInfo.InvariantCulture);
        }

        private static object FromText(Type type, string text)
        {
            if (type == typeof(string))
                return text;
            if (type == typeof(bool))
                return XmlConvert.ToBoolean(text.Trim().ToLowerInvariant());
            if (type == typeof(DateTime))
                return XmlConvert.ToDateTime(text.Trim(), XmlDateTimeSerializationMode.RoundtripKind);
            if (type.IsEnum)
                return Enum.Parse(type, text.Trim(), true);
            if (type == typeof(Guid))
                return new Guid(text.Trim());
            return Convert.ChangeType(text.Trim(), type, CultureInfo.InvariantCulture);
        }

        private static string LowerFirst(string name)
        {
            return name.Length == 0 ? name : char.ToLowerInvariant(name[0]) + name.Substring(1);
        }
    }
}
