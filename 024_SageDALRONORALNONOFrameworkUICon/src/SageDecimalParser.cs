/*
 * Adapts Decimal to the nullable numeric parser interface used by the controls. The overloads
 * without a NumberStyles argument pass NumberStyles.Any to the full ones. Parse lets Decimal.Parse
 * throw on bad or out-of-range text, while TryParse returns false and leaves the out value null.
 */
using System;
using System.Globalization;
using System.Windows.Forms;

using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls {
	public class SageDecimalParser : ISageNumericParser<Decimal> {
		public Nullable<Decimal> Parse(String text, IFormatProvider formatInfo) {
			return Parse(text, NumberStyles.Any, formatInfo);
		}
		public Boolean TryParse(String text, IFormatProvider formatInfo, out Nullable<Decimal> value) {
			return TryParse(text, NumberStyles.Any, formatInfo, out value);
		}
		public String Format(String formatSpecifier, Nullable<Decimal> value, IFormatProvider formatInfo) {
			// A null value formats as an empty string, the counterpart of a null parse result.
			var str = String.Empty;
			if (value != null) {
				str = value.Value.ToString(formatSpecifier, formatInfo);
			}
			return str;
		}
		public Nullable<Decimal> Parse(String text, NumberStyles numberStyles, IFormatProvider formatInfo) {
			return new Nullable<Decimal>(Decimal.Parse(text, numberStyles, formatInfo));
		}
		public Boolean TryParse(String text, NumberStyles numberStyles, IFormatProvider formatInfo, out Nullable<Decimal> value) {
			value = null;
			Decimal val;
			var result = Decimal.TryParse(text, numberStyles, formatInfo, out val);
			if (result) {
				value = new Nullable<Decimal>(val);
			}
			return result;
		}
	}
}
