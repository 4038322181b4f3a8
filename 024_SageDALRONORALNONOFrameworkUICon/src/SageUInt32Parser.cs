/*
 * Adapts UInt32 to the nullable numeric parser interface. The overloads without NumberStyles
 * default to NumberStyles.Any, Parse lets UInt32.Parse throw, TryParse reports failure as false
 * with a null out value, and Format turns null into an empty string.
 */
using System;
using System.Windows.Forms;
using System.Globalization;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls {
	public class SageUInt32Parser : ISageNumericParser<UInt32> {
		public Nullable<UInt32> Parse(String text, NumberStyles numberStyles, IFormatProvider formatInfo) {
			return new Nullable<UInt32>(UInt32.Parse(text, numberStyles, formatInfo));
		}
		public Boolean TryParse(String text, NumberStyles numberStyles, IFormatProvider formatInfo, out Nullable<UInt32> value) {
			value = null;
			UInt32 val = 0;
			// Text outside 0 to 4294967295, such as "4294967296" or a negative number like "-5",
			// makes this return false and leaves value null.
			var result = UInt32.TryParse(text, numberStyles, formatInfo, out val);
			if (result) {
				value = new Nullable<UInt32>(val);
			}
			return result;
		}
		public Nullable<UInt32> Parse(String text, IFormatProvider formatInfo) {
			return Parse(text, NumberStyles.Any, formatInfo);
		}
		public Boolean TryParse(String text, IFormatProvider formatInfo, out Nullable<UInt32> value) {
			return TryParse(text, NumberStyles.Any, formatInfo, out value);
		}
		public String Format(String formatSpecifier, Nullable<UInt32> value, IFormatProvider formatInfo) {
			var str = "";
			if (value != null) {
				str = value.Value.ToString(formatSpecifier, formatInfo);
			}
			return str;
		}
	}
}
