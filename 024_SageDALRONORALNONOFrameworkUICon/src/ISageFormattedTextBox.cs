using System;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Provides functionality for custom numeric, decimal, and date/time formatting of inputed/displayed text.
    /// </summary>
    public interface ISageFormattedTextBox : ISageTextBox
    {
        /// <summary>
        /// Sets the IFormatProvider for the format of the text when the control has focus.
        /// </summary>
        IFormatProvider EditFormatProvider { get; set; }

        /// <summary>
        /// Sets the IFormatProvider for the format of the text when the control has lost focus.
        /// </summary>
        IFormatProvider DisplayFormatProvider { get; set; }

        /// <summary>
        /// Same as the DisplayFormatProvider, except it accepts a string as parameter. The control constructs the appropriate
        /// DateTimeFormatInfo from the current culture and does additional ReplaceCalendar processing for a custom display format string.
        /// </summary>
        string CustomDisplayFormat { get; set; }

        /// <summary>
        /// Same as the EditFormatProvider, except it accepts a string as a parameter. The control constructs the appropriate
        /// DateTimeFormatInfo from the current culture and does additional ReplaceCalendar processing for a custom edit format string.
        /// </summary>
        string CustomEditFormat { get; set; }
    }
}
