using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Design;
using System.Drawing;

using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Plaform level date time picker grid cell 
    /// </summary>
    public class SageDateTimePickerGridCell : SageDateEditGridCell, ISageDateTimePicker
    {
        #region Constructors and Such
        public SageDateTimePickerGridCell()
            : base()
        {
        }
        #endregion

        #region Internals and Style parameters
        internal SageDateTimePickerStyle InternalSageDateTimePickerStyle => InternalStyle as SageDateTimePickerStyle;
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public SageDateTimePickerStyle ExtendedSageDateTimePickerStyle => ExtendedStyle as SageDateTimePickerStyle;

        public override Type EditType => typeof(SageDateTimePicker);
        #endregion

        #region Public method overrides
        public override object Clone()
        {
            SageDateTimePickerGridCell sageDateTimePickerGridCell = base.Clone() as SageDateTimePickerGridCell;
            return sageDateTimePickerGridCell;
        }

        public override void InitializeEditingControl(int rowIndex, object initialFormattedValue, DataGridViewCellStyle dataGridViewCellStyle)
        {

            base.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle);

            if (DataGridView.EditingControl is SageDateTimePicker editingControl)
            {
                if (initialFormattedValue != null)
                {
                    editingControl.Text = initialFormattedValue.ToString();
                }
                else
                {
                    editingControl.NullableValue = null;
                }

                editingControl.ResetModified();
                editingControl.HideDropDownButtonOnLeave = false;
                editingControl.WidenControlOnShowDropDownButton = false;

                editingControl.BorderStyle = BorderStyle;
                editingControl.CalendarFont = CalendarFont;
                editingControl.CalendarForeColor = CalendarForeColor;
                editingControl.CalendarMonthBackground = CalendarMonthBackground;
                editingControl.CalendarTitleBackColor = CalendarTitleBackColor;
                editingControl.CalendarTitleForeColor = CalendarTitleForeColor;
                editingControl.CalendarTrailingForeColor = CalendarTrailingForeColor;
                editingControl.MaxDate = MaxDate;
                editingControl.MinDate = MinDate;
                editingControl.ShowToday = ShowToday;
                editingControl.ShowTodayCircle = ShowTodayCircle;
                editingControl.ShowWeekNumbers = ShowWeekNumbers;
                editingControl.FirstDayOfWeek = FirstDayOfWeek;
                editingControl.DropShadowEnabled = DropShadowEnabled;

                if (AnnuallyBoldedDates != null && AnnuallyBoldedDates.Length > 0)
                {
                    editingControl.AnnuallyBoldedDates = AnnuallyBoldedDates;
                }
                if (MonthlyBoldedDates != null && MonthlyBoldedDates.Length > 0)
                {
                    editingControl.MonthlyBoldedDates = MonthlyBoldedDates;
                }
                if (BoldedDates != null && BoldedDates.Length > 0)
                {
                    editingControl.BoldedDates = BoldedDates;
                }
            }
        }

        #endregion

        #region Public properties
        /// <summary>
        /// The borderStyle as drawn by the Months and Years combos.
        /// </summary>
        public BorderStyle BorderStyle
        {
            get
            {
                return InternalSageDateTimePickerStyle.BorderStyle;
            }
            set
            {
                VerifyCustomStyle();
                InternalSageDateTimePickerStyle.BorderStyle = value;
                OnBorderStyleChanged(new EventArgs());
            }
        }

        /// <summary>
        /// The <see cref="System.Drawing.Font"/> applied to the Calendar.
        /// </summary>
        [Category("Appearance")]
        [Browsable(true), Localizable(true)]
        [AmbientValue("")]
        [Description("Gets or sets the font style applied to the calendar.")]
        public Font CalendarFont
        {
            get
            {
                return InternalSageDateTimePickerStyle.CalendarFont;
            }
            set
            {
                VerifyCustomStyle();
                InternalSageDateTimePickerStyle.CalendarFont = value;
                OnCalendarFontChanged(new EventArgs());
            }
        }

        protected bool ShouldSerializeCalendarFont()
        {
            bool shouldSerialize = !(CalendarFont == this.Style.Font);

            return shouldSerialize;
        }

        /// <summary>
        /// the Calendar forecolor
        /// </summary>
        [Category("Appearance")]
        [Browsable(true), Localizable(true)]
        [Description("Gets or sets a value indicating the foreground color of the calendar.")]
        public Color CalendarForeColor
        {
            get
            {
                return InternalSageDateTimePickerStyle.CalendarForeColor;
            }
            set
            {
                VerifyCustomStyle();
                InternalSageDateTimePickerStyle.CalendarForeColor = value;
                OnCalendarForeColorChanged(new EventArgs());
            }
        }
        protected virtual bool ShouldSerializeCalendarForeColor()
        {
            return CalendarForeColor != SageDateTimePickerStyle.DefaultCalendarForeColor;
        }

        /// <summary>
        /// The Background color of the calendar
        /// </summary>
        [Category("Appearance")]
        [Browsable(true), Localizable(true)]
        [Description("Gets or sets a value indicating the background color of the calendar.")]
        public Color CalendarMonthBackground
        {
            get
            {
                return InternalSageDateTimePickerStyle.CalendarMonthBackground;
            }
            set
            {
                VerifyCustomStyle();
                InternalSageDateTimePickerStyle.CalendarMonthBackground = value;
                OnCalendarMonthBackgroundChanged(new EventArgs());
            }
        }
        protected virtual bool ShouldSerializeCalendarMonthBackground()
        {
            return CalendarMonthBackground != SageDateTimePicker.DefaultCalendarMonthBackground;
        }

        /// <summary>
        /// The background color of the area of the calendar control that displays the name of the currently displayed month and year
        /// </summary>
        [Category("Appearance")]
        [Browsable(true), Localizable(true)]
        [Description("Gets or sets a value indicating the background color of the title area of the calendar.")]
        public Color CalendarTitleBackColor
        {
            get
            {
                return InternalSageDateTimePickerStyle.CalendarTitleBackColor;
            }
            set
            {
                VerifyCustomStyle();
                InternalSageDateTimePickerStyle.CalendarTitleBackColor = value;
                OnCalendarTitleBackColorChanged(new EventArgs());
            }
        }
        protected virtual bool ShouldSerializeCalendarTitleBackColor()
        {
            return CalendarTitleBackColor != SageDateTimePickerStyle.DefaultCalendarTitleBackColor;
        }

        /// <summary>
        /// the area that displays the name of the currently displayed month and year. 
        /// </summary>
        [Category("Appearance")]
        [Browsable(true), Localizable(true)]
        [Description("Gets or sets a value indicating the foreground color of the title area of the calendar.")]
        public Color CalendarTitleForeColor
        {
            get
            {
                return InternalSageDateTimePickerStyle.CalendarTitleForeColor;
            }
            set
            {
                VerifyCustomStyle();
                InternalSageDateTimePickerStyle.CalendarTitleForeColor = value;
                OnCalendarTitleForeColorChanged(new EventArgs());
            }
        }
        protected virtual bool ShouldSerializeCalendarTitleForeColor()
        {
            return CalendarTitleForeColor != SageDateTimePickerStyle.DefaultCalendarTitleForeColor;
        }

        /// <summary>
        /// Determines the color of the days before and after the current month's days that are displayed in the 
        /// month calendar control.
        /// </summary>
        [Category("Appearance")]
        [Browsable(true), Localizable(true)]
        [Description("Gets or sets a value indicating the color of days in months that are not fully displayed in the calendar control.")]
        public Color CalendarTrailingForeColor
        {
            get
            {
                return InternalSageDateTimePickerStyle.CalendarTrailingForeColor;
            }
            set
            {
                VerifyCustomStyle();
                InternalSageDateTimePickerStyle.CalendarTrailingForeColor = value;
                OnCalendarTrailingForeColorChanged(new EventArgs());
            }
        }
        protected virtual bool ShouldSerializeCalendarTrailingForeColor()
        {
            return CalendarTrailingForeColor != SageDateTimePickerStyle.DefaultCalendarTrailingForeColor;
        }

        /// <summary>
        /// Indicates which day appears in the first column of the calendar.  System.Windows.Forms.Day.Default indicates that 
        /// the system's default day-of-week first setting is to be used.
        /// </summary>
        [Category("DropDownCalendar")]
        [Browsable(true), Localizable(true), DefaultValue(Day.Default)]
        [Description("Indicates the first day of the week as displayed in the dropdown month calendar")]
        public Day FirstDayOfWeek
        {
            get
            {
                return InternalSageDateTimePickerStyle.FirstDayOfWeek;
            }
            set
            {
                VerifyCustomStyle();
                if (InternalSageDateTimePickerStyle.FirstDayOfWeek != value)
                {
                    InternalSageDateTimePickerStyle.FirstDayOfWeek = value;
                }
            }
        }

        /// <summary>
        /// If true, this sets the date in today property on the calendar at the bottom of the dropdown month calendar.
        /// </summary>
        [Category("Behavior")]
        [Browsable(true), DefaultValue(true), Localizable(true)]
        [Description("Indicates whether the date represented by the TodayDate is displayed at the bottom of the control.")]
        public bool ShowToday
        {
            get
            {
                return InternalSageDateTimePickerStyle.ShowToday;
            }
            set
            {
                VerifyCustomStyle();
                if (InternalSageDateTimePickerStyle.ShowToday != value)
                {
                    InternalSageDateTimePickerStyle.ShowToday = value;
                }
            }
        }

        /// <summary>
        /// If true, Show today will display the current date defined on the user's machine with a circle around it in the month calendar dropdown control.
        /// </summary>
        [Category("Behavior")]
        [Browsable(true), DefaultValue(true), Localizable(true)]
        [Description("Gets or sets a value indicating whether today's date is circled on the dropdown calendar")]
        public bool ShowTodayCircle
        {
            get
            {
                return InternalSageDateTimePickerStyle.ShowTodayCircle;
            }
            set
            {
                VerifyCustomStyle();

                if (InternalSageDateTimePickerStyle.ShowTodayCircle != value)
                {
                    InternalSageDateTimePickerStyle.ShowTodayCircle = value;
                }
            }
        }

        /// <summary>
        /// If true, the set of week numbers will be displayed to the left of the dropdown month calendar.
        /// </summary>
        [Category("Behavior")]
        [Browsable(true), DefaultValue(false), Localizable(true)]
        [Description("Indicates whether the dropdown month calendar control displays week numbers (1-52) to the left of each row of days.")]
        public bool ShowWeekNumbers
        {
            get
            {
                return InternalSageDateTimePickerStyle.ShowWeekNumbers;
            }
            set
            {
                VerifyCustomStyle();
                if (InternalSageDateTimePickerStyle.ShowWeekNumbers != value)
                {
                    InternalSageDateTimePickerStyle.ShowWeekNumbers = value;
                }
            }
        }

        /// <summary>
        /// If true, then the dropdown month calendar will have a drop shadow.
        /// </summary>
        [Category("Appearance")]
        [Browsable(true), DefaultValue(true)]
        [Description("Indicates if dropdown portion of this control has a shadow.")]
        public bool DropShadowEnabled
        {
            get
            {
                return InternalSageDateTimePickerStyle.DropShadowEnabled;
            }

            set
            {
                VerifyCustomStyle();
                if (InternalSageDateTimePickerStyle.DropShadowEnabled != value)
                {
                    InternalSageDateTimePickerStyle.DropShadowEnabled = value;
                    OnDropShadowEnabledChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Defines which dates will appear in the dropdown month calendar with a bold font
        /// </summary>
        [Category("DropDownCalendar")]
        [Browsable(true), DefaultValue(null), Localizable(true)]
        [Description("The array of System.DateTime objects that determines which nonrecurring dates are displayed in bold in the dropdown month calendar")]
        public DateTime[] BoldedDates
        {
            get
            {
                return InternalSageDateTimePickerStyle.BoldedDates;
            }
            set
            {
                VerifyCustomStyle();
                if (InternalSageDateTimePickerStyle.BoldedDates != value)
                {
                    InternalSageDateTimePickerStyle.BoldedDates = value;
                }
            }
        }

        /// <summary>
        /// Defines which days will appear in the dropdown month calendar with a bold font on a monthly interval
        /// </summary>
        [Category("DropDownCalendar")]
        [Browsable(true), DefaultValue(null), Localizable(true)]
        [Description("The array of System.DateTime objects that determine which monthly days to bold in the dropdown month calendar")]
        public DateTime[] MonthlyBoldedDates
        {
            get
            {
                return InternalSageDateTimePickerStyle.MonthlyBoldedDates;
            }
            set
            {
                VerifyCustomStyle();
                if (InternalSageDateTimePickerStyle.MonthlyBoldedDates != value)
                {
                    InternalSageDateTimePickerStyle.MonthlyBoldedDates = value;
                }
            }
        }

        /// <summary>
        /// Defines which days will appear in the dropdown month calendar with a bold font
        /// </summary>
        [Category("DropDownCalendar")]
        [Browsable(true), Localizable(true)]
        [Description("The array of System.DateTime objects that determines which annual days are displayed in bold in the dropdown month calendar")]
        public DateTime[] AnnuallyBoldedDates
        {
            get
            {
                return InternalSageDateTimePickerStyle.AnnuallyBoldedDates;
            }
            set
            {
                VerifyCustomStyle();
                if (InternalSageDateTimePickerStyle.AnnuallyBoldedDates != value)
                {
                    InternalSageDateTimePickerStyle.AnnuallyBoldedDates = value;
                }
            }
        }
        #endregion

        #region Public Methods
        /// <summary>
        /// Adds a <see cref="System.DateTime"/> to the collection 
        /// of days that will appear in the dropdown month calendar with a bold font
        /// </summary>
        public void AddBoldedDate(DateTime date)
        {
            InternalSageDateTimePickerStyle.AddBoldedDate(date);
        }

        /// <summary>
        /// Adds a <see cref="System.DateTime"/> to the collection 
        /// of days that will appear in the dropdown month calendar with 
        /// a bold font on a monthly interval
        /// </summary>
        public void AddMonthlyBoldedDate(DateTime date)
        {
            InternalSageDateTimePickerStyle.AddMonthlyBoldedDate(date);
        }

        /// <summary>
        /// Adds a <see cref="System.DateTime"/> to the collection of annual days that will 
        /// appear in the dropdown month calendar with a bold font
        /// </summary>
        public void AddAnnuallyBoldedDate(DateTime date)
        {
            InternalSageDateTimePickerStyle.AddAnnuallyBoldedDate(date);
        }

        /// <summary>
        /// Removes a <see cref="System.DateTime"/> to the collection 
        /// of days that will appear in the dropdown month calendar with a bold font
        /// </summary>
        public void RemoveBoldedDate(DateTime date)
        {
            InternalSageDateTimePickerStyle.RemoveBoldedDate(date);
        }

        /// <summary>
        /// Removes a <see cref="System.DateTime"/> from the collection of 
        /// days that will appear in the dropdown month calendar with a bold font
        /// on a monthly interval
        /// </summary>
        public void RemoveMonthlyBoldedDate(DateTime date)
        {
            InternalSageDateTimePickerStyle.RemoveMonthlyBoldedDate(date);
        }

        /// <summary>
        /// Removes a <see cref="System.DateTime"/> from the collection of 
        /// annual dates that will appear in the dropdown month calendar with a bold font
        /// </summary>
        public void RemoveAnnuallyBoldedDate(DateTime date)
        {
            InternalSageDateTimePickerStyle.RemoveAnnuallyBoldedDate(date);
        }

        /// <summary>
        /// Removes all <see cref="System.DateTime"/> objects from the collection 
        /// of days that will appear in the dropdown month calendar with a bold font
        /// </summary>
        public void RemoveAllBoldedDates()
        {
            InternalSageDateTimePickerStyle.RemoveAllBoldedDates();
        }

        /// <summary>
        /// Removes all <see cref="System.DateTime"/> objects from the collection 
        /// of days that will appear in the dropdown month calendar with a bold font
        /// on a monthly interval
        /// </summary>
        public void RemoveAllMonthlyBoldedDates()
        {
            InternalSageDateTimePickerStyle.RemoveAllMonthlyBoldedDates();
        }

        /// <summary>
        /// Removes all <see cref="System.DateTime"/> objects from the collection 
        /// of days that will appear in the dropdown month calendar with a bold font
        /// on an annual interval
        /// </summary>
        public void RemoveAllAnnuallyBoldedDates()
        {
            InternalSageDateTimePickerStyle.RemoveAllAnnuallyBoldedDates();
        }
        #endregion

        #region Properity changed events
        /// <summary>
        /// Event raised when the <see cref="BorderStyle"/> property changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the BorderStyle property changes")]
        public event EventHandler BorderStyleChanged
        {
            add { m_BorderStyleChanged = SafeDelegate.CombineUnique(m_BorderStyleChanged, value); }
            remove { m_BorderStyleChanged = SafeDelegate.Remove(m_BorderStyleChanged, value); }
        }

        protected virtual void OnBorderStyleChanged(EventArgs args)
        {
            SafeDelegate e = m_BorderStyleChanged;
            if (e != null)
            {
                e.Invoke(new object[] { this, args });
            }
        }
        SafeDelegate m_BorderStyleChanged = null;

        /// <summary>
        /// Event raised when the <see cref="CalendarFont"/> property changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the CalendarFont property changes")]
        public event EventHandler CalendarFontChanged
        {
            add { m_CalendarFontChanged = SafeDelegate.CombineUnique(m_CalendarFontChanged, value); }
            remove { m_CalendarFontChanged = SafeDelegate.Remove(m_CalendarFontChanged, value); }
        }

        protected virtual void OnCalendarFontChanged(EventArgs args)
        {
            SafeDelegate e = m_CalendarFontChanged;
            if (e != null)
            {
                e.Invoke(new object[] { this, args });
            }
        }
        SafeDelegate m_CalendarFontChanged = null;

        /// <summary>
        /// Event raised when the <see cref="CalendarForeColor"/> property changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the CalendarForeColor property changes")]
        public event EventHandler CalendarForeColorChanged
        {
            add { m_CalendarForeColorChanged = SafeDelegate.CombineUnique(m_CalendarForeColorChanged, value); }
            remove { m_CalendarForeColorChanged = SafeDelegate.Remove(m_CalendarForeColorChanged, value); }
        }

        protected virtual void OnCalendarForeColorChanged(EventArgs args)
        {
            SafeDelegate e = m_CalendarForeColorChanged;
            if (e != null)
            {
                e.Invoke(new object[] { this, args });
            }
        }
        SafeDelegate m_CalendarForeColorChanged = null;

        /// <summary>
        /// Event raised when the <see cref="CalendarMonthBackground"/> property changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the CalendarMonthBackground property changes")]
        public event EventHandler CalendarMonthBackgroundChanged
        {
            add { m_CalendarMonthBackgroundChanged = SafeDelegate.CombineUnique(m_CalendarMonthBackgroundChanged, value); }
            remove { m_CalendarMonthBackgroundChanged = SafeDelegate.Remove(m_CalendarMonthBackgroundChanged, value); }
        }

        protected virtual void OnCalendarMonthBackgroundChanged(EventArgs args)
        {
            SafeDelegate e = m_CalendarMonthBackgroundChanged;
            if (e != null)
            {
                e.Invoke(new object[] { this, args });
            }
        }
        SafeDelegate m_CalendarMonthBackgroundChanged = null;

        /// <summary>
        /// Event raised when the <see cref="CalendarTitleBackColor"/> property changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the CalendarTitleBackColor property changes")]
        public event EventHandler CalendarTitleBackColorChanged
        {
            add { m_CalendarTitleBackColorChanged = SafeDelegate.CombineUnique(m_CalendarTitleBackColorChanged, value); }
            remove { m_CalendarTitleBackColorChanged = SafeDelegate.Remove(m_CalendarTitleBackColorChanged, value); }
        }

        protected virtual void OnCalendarTitleBackColorChanged(EventArgs args)
        {
            SafeDelegate e = m_CalendarTitleBackColorChanged;
            if (e != null)
            {
                e.Invoke(new object[] { this, args });
            }
        }
        SafeDelegate m_CalendarTitleBackColorChanged = null;

        /// <summary>
        /// Event raised when the <see cref="CalendarTitleForeColor"/> property changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the CalendarTitleForeColor property changes")]
        public event EventHandler CalendarTitleForeColorChanged
        {
            add { m_CalendarTitleForeColorChanged = SafeDelegate.CombineUnique(m_CalendarTitleForeColorChanged, value); }
            remove { m_CalendarTitleForeColorChanged = SafeDelegate.Remove(m_CalendarTitleForeColorChanged, value); }
        }

        protected virtual void OnCalendarTitleForeColorChanged(EventArgs args)
        {
            SafeDelegate e = m_CalendarTitleForeColorChanged;
            if (e != null)
            {
                e.Invoke(new object[] { this, args });
            }
        }
        SafeDelegate m_CalendarTitleForeColorChanged = null;

        /// <summary>
        /// Event raised when the <see cref="CalendarTrailingForeColor"/> property changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the CalendarTrailingForeColor property changes")]
        public event EventHandler CalendarTrailingForeColorChanged
        {
            add { m_CalendarTrailingForeColorChanged = SafeDelegate.CombineUnique(m_CalendarTrailingForeColorChanged, value); }
            remove { m_CalendarTrailingForeColorChanged = SafeDelegate.Remove(m_CalendarTrailingForeColorChanged, value); }
        }

        protected virtual void OnCalendarTrailingForeColorChanged(EventArgs args)
        {
            SafeDelegate e = m_CalendarTrailingForeColorChanged;
            if (e != null)
            {
                e.Invoke(new object[] { this, args });
            }
        }
        SafeDelegate m_CalendarTrailingForeColorChanged = null;

        /// <summary>
        /// Event raised when the <see cref="DropShadowEnabled"/> property changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the DropShadowEnabled property changes")]
        public event EventHandler DropShadowEnabledChanged
        {
            add { m_DropShadowEnabledChanged = SafeDelegate.CombineUnique(m_DropShadowEnabledChanged, value); }
            remove { m_DropShadowEnabledChanged = SafeDelegate.Remove(m_DropShadowEnabledChanged, value); }
        }

        protected virtual void OnDropShadowEnabledChanged(EventArgs args)
        {
            SafeDelegate e = m_DropShadowEnabledChanged;
            if (e != null)
            {
                e.Invoke(new object[] { this, args });
            }
        }
        SafeDelegate m_DropShadowEnabledChanged = null;

        #endregion
    }
}
