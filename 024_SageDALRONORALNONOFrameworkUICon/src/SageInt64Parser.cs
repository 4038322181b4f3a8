/*
 * Adapts Int64 to the nullable numeric parser interface. The overloads without NumberStyles
 * default to NumberStyles.Any, Parse lets Int64.Parse throw, TryParse reports failure as false
 * with a null out value, and Format turns null into an empty string.
 */
using System;
using System.Windows.Forms;
using System.Globalization;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls {
	public class SageInt64Parser : ISageNumericParser<Int64> {
		public Nullable<Int64> Parse(String text, NumberStyles numberStyles, IFormatProvider formatInfo) {
			return new Nullable<Int64>(Int64.Parse(text, numberStyles, formatInfo));
		}
		public Boolean TryParse(String text, NumberStyles numberStyles, IFormatProvider formatInfo, out Nullable<Int64> value) {
			value = null;
			Int64 val = 0;
			// Text past Int64.MaxValue, such as "9223372036854775808", makes this return false and
			// leaves value null.
			var result = Int64.TryParse(text, numberStyles, formatInfo, out val);
			if (result) {
				value = new Nullable<Int64>(val);
			}
			return result;
		}
		public Nullable<Int64> Parse(String text, IFormatProvider formatInfo) {
			return Parse(text, NumberStyles.Any, formatInfo);
		}
		public Boolean TryParse(String text, IFormatProvider formatInfo, out Nullable<Int64> value) {
			return TryParse(text, NumberStyles.Any, formatInfo, out value);
		}
		public String Format(String formatSpecifier, Nullable<Int64> value, IFormatProvider formatInfo) {
			var str = "";
			if (value != null) {
				str = value.Value.ToString(formatSpecifier, formatInfo);
			}
			return str;
		}
	}
}
