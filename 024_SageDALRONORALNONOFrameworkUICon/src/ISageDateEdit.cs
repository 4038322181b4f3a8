using System;
using System.Windows.Forms;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Provides a textbox for editing and displaying date/time information. The SageDateEdit control is intended to be
    /// used with a SageCalendar control, which is implemented as a DropDown ToolStrip.
    /// </summary>
    public interface ISageDateEdit : ISageParsedTextBox<DateTime>
    {
        /// <summary>
        /// Gets or sets the type of format to use when displaying the date and time in the control.
        /// </summary>
        DateTimePickerFormat DisplayDateFormat { get; set; }

        /// <summary>
        /// Gets or sets the type of format to use when editing the date and time value in the control.
        /// </summary>
        DateTimePickerFormat EditDateFormat { get; set; }

        /// <summary>
        /// Gets or sets the minimum date and time that can be selected in the control.
        /// </summary>
        DateTime? MinDate { get; set; }

        /// <summary>
        /// Gets or sets the maximum date and time that can be selected in the control.
        /// </summary>
        DateTime? MaxDate { get; set; }
    }
}
