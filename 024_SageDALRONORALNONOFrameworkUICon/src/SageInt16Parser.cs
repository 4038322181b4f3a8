/*
 * Adapts Int16 to the nullable numeric parser interface. The overloads without NumberStyles
 * default to NumberStyles.Any, Parse lets Int16.Parse throw, TryParse reports failure as false
 * with a null out value, and Format turns null into an empty string.
 */
using System;
using System.Windows.Forms;
using System.Globalization;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls {
	public class SageInt16Parser : ISageNumericParser<Int16> {
		public Nullable<Int16> Parse(String text, NumberStyles numberStyles, IFormatProvider formatInfo) {
			return new Nullable<Int16>(Int16.Parse(text, numberStyles, formatInfo));
		}
		public Boolean TryParse(String text, NumberStyles numberStyles, IFormatProvider formatInfo, out Nullable<Int16> value) {
			value = null;
			Int16 val = 0;
			// Text outside the range -32768 to 32767, such as "40000", makes this return false and
			// leaves value null.
			var result = Int16.TryParse(text, numberStyles, formatInfo, out val);
			if (result) {
				value = new Nullable<Int16>(val);
			}
			return result;
		}
		public Nullable<Int16> Parse(String text, IFormatProvider formatInfo) {
			return Parse(text, NumberStyles.Any, formatInfo);
		}
		public Boolean TryParse(String text, IFormatProvider formatInfo, out Nullable<Int16> value) {
			return TryParse(text, NumberStyles.Any, formatInfo, out value);
		}
		public String Format(String formatSpecifier, Nullable<Int16> value, IFormatProvider formatInfo) {
			var str = "";
			if (value != null) {
				str = value.Value.ToString(formatSpecifier, formatInfo);
			}
			return str;
		}
	}
}
