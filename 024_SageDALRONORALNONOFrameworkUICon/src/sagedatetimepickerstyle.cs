using System;
using System.Drawing;
using System.Collections;
using System.Windows.Forms;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
	/// <summary>
	/// This class defines the state and default functionality SageDateTimePicker.
	/// </summary>
	/// <seealso cref="SageDateTimePicker">SageDateTimePicker Control</seealso>
    public class SageDateTimePickerStyle : SageDateEditStyle, ISageDateTimePicker
    {
        /// <summary>Default BorderStyle</summary>
        public const BorderStyle DefaultBorderStyle = BorderStyle.None;
        /// <summary>The default font used in the DateCalendar control.</summary>
        public static readonly Font DefaultCalendarFont = new Font("Microsoft Sans Serif", 8.25f, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
        /// <summary>The default color used in the DateCalendar text/line control.</summary>
        public static readonly Color DefaultCalendarForeColor = SystemColors.ControlText;
        /// <summary>The default color used in the DateCalendar background control.</summary>
        public static readonly Color DefaultCalendarMonthBackground = SystemColors.Window;
        /// <summary>The default color used in the DateCalendar title background.</summary>
        public static readonly Color DefaultCalendarTitleBackColor = SystemColors.ActiveCaption;
        /// <summary>The default color used in the DateCalendar title foreground.</summary>
        public static readonly Color DefaultCalendarTitleForeColor = SystemColors.ActiveCaptionText;
        /// <summary>The default color used for the trailing dates in the DateCalendar.</summary>
        public static readonly Color DefaultCalendarTrailingForeColor = SystemColors.GrayText;
        /// <summary>Default DisplayDateFormat</summary>
        public const DateTimePickerFormat DefaultDisplayDateFormat = DateTimePickerFormat.Long;
        /// <summary>Default EditDateFormat</summary>
        public const DateTimePickerFormat DefaultEditDateFormat = DateTimePickerFormat.Short;
        /// <summary>Default first day of the week</summary>
        public const Day DefaultFirstDayOfWeek = Day.Default;
        /// <summary>Default setting for auto showing of today date</summary>
        public const bool DefaultShowToday = true;
        /// <summary>Default setting for auto showing circle aroung today</summary>
        public const bool DefaultShowTodayCircle = true;
        /// <summary>Default setting for showing week numbers</summary>
        public const bool DefaultShowWeekNumbers = false;
        /// <summary>Default DropShadowEnabled</summary>
        public const bool DefaultDropShadowEnabled = true;

        Font m_CalendarFont = SageDateTimePickerStyle.DefaultCalendarFont;
        Color m_CalendarForeColor = SageDateTimePickerStyle.DefaultCalendarForeColor;
        Color m_CalendarMonthBackground = SageDateTimePickerStyle.DefaultCalendarMonthBackground;
        Color m_CalendarTitleBackColor = SageDateTimePickerStyle.DefaultCalendarTitleBackColor;
        Color m_CalendarTitleForeColor = SageDateTimePickerStyle.DefaultCalendarTitleForeColor;
        Color m_CalendarTrailingForeColor = SageDateTimePickerStyle.DefaultCalendarTrailingForeColor;
        Day m_FirstDayOfWeek = SageDateTimePickerStyle.DefaultFirstDayOfWeek;
        BorderStyle m_BorderStyle = SageDateTimePickerStyle.DefaultBorderStyle;
        bool m_ShowToday = SageDateTimePickerStyle.DefaultShowToday;
        bool m_ShowTodayCircle = SageDateTimePickerStyle.DefaultShowTodayCircle;
        bool m_ShowWeekNumbers = SageDateTimePickerStyle.DefaultShowWeekNumbers;
        bool m_bDropShadowEnabled = SageDateTimePickerStyle.DefaultDropShadowEnabled;
        ArrayList m_BoldedDates = new ArrayList(0);
        ArrayList m_MonthlyBoldedDates = new ArrayList(0);
        ArrayList m_AnnuallyBoldedDates = new ArrayList(0);
		
        /// <summary>
        /// Constructor
        /// </summary>
        public SageDateTimePickerStyle()
        {
            this.DisplayDateFormat = SageDateTimePickerStyle.DefaultDisplayDateFormat;
            this.EditDateFormat = SageDateTimePickerStyle.DefaultEditDateFormat;
        }

        #region Public Properties

        /// <summary>
        /// Property to get or set the BorderStyle used by SageDateTimePicker.
        /// </summary>
        /// <value>BorderStyle</value>
        public BorderStyle BorderStyle
        {
            get { return m_BorderStyle; }
            set { m_BorderStyle = value; }
        }

        /// <summary>
        /// Gets or sets the Font used to display text in the SageDateTimePicker.
        /// </summary>
        /// <value>Font</value>
        public Font CalendarFont
        {
            get { return m_CalendarFont; }
            set { m_CalendarFont = value; }
        }

        /// <summary>
        /// Gets or sets the foreground color of the SageDateTimePicker.
        /// </summary>
        /// <value>Color</value>
        public Color CalendarForeColor
        {
            get { return m_CalendarForeColor; }
            set { m_CalendarForeColor = value; }
        }

        /// <summary>
        /// Gets or sets the background color displayed behind the month calendar in a SageDateTimePicker.
        /// </summary>
        /// <value>Color</value>
        public Color CalendarMonthBackground
        {
            get { return m_CalendarMonthBackground; }
            set { m_CalendarMonthBackground = value; }
        }

        /// <summary>
        /// Gets or sets the background color of the title area.
        /// </summary>
        /// <value>Color</value>
        public Color CalendarTitleBackColor
        {
            get { return m_CalendarTitleBackColor; }
            set { m_CalendarTitleBackColor = value; }
        }

        /// <summary>
        /// Gets or sets the color used for the text within the title area of a SageDateTimePicker.
        /// </summary>
        /// <value>Color</value>
        public Color CalendarTitleForeColor
        {
            get { return m_CalendarTitleForeColor; }
            set { m_CalendarTitleForeColor = value; }
        }

        /// <summary>
        /// Gets or sets the foreground color of the trailing dates in a SageDateTimePicker.
        /// </summary>
        /// <value>Color</value>
        public Color CalendarTrailingForeColor
        {
            get { return m_CalendarTrailingForeColor; }
            set { m_CalendarTrailingForeColor = value; }
        }

        /// <summary>
        /// Gets or sets the first day of the week for the SageDateTimePicker.
        /// </summary>
        /// <value>Day</value>
        public Day FirstDayOfWeek
        {
            get { return m_FirstDayOfWeek; }
            set
            {
                if (m_FirstDayOfWeek != value)
                {
                    m_FirstDayOfWeek = value;
                }
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether today's date is displayed at the bottom of the SageDateTimePicker.
        /// </summary>
        /// <value>bool</value>
        public bool ShowToday
        {
            get { return m_ShowToday; }
            set
            {
                if (m_ShowToday != value)
                {
                    m_ShowToday = value;
                }
            }
        }
  
        /// <summary>
        /// Gets or sets a value indicating whether today's date is circled.
        /// </summary>
        /// <value>bool</value>
        public bool ShowTodayCircle
        {
            get { return m_ShowTodayCircle; }
            set
            {
                if (m_ShowTodayCircle != value)
                {
                    m_ShowTodayCircle = value;
                }
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether week numbers are displayed to the left of each week of a SageDateTimePicker.
        /// </summary>
        /// <value>bool</value>
        public bool ShowWeekNumbers
        {
            get { return m_ShowWeekNumbers; }
            set
            {
                if (m_ShowWeekNumbers != value)
                {
                    m_ShowWeekNumbers = value;
                }
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the control has a drop shadow.
        /// </summary>
        /// <value>bool</value>
        public bool DropShadowEnabled
        {
            get { return m_bDropShadowEnabled; }
            set
            {
                if (m_bDropShadowEnabled != value)
                {
                    m_bDropShadowEnabled = value;
                }
            }
        }

        /// <summary>
        /// Gets or sets the array of non-recurring dates in bold.
        /// </summary>
        /// <value>array of DateTimes</value>
        public DateTime[] BoldedDates
        {
            get
            {
                if (m_BoldedDates == null)
                {
                    m_BoldedDates = new ArrayList();
                }

                return (DateTime[])m_BoldedDates.ToArray (typeof(DateTime));
            }
            set
            {
                m_BoldedDates = new ArrayList (value);
            }
        }

        /// <summary>
        /// Gets or sets the array of recurring monthly dates in bold.
        /// </summary>
        /// <value>array of DateTimes</value>
        public DateTime[] MonthlyBoldedDates
        {
            get
            {
                if (m_MonthlyBoldedDates == null)
                {
                    m_MonthlyBoldedDates = new ArrayList();
                }

                return (DateTime[])m_MonthlyBoldedDates.ToArray (typeof(DateTime));
            }
            set
            {
                m_MonthlyBoldedDates = new ArrayList (value);
            }
        }

        /// <summary>
        /// Gets or sets the array of recurring annually dates in bold.
        /// </summary>
        /// <value>array of DateTimes</value>
        public DateTime[] AnnuallyBoldedDates
        {
            get
            {
                return (DateTime[])m_AnnuallyBoldedDates.ToArray (typeof(DateTime));
            }
            set
            {
                m_AnnuallyBoldedDates = new ArrayList (value);
            }
        }
        #endregion

        #region Public Methods
        /// <summary>
        /// Add a non-recurring date to be displayed in bold on the SageDateTimePicker.
        /// </summary>
        /// <param name="date">The date to be bolded.</param>
        public void AddBoldedDate(DateTime date)
        {
            m_BoldedDates.Add(date);
        }
        /// <summary>
        /// Add a recurring monthly date to be displayed in bold on the SageDateTimePicker.
        /// </summary>
        /// <param name="date">The date to be bolded.</param>
        public void AddMonthlyBoldedDate(DateTime date)
        {
            m_MonthlyBoldedDates.Add(date);
        }
        /// <summary>
        /// Add a recurring annually date to be displayed in bold on the SageDateTimePicker.
        /// </summary>
        /// <param name="date">The date to be bolded.</param>
        public void AddAnnuallyBoldedDate(DateTime date)
        {
            m_AnnuallyBoldedDates.Add(date);
        }

        /// <summary>
        /// Removes a non-recurring date from the collection of bold dates displayed in the SageDateTimePicker.
        /// </summary>
        /// <param name="date">The date to remove from the collection.</param>
        public void RemoveBoldedDate(DateTime date)
        {
            m_BoldedDates.Remove(date);
        }

        /// <summary>
        /// Removes a recurring monthly date from the collection of bold dates displayed in the SageDateTimePicker.
        /// </summary>
        /// <param name="date">The date to remove from the collection.</param>
        public void RemoveMonthlyBoldedDate(DateTime date)
        {
            m_MonthlyBoldedDates.Remove(date);
        }
        
        /// <summary>
        /// Removes a recurring annually date from the collection of bold dates displayed in the SageDateTimePicker.
        /// </summary>
        /// <param name="date">The date to remove from the collection.</param>
        public void RemoveAnnuallyBoldedDate(DateTime date)
        {
            m_AnnuallyBoldedDates.Remove(date);
        }

        /// <summary>
        /// Removes all non-recurring dates from the collection of bold dates displayed in the SageDateTimePicker.
        /// </summary>
        public void RemoveAllBoldedDates()
        {
            m_BoldedDates.Clear();
            m_BoldedDates.TrimToSize();
        }

        /// <summary>
        /// Removes all recurring monthly dates from the collection of bold dates displayed in the SageDateTimePicker.
        /// </summary>
        public void RemoveAllMonthlyBoldedDates()
        {
            m_MonthlyBoldedDates.Clear();
            m_MonthlyBoldedDates.TrimToSize();
        }

        /// <summary>
        /// Removes all recurring annually dates from the collection of bold dates displayed in the SageDateTimePicker.
        /// </summary>
        public void RemoveAllAnnuallyBoldedDates()
        {
            m_AnnuallyBoldedDates.Clear();
            m_AnnuallyBoldedDates.TrimToSize();
        }

        #endregion
    }
}
