/*
 * Adapts UInt16 to the nullable numeric parser interface. The overloads without NumberStyles
 * default to NumberStyles.Any, Parse lets UInt16.Parse throw, TryParse reports failure as false
 * with a null out value, and Format turns null into an empty string.
 */
using System;
using System.Windows.Forms;
using System.Globalization;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls {
	public class SageUInt16Parser : ISageNumericParser<UInt16> {
		public Nullable<UInt16> Parse(String text, NumberStyles numberStyles, IFormatProvider formatInfo) {
			return new Nullable<UInt16>(UInt16.Parse(text, numberStyles, formatInfo));
		}
		public Boolean TryParse(String text, NumberStyles numberStyles, IFormatProvider formatInfo, out Nullable<UInt16> value) {
			value = null;
			UInt16 val = 0;
			// Text outside 0 to 65535, such as "70000" or a negative number like "-5", makes this
			// return false and leaves value null.
			var result = UInt16.TryParse(text, numberStyles, formatInfo, out val);
			if (result) {
				value = new Nullable<UInt16>(val);
			}
			return result;
		}
		public Nullable<UInt16> Parse(String text, IFormatProvider formatInfo) {
			return Parse(text, NumberStyles.Any, formatInfo);
		}
		public Boolean TryParse(String text, IFormatProvider formatInfo, out Nullable<UInt16> value) {
			return TryParse(text, NumberStyles.Any, formatInfo, out value);
		}
		public String Format(String formatSpecifier, Nullable<UInt16> value, IFormatProvider formatInfo) {
			var str = "";
			if (value != null) {
				str = value.Value.ToString(formatSpecifier, formatInfo);
			}
			return str;
		}
	}
}
