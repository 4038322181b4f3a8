using System;
using System.Text;
using System.Globalization;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// This class implements the ISageParser&lt;DateTime&gt; interface
    /// to provide logic for parsing DateTime values from strings.
    /// </summary>
    public class SageDateParser : ISageParser<DateTime>
    {
        #region ISageParser<DateTime> Members

        /// <summary>
        /// Method to parse a string into a DateTime value.
        /// </summary>
        public DateTime? Parse(string text, IFormatProvider formatInfo)
        {
            DateTime? result = null;
            if (text.Length > 0)
            {
                result = DateTime.Parse(this.InsertSeparators(text), formatInfo, DateTimeStyles.AllowWhiteSpaces);
            }
            return result;
        }

        /// <summary>
        /// Method to parse a string into a T value.
        /// </summary>
        public bool TryParse(string text, IFormatProvider formatInfo, out DateTime? value)
        {
            bool result = false;
            value = null;
            if (text == null || text.Length == 0)
            {
                result = true;
            }
            else
            {
                DateTime parsed;
                result = DateTime.TryParse(this.InsertSeparators(text), formatInfo, DateTimeStyles.AllowWhiteSpaces, out parsed);
                if (result)
                {
                    value = parsed;
                }
            }

            return result;
        }

        /// <summary>
        /// Method to format a DateTime value into a string that can be used for display.
        /// </summary>
        public string Format(string formatSpecifier, DateTime? value, IFormatProvider formatInfo)
        {
            string result = string.Empty;

            if (value != null)
            {
                result = value.Value.ToString(formatSpecifier, formatInfo);
            }
            return result;
        }
        #endregion

        private string InsertSeparators(string value)
        {
            System.Text.StringBuilder newValue = new System.Text.StringBuilder(value);
            bool missingSeparators = false;
            for (int idx = 0, length = value.Length; (!missingSeparators & idx < length); idx++)
            {
                if (!char.IsDigit(value, idx))
                {
                    missingSeparators = true;
                }
            }

            if (!missingSeparators)
            {
                if (newValue.Length >= 4)
                {
                    newValue.Insert(2, " ");
                }
                if (newValue.Length >= 7)
                {
                    newValue.Insert(5, " ");
                }
            }

            return newValue.ToString();
        }
    }
}
