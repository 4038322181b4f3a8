using System;
using System.Windows.Forms;
using System.Drawing;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Provides a textbox for editing and displaying date/time information. The SageDateTimePicker control is intended to be
    /// used with a SageCalendar control, which is implemented as a DropDown ToolStrip.
    /// </summary>
    public interface ISageDateTimePicker : ISageDateEdit
    {
        /// <summary>
        /// Gets or sets the border style for the display.
        /// </summary>
        BorderStyle BorderStyle { get; set; }

        /// <summary>
        /// Gets or sets the calendar font.
        /// </summary>
        Font CalendarFont { get; set; }

        /// <summary>
        /// Gets or sets the calendar foreground color.
        /// </summary>
        Color CalendarForeColor { get; set; }

        /// <summary>
        /// Gets or sets the calendar month backcolor.
        /// </summary>
        Color CalendarMonthBackground { get; set; }

        /// <summary>
        /// Gets or sets the calendar title back color.
        /// </summary>
        Color CalendarTitleBackColor { get; set; }

        /// <summary>
        /// Gets or sets the calendar entire title foreground color.
        /// </summary>
        Color CalendarTitleForeColor { get; set; }

        /// <summary>
        /// Gets or sets the calendar trailing dates foreground color.
        /// </summary>
        Color CalendarTrailingForeColor { get; set; }

        /// <summary>
        /// Gets or sets the first day of the week.
        /// </summary>
        System.Windows.Forms.Day FirstDayOfWeek { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether today's date is shown.
        /// </summary>
        bool ShowToday { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether today's date is circled.
        /// </summary>
        bool ShowTodayCircle { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether week numbers are shown.
        /// </summary>
        bool ShowWeekNumbers { get; set; }

        bool DropShadowEnabled { get; set; }

        DateTime[] BoldedDates { get; set; }
        DateTime[] MonthlyBoldedDates { get; set; }
        DateTime[] AnnuallyBoldedDates { get; set; }

        void AddBoldedDate(DateTime date);
        void AddMonthlyBoldedDate(DateTime date);
        void AddAnnuallyBoldedDate(DateTime date);
        void RemoveBoldedDate(DateTime date);
        void RemoveMonthlyBoldedDate(DateTime date);
        void RemoveAnnuallyBoldedDate(DateTime date);
        void RemoveAllBoldedDates();
        void RemoveAllMonthlyBoldedDates();
        void RemoveAllAnnuallyBoldedDates();
    }
}
