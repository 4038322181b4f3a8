/*
 * Produces an ETag string for any object by flattening it into text and hashing that text with a
 * table-driven 32-bit CRC. ComputeEtag drives the path: SerializeCompositeObject handles the
 * object or each element of an array, SerializeProperties reads each public property not marked
 * XmlIgnore, and TryGetString turns primitive values into XmlConvert text. The resulting string is
 * encoded with code page 1252 and passed to Calculate, and that value is returned as a decimal
 * string. All members are static, and the only shared state is the read-only encoder and lookup
 * table.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Reflection;
using System.Text;
using System.Xml;
using System.Xml.Serialization;
using System.Globalization;

namespace Simply.SData
{
    public class CRCProvider
    {
        /// <summary>
        /// Written in place of a null object or a null property value, so nulls still change the
        /// hash; for example, ComputeEtag(null) hashes the four characters N, U, L, L.
        /// </summary>
        private const string NULLSTRING = "NULL";
        // CRC32 Algorithm Variables
        static private readonly Encoding encoder = Encoding.GetEncoding(1252);
        /// <summary>
        /// Despite its name, this value is used only as the starting register value and as the
        /// final XOR mask in Calculate; with both applied, an empty buffer yields 0.
        /// </summary>
        static private readonly UInt64 poly = (UInt32)0xFFFFFFFF;

        /// <summary>
        /// Lookup table indexed by (crc &amp; 0xff) ^ nextByte, an index that always falls between
        /// 0 and 255, so each input byte costs one shift, one lookup and one XOR. Every entry is
        /// below 2^32, which keeps the register within 32 bits.
        /// </summary>
        static private readonly UInt64[] CRCTable = { 0, 1996959894, 3993919788, 2567524794, 124634137,
               1886057615, 3915621685, 2657392035, 249268274, 2044508324, 3772115230,
               2547177864, 162941995, 2125561021, 3887607047, 2428444049, 498536548,
               1789927666, 4089016648, 2227061214, 450548861, 1843258603, 4107580753,
               2211677639, 325883990, 1684777152, 4251122042, 2321926636, 335633487,
               1661365465, 4195302755, 2366115317, 997073096, 1281953886, 3579855332,
               2724688242, 1006888145, 1258607687, 3524101629, 2768942443, 901097722,
               1119000684, 3686517206, 2898065728, 853044451, 1172266101, 3705015759,
               2882616665, 651767980, 1373503546, 3369554304, 3218104598, 565507253,
               1454621731, 3485111705, 3099436303, 671266974, 1594198024, 3322730930,
               2970347812, 795835527, 1483230225, 3244367275, 3060149565, 1994146192,
               31158534, 2563907772, 4023717930, 1907459465, 112637215, 2680153253,
               3904427059, 2013776290, 251722036, 2517215374, 3775830040, 2137656763,
               141376813, 2439277719, 3865271297, 1802195444, 476864866, 2238001368,
               4066508878, 1812370925, 453092731, 2181625025, 4111451223, 1706088902,
               314042704, 2344532202, 4240017532, 1658658271, 366619977, 2362670323,
               4224994405, 1303535960, 984961486, 2747007092, 3569037538, 1256170817,
               1037604311, 2765210733, 3554079995, 1131014506, 879679996, 2909243462,
               3663771856, 1141124467, 855842277, 2852801631, 3708648649, 1342533948,
               654459306, 3188396048, 3373015174, 1466479909, 544179635, 3110523913,
               3462522015, 1591671054, 702138776, 2966460450, 3352799412, 1504918807,
               783551873, 3082640443, 3233442989, 3988292384, 2596254646, 62317068,
               1957810842, 3939845945, 2647816111, 81470997, 1943803523, 3814918930,
               2489596804, 225274430, 2053790376, 3826175755, 2466906013, 167816743,
               2097651377, 4027552580, 2265490386, 503444072, 1762050814, 4150417245,
               2154129355, 426522225, 1852507879, 4275313526, 2312317920, 282753626,
               1742555852, 4189708143, 2394877945, 397917763, 1622183637, 3604390888,
               2714866558, 953729732, 1340076626, 3518719985, 2797360999, 1068828381,
               1219638859, 3624741850, 2936675148, 906185462, 1090812512, 3747672003,
               2825379669, 829329135, 1181335161, 3412177804, 3160834842, 628085408,
               1382605366, 3423369109, 3138078467, 570562233, 1426400815, 3317316542,
               2998733608, 733239954, 1555261956, 3268935591, 3050360625, 752459403,
               1541320221, 2607071920, 3965973030, 1969922972, 40735498, 2617837225,
               3943577151, 1913087877, 83908371, 2512341634, 3803740692, 2075208622,
               213261112, 2463272603, 3855990285, 2094854071, 198958881, 2262029012,
               4057260610, 1759359992, 534414190, 2176718541, 4139329115, 1873836001,
               414664567, 2282248934, 4279200368, 1711684554, 285281116, 2405801727,
               4167216745, 1634467795, 376229701, 2685067896, 3608007406, 1308918612,
               956543938, 2808555105, 3495958263, 1231636301, 1047427035, 2932959818,
               3654703836, 1088359270, 936918000, 2847714899, 3736837829, 1202900863,
               817233897, 3183342108, 3401237130, 1404277552, 615818150, 3134207493,
               3453421203, 1423857449, 601450431, 3009837614, 3294710456, 1567103746,
               711928724, 3020668471, 3272380065, 1510334235, 755167117 };

        /// <summary>Computes the ETAG (CRC32 value) of any object</summary>
	    /// <param name="objVal">The ETAG (CRC32 value) of this object is to be determined.
        ///                        Serializes the object into a string, and then converts the
        ///                        string into a byte array and then uses that to compute the
        ///                        Etag.</param>
	    /// <returns>CRC32 value of the argument</returns>
        public static string ComputeEtag(Object objVal)
        {
            string strToHash = null;
            // Serialization failures are wrapped separately from encoding and hashing failures, so
            // the message shows which stage failed.
            try
            {
                strToHash = SerializeCompositeObject(objVal);
            }
            catch (Exception exc)
            { 
                throw new ApplicationException("Failed to serialize object to a string value.", exc); 
            }

            try
            {
                // Here we specify that the text is encoded by ANSI Standards.
                // This is necessary so that the GetBytes() method returns
                // a single byte for each character instead of returning two bytes for
                // some characters (i.e. À, Ç, Ò, etc.)
                byte[] inBytes = encoder.GetBytes(strToHash);
                // The CRC is at most 2^32 - 1, so the double holds it exactly and the
                // invariant-culture string is a plain integer, such as "0" for an object whose
                // serialized text is empty; the machine's culture cannot change the ETag.
                double res = Calculate(inBytes);
                return Convert.ToString(res, CultureInfo.InvariantCulture);
            }
            catch (Exception exc)
            { 
                // The serialized text is included in the message so the value that failed to
                // encode or hash can be seen.
                throw new ApplicationException(String.Format(CultureInfo.InvariantCulture, "Failed to compute CRC32 for serialized value {0}.", strToHash), exc);
            }
        }

        /// <summary>
        /// Returns true when at least one attribute of type T, or of a type derived from it, is
        /// applied to the member, and asks reflection to include inherited attributes.
        /// </summary>
        public static bool HasCustomAttribute<T>(MemberInfo memberInfo) where T : Attribute
        {
            T[] attribs = (T[])memberInfo.GetCustomAttributes(typeof(T), true);
            return (attribs.Length > 0);
        }

        /// <summary>
        /// Null becomes "NULL". An array is expanded one level by appending the property text of
        /// each element with no separator. Any other object is serialized from its own properties.
        /// </summary>
        private static string SerializeCompositeObject(Object compositeObj)
        {
            if (compositeObj == null)
            {
                return NULLSTRING;
            }
            string strRetVal = string.Empty;

            // If the object is an array, examine each element
            Type t = compositeObj.GetType();
            if (t.IsArray)
            {
                IEnumerator objEnumerator = ((IEnumerable)compositeObj).GetEnumerator();
                while (objEnumerator.MoveNext())
                {
                    strRetVal += SerializeProperties(objEnumerator.Current);
                }
            }
            else
            {
                strRetVal = SerializeProperties(compositeObj);
            }
            return strRetVal;
        }

        /// <summary>
        /// Builds the text for one object by appending the text of each public property not marked
        /// XmlIgnore, one after another with no separators between values.
        /// </summary>
        private static string SerializeProperties(Object obj)
        {
            string strRetval = string.Empty;

            // For each public property
            Type t = obj.GetType();
            foreach (PropertyInfo pi in t.GetProperties())
            {
                // Properties excluded from XML serialization are kept out of the ETag as well, so
                // changing them does not change the hash.
                if (HasCustomAttribute<XmlIgnoreAttribute>(pi))
                {
                    continue;
                }

                // Get the value of the property.
                Object subObj = pi.GetValue(obj, null);
                // A null property adds "NULL" rather than nothing, so a null value and an empty
                // string hash differently.
                if (subObj == null)
                {
                    strRetval += NULLSTRING;
                    continue;
                }

                // The array test uses the declared property type, not the runtime type; a property
                // declared as object that holds an array is passed to GetSerializedValue as a
                // single value. Values whose type TryGetString does not handle, such as nested
                // objects or lists, come back null and add nothing to the text.
                Type subObjType = pi.PropertyType;

                // If the property value is an array, examine each element
                if (subObjType.IsArray)
                {
                    // Enumerate the values
                    IEnumerator objEnumerator = ((IEnumerable)subObj).GetEnumerator();
                    // Each element is converted on its own and appended; an element of an
                    // unhandled type adds nothing, because appending a null string leaves
                    // strRetval unchanged.
                    while (objEnumerator.MoveNext())
                    {
                        // Get the value of the property.
                        strRetval += GetSerializedValue(objEnumerator.Current);
                    }
                }
                else
                {
                    // Get the value of the property.
                    strRetval += GetSerializedValue(subObj);
                }

            }
            return strRetval;
        }

        /// <summary>
        /// Ignores the success flag and returns whatever TryGetString produced, so an unsupported
        /// type yields null.
        /// </summary>
        private static String GetSerializedValue(Object value)
        {
            String serializedValue = null;

            TryGetString(value, out serializedValue);

            return serializedValue;
        }

        private static bool TryGetString(Object value, out String convertedValue)
        {
            // Dispatches on the runtime type's full name; for example, an int gives
            // "System.Int32". The value must not be null here, because GetType is called on it
            // first.
            return TryGetString(value, value.GetType().FullName, out convertedValue);
        }

        /// <summary>
        /// Maps a value to XmlConvert text by matching typeName against the names of the built-in
        /// numeric types and String, Boolean, Char, Guid, DateTime, DateTimeOffset and TimeSpan. It
        /// returns true with a string on a match, true with null for a null value, and false with
        /// null for any other type, including enums. XmlConvert output does not depend on culture;
        /// for example, true becomes "true" and 42 becomes "42".
        /// </summary>
        private static bool TryGetString(Object value, string typeName, out String convertedValue)
        {
            convertedValue = null;

            if (value == null)
            {
                return true;
            }

            switch (typeName)
            {
                case "System.String":
                    convertedValue = (String)value;
                    return true;

                case "System.Guid":
                    convertedValue = XmlConvert.ToString((Guid)value);
                    return true;

                case "System.DateTime":
                    // Local times are converted to UTC before formatting, so a Local value and a
                    // Utc value for the same instant give the same text.
                    convertedValue = XmlConvert.ToString((DateTime)value, XmlDateTimeSerializationMode.Utc);
                    return true;

                case "System.DateTimeOffset":
                    convertedValue = XmlConvert.ToString((DateTimeOffset)value);
                    return true;

                case "System.TimeSpan":
                    convertedValue = XmlConvert.ToString((TimeSpan)value);
                    return true;

                case "System.Boolean":
                case "System.Bool":
                    convertedValue = XmlConvert.ToString((Boolean)value);
                    return true;

                case "System.Byte":
                    convertedValue = XmlConvert.ToString((Byte)(value));
                    return true;

                case "System.Char":
                    convertedValue = XmlConvert.ToString((Char)value);
                    return true;

                case "System.Decimal":
                    convertedValue = XmlConvert.ToString((Decimal)value);
                    return true;

                case "System.Double":
                    convertedValue = XmlConvert.ToString((Double)value);
                    return true;

                case "System.Single":
                    convertedValue = XmlConvert.ToString((Single)value);
                    return true;

                case "System.Int16":
                    convertedValue = XmlConvert.ToString((Int16)value);
                    return true;

                case "System.Int32":
                    convertedValue = XmlConvert.ToString((Int32)value);
                    return true;

                case "System.Int64":
                    convertedValue = XmlConvert.ToString((Int64)value);
                    return true;

                case "System.SByte":
                    convertedValue = XmlConvert.ToString((SByte)value);
                    return true;

                case "System.UInt16":
                    convertedValue = XmlConvert.ToString((UInt16)value);
                    return true;

                case "System.UInt32":
                    convertedValue = XmlConvert.ToString((UInt32)value);
                    return true;

                case "System.UInt64":
                    convertedValue = XmlConvert.ToString((UInt64)value);
                    return true;

                default:
                    break;
            }

            return false;
        }

        /// <summary>CRC32 Algorithm - Performs the computation</summary>
		/// <param name="buffer">Array of 8-bit unsigned integers to be calculated against</param>
		/// <returns>The CRC 32-bit checksum</returns>
        static private double Calculate(Byte[] buffer)
        {
            // The register starts at 0xFFFFFFFF. For each byte, the low 8 bits of the register XOR
            // the byte select a table entry, and that entry is XORed into the register shifted
            // right by 8.
            UInt64 crc = poly;
            for (int i = 0; i < buffer.Length; ++i)
            {
                crc = (crc >> 8) ^ CRCTable[(crc & 0xff) ^ buffer[i]];
            }
            // The final XOR inverts the register, so an empty buffer returns 0. The register stays
            // below 2^32, so the Int64 conversion cannot overflow.
            return Convert.ToInt64(crc ^ poly);
        }
    }
}
