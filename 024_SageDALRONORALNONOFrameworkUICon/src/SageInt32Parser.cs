/*
 * Adapts Int32 to the nullable numeric parser interface. The overloads without NumberStyles
 * default to NumberStyles.Any, Parse lets Int32.Parse throw, TryParse reports failure as false
 * with a null out value, and Format turns null into an empty string.
 */
using System;
using System.Windows.Forms;
using System.Globalization;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls {
	public class SageInt32Parser : ISageNumericParser<Int32> {
		public Nullable<Int32> Parse(String text, NumberStyles numberStyles, IFormatProvider formatInfo) {
			return new Nullable<Int32>(Int32.Parse(text, numberStyles, formatInfo));
		}
		public Boolean TryParse(String text, NumberStyles numberStyles, IFormatProvider formatInfo, out Nullable<Int32> value) {
			value = null;
			Int32 val = 0;
			// Text outside the range -2147483648 to 2147483647, such as "3000000000", makes this
			// return false and leaves value null.
			var result = Int32.TryParse(text, numberStyles, formatInfo, out val);
			if (result) {
				value = new Nullable<Int32>(val);
			}
			return result;
		}
		public Nullable<Int32> Parse(String text, IFormatProvider formatInfo) {
			return Parse(text, NumberStyles.Any, formatInfo);
		}
		public Boolean TryParse(String text, IFormatProvider formatInfo, out Nullable<Int32> value) {
			return TryParse(text, NumberStyles.Any, formatInfo, out value);
		}
		public String Format(String formatSpecifier, Nullable<Int32> value, IFormatProvider formatInfo) {
			var str = "";
			if (value != null) {
				str = value.Value.ToString(formatSpecifier, formatInfo);
			}
			return str;
		}

	}
}
