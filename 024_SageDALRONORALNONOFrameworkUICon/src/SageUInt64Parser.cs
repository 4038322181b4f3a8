/*
 * Adapts UInt64 to the nullable numeric parser interface. The overloads without NumberStyles
 * default to NumberStyles.Any, Parse lets UInt64.Parse throw, TryParse reports failure as false
 * with a null out value, and Format turns null into an empty string.
 */
using System;
using System.Windows.Forms;
using System.Globalization;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls {
	public class SageUInt64Parser : ISageNumericParser<UInt64> {
		public Nullable<UInt64> Parse(String text, NumberStyles numberStyles, IFormatProvider formatInfo) {
			return new Nullable<UInt64>(UInt64.Parse(text, numberStyles, formatInfo));
		}
		public Boolean TryParse(String text, NumberStyles numberStyles, IFormatProvider formatInfo, out Nullable<UInt64> value) {
			value = null;
			UInt64 val = 0;
			// Text outside 0 to 18446744073709551615, or a negative number like "-5", makes this
			// return false and leaves value null.
			var result = UInt64.TryParse(text, numberStyles, formatInfo, out val);
			if (result) {
				value = new Nullable<UInt64>(val);
			}
			return result;
		}
		public Nullable<UInt64> Parse(String text, IFormatProvider formatInfo) {
			return Parse(text, NumberStyles.Any, formatInfo);
		}
		public Boolean TryParse(String text, IFormatProvider formatInfo, out Nullable<UInt64> value) {
			return TryParse(text, NumberStyles.Any, formatInfo, out value);
		}
		public String Format(String formatSpecifier, Nullable<UInt64> value, IFormatProvider formatInfo) {
			var str = "";
			if (value != null) {
				str = value.Value.ToString(formatSpecifier, formatInfo);
			}
			return str;
		}	
	}
}
