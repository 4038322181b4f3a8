/*
 * Combines a SageDateEdit text box with a SageMonthCalendar drop-down to make one date picker. The
 * value, the date range and the formats are kept in the text box, while calendar colors, the font
 * and the bolded dates are kept in the calendar. Opening the drop-down saves the current value and
 * seeds the calendar with it, or with a default date clamped to the range. While the drop-down is
 * open, each calendar date change is copied into the text box as a preview. Closing by clicking an
 * item commits the selection; closing for any other reason restores the saved value. Events from
 * both child controls are raised again with this control as sender, and value changes also mark a
 * grid's current cell dirty, measured against a baseline set by ResetModified.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using System.Globalization;

using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.UI.Binding;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
#region SageDateTimePicker
    /// <summary>
    /// Sage custom DateTimePicker component
    /// </summary>
    [Description("Sage Date Picker Control")]
    [DefaultProperty("Name")]
    [ToolboxItem(true)]
    [DefaultBindingProperty("Value")]
    [DefaultEvent("ValueChanged")]
    public class SageDateTimePicker : SageTextBasedDropDownControl, ISageDateTimePicker, ISageBindableDateTimePicker
    {
        #region nested types.

        #region Initial propeties

        /// <summary>
        /// These constants feed both the constructor assignments and the DefaultValue attributes
        /// below. That way the designer's notion of a default always matches what a new instance
        /// actually starts with, and changing one of them moves both together.
        /// </summary>
        public const Day                DefaultFirstDayOfWeek       = Day.Default;
        public const bool               DefaultShowToday            = true;
        public const bool               DefaultShowTodayCircle      = true;
        public const bool               DefaultShowWeekNumbers      = false;
        public const bool               DefaultDropShadowEnabled    = true;
        public const DateTimePickerFormat DefaultDisplayDateFormat = DateTimePickerFormat.Long;
        public const DateTimePickerFormat DefaultEditDateFormat = DateTimePickerFormat.Short;
        #endregion

        //handlers to safely call/invoke events
        private SafeDelegate m_CalendarFontChanged          = null;
        /// <summary>
        /// Each of these fields holds the handler chain for the matching public event. The event's
        /// add and remove accessors replace the field with the result of SafeDelegate.CombineUnique
        /// or SafeDelegate.Remove, and the matching On method calls Invoke on it with this control
        /// as the sender.
        /// </summary>
        private SafeDelegate m_CalendarForeColorChanged     = null;
        private SafeDelegate m_CalendarMonthBackgroundChanged = null;
        private SafeDelegate m_CalendarTitleBackColorChanged = null;
        private SafeDelegate m_CalendarTitleForeColorChanged = null;
        private SafeDelegate m_CalendarTrailingForeColorChanged = null;

        private SafeDelegate m_displayDateFormatChanged = null;
        private SafeDelegate m_editDateFormatChanged    = null;
        private SafeDelegate m_minDateChanged           = null;
        private SafeDelegate m_maxDateChanged           = null;
        private SafeDelegate m_parserChanged            = null;
        private SafeDelegate m_editFormatProviderChanged  = null;
        private SafeDelegate m_displayFormatProviderChanged = null;
        /// <summary>
        /// ValueChanged and NullableValueChanged both store their handlers in this one field. As a
        /// result, a handler attached through either event hears every value change, and removing
        /// it through either event detaches it.
        /// </summary>
        private SafeDelegate m_InternalValueChanged           = null;

        #endregion

        #region Default Properties

        /// <summary>
        /// These values are static readonly rather than const because Color and DateTime? cannot be
        /// compile-time constants. They serve three purposes: the initial calendar settings, the
        /// fallback when a color is set to Color.Empty, and the baseline the ShouldSerialize
        /// methods compare against.
        /// </summary>
        public static readonly Color    DefaultCalendarForeColor        = SystemColors.ControlText;
        public static readonly Color    DefaultCalendarMonthBackground  = SystemColors.Window;
        public static readonly Color    DefaultCalendarTitleBackColor   = SystemColors.ActiveCaption;
        public static readonly Color    DefaultCalendarTitleForeColor   = SystemColors.ActiveCaptionText;
        public static readonly Color    DefaultCalendarTrailingForeColor = SystemColors.GrayText;
        /// <summary>
        /// The default range is the full span that DateTimePicker supports. An untouched control
        /// therefore has a MinDate and MaxDate that ShouldSerializeMinDate and
        /// ShouldSerializeMaxDate treat as default, so the designer writes nothing for them.
        /// </summary>
        public static readonly DateTime? DefaultMaxDate                 = MaximumDateTime;
        public static readonly DateTime? DefaultMinDate                 = MinimumDateTime;

        #endregion


        #region constructors
        /// <summary>
        /// Initializes a new instance of the DateTimePicker control.         
        /// </summary>
        public SageDateTimePicker()
            : this(null)
        { 
        }

        /// <summary>
        /// Initializes a new instance of the DateTimePicker control with a textbox
        /// </summary>
        /// <param name="textBox">Textbox to use with the date picker control</param>
        protected SageDateTimePicker(SageDateEdit textBox)
        {
            // These keys are handed to the base class through m_InputKeysWanted. The list covers
            // Return, Escape, the arrow and paging keys, Home, End, Back and Delete, which are the
            // keys needed to edit a date and to work the drop-down.
            m_InputKeysWanted = new Keys[] { 
                Keys.Return, 
                Keys.Cancel,
                Keys.Escape,
                Keys.Left,
                Keys.Right,
                Keys.Down,
                Keys.Up,
                Keys.Prior,
                Keys.Next,
                Keys.End,
                Keys.Home,
                Keys.Back,
                Keys.Delete
            };

            // A derived class can pass its own SageDateEdit here. The public constructor passes
            // null, which gets a plain SageDateEdit. The text box must exist before
            // InitializeComponent runs, because that method configures it and adds it to Controls.
            m_textBox = (textBox == null) ? new SageDateEdit() : textBox;
            // m_dropDownHostingControl belongs to the base class; with HasBorder set, the pop-up
            // hosting the calendar is drawn with a border.
            m_dropDownHostingControl.HasBorder = true;
            
            // Initialize scaling
            InitializeComponent();
            // Initialize PromptVisible property
            NullableValue = null;

            // The calendar is created only after InitializeComponent has run and NullableValue has
            // been cleared. Every calendar-backed property assigned below reads or writes
            // m_monthCalendar, so none of those assignments can move above this line.
            m_monthCalendar = new SageMonthCalendar();
            m_monthCalendar.Location = new Point(0, 0);
            m_monthCalendar.DateChanged += new DateRangeEventHandler(m_monthCalendar_DateChanged);
            m_monthCalendar.DateSelected += new DateRangeEventHandler(m_monthCalendar_DateSelected);
            InitializeComponentEx(m_textBox);
            m_monthCalendar.Visible = false;
            // CreateControl builds the calendar's window while it is still hidden, before its
            // colors, range and size are assigned below.
            m_monthCalendar.CreateControl();

            // This control flashes and beeps on failed validation. The text box, set up in
            // InitializeComponent, additionally has ValidationMode.Restore.
            ControlValidationMode = ValidationMode.Flash | ValidationMode.Beep;

            CalendarForeColor = DefaultCalendarForeColor;
            CalendarMonthBackground = DefaultCalendarMonthBackground;
            CalendarTitleBackColor = DefaultCalendarTitleBackColor;
            CalendarTitleForeColor = DefaultCalendarTitleForeColor;
            CalendarTrailingForeColor = DefaultCalendarTrailingForeColor;
            
            // MaxDate is assigned before MinDate. Each setter writes both the text box and the
            // calendar, and a null value maps to the DateTimePicker limit on the calendar side.
            MaxDate = DefaultMaxDate;
            MinDate = DefaultMinDate;

            // The inner text box draws no border of its own inside this composite control.
            m_textBox.BorderStyle = BorderStyle.None;

            ShowToday = DefaultShowToday;
            ShowTodayCircle = DefaultShowTodayCircle;
            ShowWeekNumbers = DefaultShowWeekNumbers;
            FirstDayOfWeek = DefaultFirstDayOfWeek;
            DropShadowEnabled = DefaultDropShadowEnabled;
            DisplayDateFormat = DefaultDisplayDateFormat;
            EditDateFormat = DefaultEditDateFormat;
            // The text box handlers are attached only after all the defaults above have been
            // assigned. The initial MinDate, MaxDate and format assignments therefore do not reach
            // this control's MinDateChanged, MaxDateChanged or format events.
            m_textBox.MinDateChanged += new EventHandler(m_textBox_MinDateChanged);
            m_textBox.MaxDateChanged += new EventHandler(m_textBox_MaxDateChanged);
            m_textBox.EditDateFormatChanged += new EventHandler(m_textBox_EditDateFormatChanged);
            m_textBox.EditFormatProviderChanged += new EventHandler(m_textBox_EditFormatProviderChanged);
            m_textBox.DisplayFormatProviderChanged += new EventHandler(m_textBox_DisplayFormatProviderChanged);
            m_textBox.DisplayDateFormatChanged += new EventHandler(m_textBox_DisplayDateFormatChanged);
            m_textBox.ParserChanged += new EventHandler(m_textBox_ParserChanged);
            m_textBox.ModifiedChanged += new EventHandler(m_textBox_ModifiedChanged);
            // The text box's ValidationComplete event, not a raw text change, is what drives this
            // control's ValueChanged. A typed date is reported only once it has passed validation
            // without being cancelled.
            m_textBox.ValidationComplete += new CancelEventHandler(m_textBox_ValueChanged);

            // With HideSelection off, the text box keeps its selection visible while focus is
            // elsewhere. ShowDropDown also clears it and OnClosed sets it back to true, so the
            // highlight shows only while the calendar is open.
            m_textBox.HideSelection = false;
            // The base class hosts DropdownControl in its pop-up, so from here on the calendar is
            // what opens and closes as the drop-down.
            DropdownControl = m_monthCalendar;
            // The calendar's own ForeColorChanged and BackColorChanged events drive
            // CalendarForeColorChanged and CalendarMonthBackgroundChanged. This is why the
            // CalendarForeColor and CalendarMonthBackground setters do not raise those events
            // themselves.
            m_monthCalendar.ForeColorChanged += new EventHandler(m_monthCalendar_ForeColorChanged);
            m_monthCalendar.BackColorChanged += new EventHandler(m_monthCalendar_BackColorChanged);
            m_monthCalendar.KeyDown += new KeyEventHandler(m_monthCalendar_KeyDown);
            m_monthCalendar.DateChanged += new DateRangeEventHandler(m_monthCalendar_DateChanged);
        }
        #endregion


        #region Events

        /// <summary>
        /// Delete or Backspace pressed inside the open calendar clears the date. The saved value is
        /// set to null and the drop-down closes with a keyboard reason. If that close reaches
        /// OnClosed with a reason other than ItemClicked, NullableValue is restored from the
        /// now-null snapshot. ValueChanged is raised only if there was a value to clear, so
        /// pressing Delete on an empty picker raises nothing.
        /// </summary>
        void m_monthCalendar_KeyDown(object sender, KeyEventArgs e)
        {
            //handle the delete or backspace key events on the dropdown 
            if (e.KeyCode == Keys.Delete || e.KeyCode == Keys.Back)
            {
                bool isDirty = m_lastKnownGoodValue != null;
                m_lastKnownGoodValue = null;
                CloseDropDown(ToolStripDropDownCloseReason.Keyboard);
                if (isDirty) OnValueChanged(new EventArgs());
            }
        }

        /// <summary>
        /// This handler previews a date while the user browses the calendar. Each calendar date
        /// change is copied into Value, which checks it against MinDate and MaxDate, and the text
        /// is then selected. The copy is not final: OnClosed either keeps it or reverts to
        /// m_lastKnownGoodValue.
        /// </summary>
        private void m_monthCalendar_DateChanged(object sender, DateRangeEventArgs e)
        {
            // The handler does nothing while the drop-down is hidden, or while ShowDropDown is
            // seeding the calendar under m_bIgnoreDateChange. Without the flag, seeding the
            // calendar would itself overwrite the text box value.
            if (!m_bIgnoreDateChange && IsDropDownShown)
            {
                Value = m_monthCalendar.SelectionStart;
                m_textBox.SelectAll();
            }
        }

        /// <summary>
        /// Choosing a date closes the drop-down with the ItemClicked reason, and OnClosed treats
        /// that reason as a commit of the calendar selection.
        /// </summary>
        void m_monthCalendar_DateSelected(object sender, DateRangeEventArgs e)
        {
            //HAPPY HAPPY JOY JOY - beyond this point m_monthCalender and this control are in HARMONY!
            CloseDropDown(ToolStripDropDownCloseReason.ItemClicked);
        }
        #endregion
        
        #region Base class overrides

        /// <summary>
        /// OnClosed ends every drop-down session in one of two ways. An ItemClicked close commits
        /// the calendar selection. Any other close, such as a keyboard close, restores
        /// NullableValue to the value saved when the drop-down opened, which undoes any preview
        /// made by m_monthCalendar_DateChanged.
        /// </summary>
        protected override void OnClosed(SageDropDownClosedEventArgs e )
        {
            base.OnClosed(e);
            if (e.CloseReason == SageDropDownCloseReason.ItemClicked)
                UpdateControlValueFromMonthCalendar();
            else
                NullableValue = m_lastKnownGoodValue;
            // The selection is hidden again once the calendar is gone; ShowDropDown turns it back
            // on for the next opening.
            m_textBox.HideSelection = true;
        }

        /// <summary>
        /// The selection is compared with the value saved at opening, not with the current Value.
        /// The current Value may already hold the previewed date, so comparing with it would miss a
        /// change.
        /// </summary>
        private void UpdateControlValueFromMonthCalendar()
        {
            // Example: the saved value is 5 May and the user clicks 6 May. The two differ, so
            // Value becomes 6 May and ValueChanged is raised once. If the user had clicked 5 May,
            // nothing would be set and nothing raised. A null saved value always counts as a
            // change.
            if (m_lastKnownGoodValue == null || m_lastKnownGoodValue != m_monthCalendar.SelectionStart)
            {
                Value = m_monthCalendar.SelectionStart;
                OnValueChanged(new EventArgs());
            }
        }

        /// <summary>
        /// This event handler is called when the DateEdit text changes,
        /// forwarding value changes to the enclosing grid column
        /// </summary>
        private void m_textBox_ModifiedChanged(object sender, EventArgs e)
        {
            // When this picker is the current editing control of a DataGridView, each change to
            // the text box's modified state tells the grid whether the cell is dirty. IsModified
            // makes that decision by comparing against the ResetModified baseline.
            if (EditingControlDataGridView != null && EditingControlDataGridView.EditingControl == this)
                EditingControlDataGridView.NotifyCurrentCellDirty(IsModified());
        }

        /// <summary>
        /// This event handler called when the underlying format provider changes
        /// </summary>
        void m_textBox_EditFormatProviderChanged(object sender, EventArgs e)
        {
            // The handlers in this group only raise this control's event of the same name again.
            // Subscribers therefore see the picker as the sender, not the inner text box or
            // calendar.
            OnEditFormatProviderChanged(e);
        }
        void m_textBox_EditDateFormatChanged(object sender, EventArgs e) { OnEditDateFormatChanged(e); }

        /// <summary>
        /// This event handler is called when the typed value has been validated, and reports the value change
        /// by forwarding the notification with this as the sender, which is consistent
        /// with DateTimePicker.
        /// </summary>
        void m_textBox_ValueChanged(object sender, CancelEventArgs e)
        {
            // A cancelled validation means the typed text was rejected, so no value change is
            // reported for it.
            if (!e.Cancel) OnValueChanged(e);
        }

        void m_monthCalendar_BackColorChanged(object sender, EventArgs e)
        {
            OnCalendarMonthBackgroundChanged(e);
        }
        void m_monthCalendar_ForeColorChanged(object sender, EventArgs e)
        {
            OnCalendarForeColorChanged(e);
        }

        void m_textBox_ParserChanged(object sender, EventArgs e) {OnParserChanged(e);}
        void m_textBox_DisplayDateFormatChanged(object sender, EventArgs e) { OnDisplayDateFormatChanged(e); }
        void m_textBox_DisplayFormatProviderChanged(object sender, EventArgs e) { OnDisplayFormatProviderChanged(e); }

        void m_textBox_MaxDateChanged(object sender, EventArgs e)
        {
            OnMaxDateChanged(e);
        }

        void m_textBox_MinDateChanged(object sender, EventArgs e)
        {
            OnMinDateChanged(e);
        }

        /// <summary>
        /// Validate Value with MinDate and MaxDate
        /// </summary>
        /// <param name="value">value to validate</param>
        /// <returns>true if the value is valid, false if not</returns>
        private bool ValidateControlValue(string propertyName, DateTime? value)
        {
            // This method either returns true or throws; there is no path that returns false. A
            // null value always passes, which is how NullableValue can be cleared whatever the
            // range is. Example: with MinDate set to 1 Jan 2020, the value 31 Dec 2019 throws
            // ArgumentOutOfRangeException, naming propertyName and showing both dates in the
            // current culture's short date format.
            bool isValidValue = true;
            StringBuilder messageBuilder = new StringBuilder();
            if (value.HasValue)
            {
                // The MinDate check comes first, so a value that could fail both checks, which is
                // only possible if MinDate is after MaxDate, is reported against MinDate. A null
                // MinDate or MaxDate skips its check.
                if (MinDate != null && value < MinDate)
                {
                    isValidValue = false;
                    messageBuilder.AppendFormat("{0} control: Value of '{1}' is not valid for '{2}'. '{2}' must be greater than or equal to this controls MinDate property: '{3}'.", GetType().ToString(), value.Value.ToShortDateString(), propertyName, MinDate.Value.ToShortDateString());
                }
                else if (MaxDate != null && MaxDate < value)
                {
                    isValidValue = false;
                    messageBuilder.AppendFormat("{0} control: Value of '{1}' is not valid for '{2}'. '{2}' property must be less than or equal to this controls MaxDate property: '{3}'.", GetType().ToString(), value.Value.ToShortDateString(), propertyName, MaxDate.Value.ToShortDateString());
                }
                if (isValidValue == false) throw new ArgumentOutOfRangeException(propertyName, messageBuilder.ToString());  // throw out of range exception.
            }
            return isValidValue;
        }

        /// <summary>
        /// determines whether the underlying value has changed
        /// </summary>
        public bool IsModified()
        {
            // The control counts as modified when the current value and the baseline differ, where
            // null and a date count as different. Example: baseline null and current 1 Jan gives
            // true; baseline 1 Jan and current 1 Jan gives false; both null skips the comparison
            // and gives false.
            bool isModified = false;
            if (NullableValue != null || m_initialValue != null)
                isModified = (NullableValue != m_initialValue
                    || (NullableValue != null && NullableValue.Value != m_initialValue.Value));

            return isModified;
        }
        #endregion

        /// <summary>
        /// The pop-up size always comes from the calendar's SingleMonthSize, so the drop-down fits
        /// exactly one month. That size changes when CalendarFont changes.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override int DropDownHeight
        {
            get
            {
                return m_monthCalendar.SingleMonthSize.Height;
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override int DropDownWidth
        {
            get
            {
                return m_monthCalendar.SingleMonthSize.Width;
            }
        }

        /// <summary>
        /// Text reads and writes the inner text box directly, with no range check. It is hidden
        /// from the designer and from serialization, so Value and NullableValue are the persisted
        /// state.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false), EditorBrowsable(EditorBrowsableState.Never)  ]
        public override string Text
        {
            get
            {
                return m_textBox.Text;
            }
            set
            {
                m_textBox.Text = value;
            }
        }
        /// <summary>
        /// Gets the default date to drop down
        /// </summary>
        protected virtual DateTime GetDefaultDropDownDate()
        {
            // This is the date the calendar opens on when the picker is empty, before ShowDropDown
            // clamps it to MinDate and MaxDate. A derived class can override it to open on a
            // different date.
            return DateTime.Today;
        }

        /// <summary>
        /// ShowDropDown prepares a drop-down session. It saves the current value for OnClosed to
        /// restore or compare against, chooses the date the calendar should show, puts that date
        /// into the calendar without triggering the preview handler, and only then asks the base
        /// class to open the pop-up.
        /// </summary>
        protected override void  ShowDropDown(bool bSelectAll)
        {
            m_textBox.HideSelection = false;
            DateTime? defaultValue = GetDefaultDropDownDate();
            // This snapshot is the value OnClosed restores on a non-ItemClicked close, and the
            // value UpdateControlValueFromMonthCalendar compares against on a commit.
            m_lastKnownGoodValue = NullableValue;
            if (NullableValue != null)
            {
                // An existing value is shown as it is; only the default date for an empty picker
                // is clamped below.
                defaultValue = Value;
            }
            else
            {
                if (MinDate != null)
                {
                    // Example: today is 10 March and MinDate is 1 April, so the calendar opens on
                    // 1 April. If MaxDate were 1 February instead, the second check would lower
                    // the date to 1 February. When MinDate is later than MaxDate, the MaxDate
                    // check runs last and wins.
                    if (DateTime.Compare((DateTime)defaultValue, MinDate.Value) < 0)
                    {
                        defaultValue = MinDate.Value;
                    }
                }
                if (MaxDate != null)
                {
                    if (DateTime.Compare(defaultValue.Value, MaxDate.Value) > 0)
                    {
                        defaultValue = MaxDate.Value;
                    }
                }
            }
            //m_bIgnoreDateChange is a bool added for a BZ (16623). SageMonthCalendar.OnDateChanged was getting fired 
            //and would revert the value back to the Last known value in  m_monthCalender_DateChanged. 
            //This fix is intended ot prevent the SageMonthCalendar.OnDateChanged from firing
            m_bIgnoreDateChange = true;
            // Setting the start and the end to the same date selects a single day in the calendar.
            m_monthCalendar.SelectionStart = (DateTime)defaultValue;
            m_monthCalendar.SelectionEnd = (DateTime)defaultValue;
            m_bIgnoreDateChange = false;
            // The base class opens the pop-up only after the calendar holds its date, so the
            // calendar never appears on a stale selection.
            base.ShowDropDown(bSelectAll);
            // When the caller asks for it, the whole text is selected, so typing replaces the date
            // right away.
            if (bSelectAll) m_textBox.SelectAll();
        }

        #region Public Properties

#region SageTextBasedDropDownControl overrides

        /// <summary>
        /// Occurs when the Parser property has changed, notifying the Bindable implementation 
        /// and explicitly forwarding to enclosing data grid.
        /// </summary>
        [Category("Property Changed"), Description("Event raised when the Parser property changes")]
        public event EventHandler ParserChanged
        {
            // Handlers are stored through SafeDelegate.CombineUnique and SafeDelegate.Remove in a
            // private field instead of a compiler-generated event field. Each event below follows
            // the same pattern.
            add
            {
                m_parserChanged = SafeDelegate.CombineUnique(m_parserChanged, value);
            }
            remove
            {
                m_parserChanged = SafeDelegate.Remove(m_parserChanged, value);
            }
        }
        /// <summary>
        /// The handlers are called through Invoke with an argument array of this control and args.
        /// OnParserChanged is reached from the text box's ParserChanged event.
        /// </summary>
        protected virtual void OnParserChanged(EventArgs args)
        {
            if (m_parserChanged != null)
                m_parserChanged.Invoke(new object[] { this, args });
        }

        /// <summary>
        /// Occurs when the Display provider has changed.
        /// </summary>
        [Category("Property Changed"), Description("Event raised when the DisplayFormatProvider property changes")]
        public event EventHandler DisplayFormatProviderChanged
        {
            add
            {
                m_displayFormatProviderChanged = SafeDelegate.CombineUnique(m_displayFormatProviderChanged, value);
            }
            remove
            {
                m_displayFormatProviderChanged = SafeDelegate.Remove(m_displayFormatProviderChanged, value);
            }
        }
        protected virtual void OnDisplayFormatProviderChanged(EventArgs args)
        {
            if (m_displayFormatProviderChanged != null)
                m_displayFormatProviderChanged.Invoke(new object[] { this, args });
        }

        /// <summary>
        /// Occurs when the Edit provider has changed
        /// </summary>
        [Category("Property Changed"), Description("Event raised when the EditFormatProviderChanged property changes")]
        public event EventHandler EditFormatProviderChanged
        {
            add
            {
                m_editFormatProviderChanged = SafeDelegate.CombineUnique(m_editFormatProviderChanged, value);
            }
            remove
            {
                m_editFormatProviderChanged = SafeDelegate.Remove(m_editFormatProviderChanged, value);
            }
        }
        protected virtual void OnEditFormatProviderChanged(EventArgs args)
        {
            if (m_editFormatProviderChanged != null)
                m_editFormatProviderChanged.Invoke(new object[] { this, args });
        }


#endregion

        /// <summary>
        /// These static properties expose the widest range DateTimePicker accepts. The same limits
        /// stand in for a null MinDate or MaxDate on the calendar, which cannot hold null.
        /// </summary>
        [Browsable(false)]
        public static DateTime MaximumDateTime
        {
            get { return DateTimePicker.MaximumDateTime; }
        }

        public static DateTime MinimumDateTime
        {
            get { return DateTimePicker.MinimumDateTime; }
        }

        #region DatePicker Calendar Properties
        /// <summary>
        /// Gets or sets a value indicating whether today's date is displayed at the bottom 
        /// of the SageMonthCalendar dropdown.
        /// </summary>
        [Localizable(true)]
        [Category("DropDownCalendar")]
        [Browsable(true)]
        [Description("")]
        [DefaultValue(DefaultShowToday)]
        public bool ShowToday
        {
            // The calendar-related properties in this region keep no state of their own. Each
            // getter and setter passes straight through to m_monthCalendar, so values set before
            // the drop-down first opens are kept on the hidden calendar.
            get { return m_monthCalendar.ShowToday; }
            set { m_monthCalendar.ShowToday = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating whether today's date is circled on the dropdown calendar
        /// </summary>
        [Category("DropDownCalendar")]
        [Localizable(true)]
        [Browsable(true)]
        [Description("Gets or sets a value indicating whether today's date is circled on the dropdown calendar")]
        [DefaultValue(DefaultShowTodayCircle)]
        public bool ShowTodayCircle
        {
            get { return m_monthCalendar.ShowTodayCircle; }
            set { m_monthCalendar.ShowTodayCircle = value; }
        }

        /// <summary>
        /// Indicates whether the dropdown month calendar control displays week 
        /// numbers (1-52) to the left of each row of days.
        /// </summary>
        [Localizable(true)]
        [Category("DropDownCalendar")]
        [Browsable(true)]
        [DefaultValue(DefaultShowWeekNumbers)]
        [Description("Indicates whether the dropdown month calendar control displays week numbers (1-52) to the left of each row of days.")]
        public bool ShowWeekNumbers
        {
            get { return m_monthCalendar.ShowWeekNumbers; }
            set
            {
                // The calendar is written only when the value actually changes.
                if (m_monthCalendar.ShowWeekNumbers != value)
                    m_monthCalendar.ShowWeekNumbers = value;
            }
        }

        /// <summary>
        /// Indicates the first day of the week as displayed in the dropdown month calendar
        /// </summary>
        [Browsable(true)]
        [Localizable(true)]
        [Category("DropDownCalendar")]
        [DefaultValue(DefaultFirstDayOfWeek)]
        [Description("Indicates the first day of the week as displayed in the dropdown month calendar")]
        public Day FirstDayOfWeek
        {
            get { return m_monthCalendar.FirstDayOfWeek; }
            set { m_monthCalendar.FirstDayOfWeek = value; }
        }

        /// <summary>
        /// The array of System.DateTime objects that determines which nonrecurring
        /// dates are displayed in bold in the dropdown month calendar
        /// </summary>
        [Category("DropDownCalendar")]
        [Localizable(true)]
        [Browsable(true)]
        [DefaultValue(null)]
        [Description("The array of System.DateTime objects that determines which nonrecurring dates are displayed in bold in the dropdown month calendar")]
        public DateTime[] BoldedDates
        {
            get { return m_monthCalendar.BoldedDates; }
            set { m_monthCalendar.BoldedDates = value; }
        }
        /// <summary>
        /// The designer writes BoldedDates only when the array has entries. The monthly and annual
        /// versions below follow the same rule.
        /// </summary>
        protected bool ShouldSerializeBoldedDates()
        {
            return (BoldedDates.Length > 0);
        }

        /// <summary>
        /// The array of System.DateTime objects that determine which monthly days
        /// to bold in the dropdown month calendar
        /// </summary>
        [Category("DropDownCalendar")]
        [Localizable(true)]
        [Browsable(true)]
        [DefaultValue(null)]
        [Description("The array of System.DateTime objects that determine which monthly days to bold in the dropdown month calendar")]
        public DateTime[] MonthlyBoldedDates
        {
            get { return m_monthCalendar.MonthlyBoldedDates; }
            set { m_monthCalendar.MonthlyBoldedDates = value; }
        }
        protected bool ShouldSerializeMonthlyBoldedDates()
        {
            return (MonthlyBoldedDates.Length > 0);
        }

        /// <summary>
        /// The array of System.DateTime objects that determines which annual days are
        /// displayed in bold in the dropdown month calendar
        /// </summary>
        [Category("DropDownCalendar")]
        [Localizable(true)]
        [Browsable(true)]
        [Description("The array of System.DateTime objects that determines which annual days are displayed in bold in the dropdown month calendar")]
        public DateTime[] AnnuallyBoldedDates
        {
            get { return m_monthCalendar.AnnuallyBoldedDates; }
            set{ m_monthCalendar.AnnuallyBoldedDates = value; }
        }

        protected bool ShouldSerializeAnnuallyBoldedDates()
        {
            return (AnnuallyBoldedDates.Length > 0);
        }

        /// <summary>
        /// The add and remove methods in this group pass straight to the matching m_monthCalendar
        /// methods. Bolding changes are therefore visible through BoldedDates, MonthlyBoldedDates
        /// and AnnuallyBoldedDates.
        /// </summary>
        public void AddAnnuallyBoldedDate(DateTime date)
        {
            m_monthCalendar.AddAnnuallyBoldedDate(date);
        }

        public void AddBoldedDate(DateTime date)
        {
            m_monthCalendar.AddBoldedDate(date);
        }

        public void AddMonthlyBoldedDate(DateTime date)
        {
            m_monthCalendar.AddMonthlyBoldedDate(date);
        }
        public void RemoveAllAnnuallyBoldedDates()
        {
            m_monthCalendar.RemoveAllAnnuallyBoldedDates();
        }

        public void RemoveAllBoldedDates()
        {
            m_monthCalendar.RemoveAllBoldedDates();
        }

        public void RemoveAllMonthlyBoldedDates()
        {
            m_monthCalendar.RemoveAllMonthlyBoldedDates();
        }

        public void RemoveAnnuallyBoldedDate(DateTime date)
        {
            m_monthCalendar.RemoveAnnuallyBoldedDate(date);
        }

        public void RemoveBoldedDate(DateTime date)
        {
            m_monthCalendar.RemoveBoldedDate(date);
        }

        public void RemoveMonthlyBoldedDate(DateTime date)
        {
            m_monthCalendar.RemoveMonthlyBoldedDate(date);
        }

        /// <summary>
        /// Gets or sets the font style applied to the calendar.
        /// </summary>
        [AmbientValue("")]
        [Browsable(true)]
        [Category("Appearance")]
        [Description("Gets or sets the font style applied to the calendar.")]
        [Localizable(true)]
        public Font CalendarFont
        {
            get { return m_monthCalendar.Font; }
            set 
            {
                if (CalendarFont != value)
                {
                    // A new font changes the size of one month. The calendar's minimum, maximum
                    // and actual size are pinned to the new SingleMonthSize, which stops it from
                    // growing to show a second month, and DropDownHeight and DropDownWidth then
                    // report that same size.
                    m_monthCalendar.Font = value;
                    //due to the ALWAYS SHOW SINGLE MONTH ONLY - we need to set the size because
                    //the control always attempts to draw at least 2 months if possible - we eliminate that
                    //by always assuming 1
                    m_monthCalendar.MinimumSize = m_monthCalendar.SingleMonthSize;
                    m_monthCalendar.MaximumSize = m_monthCalendar.SingleMonthSize;
                    m_monthCalendar.Size = m_monthCalendar.SingleMonthSize;
                    // CalendarFontChanged is raised only from this setter, after the resize, and
                    // only when the font really changed.
                    OnCalendarFontChanged(new EventArgs());
                }
            }
        }
        protected bool ShouldSerializeCalendarFont()
        {
            // The calendar font is serialized only when it differs from the picker's own Font.
            return CalendarFont != Font;
        }

        /// <summary>
        /// Gets or sets a value indicating the 
        /// foreground color of the calendar.
        /// </summary>
        [Browsable(true)]
        [Category("Appearance")]
        [Localizable(true)]
        [Description("Gets or sets a value indicating the foreground color of the calendar.")]
        public Color CalendarForeColor
        {
            get { return m_monthCalendar.ForeColor; }
            set
            {
                if (CalendarForeColor != value)
                {
                    // Assigning Color.Empty resets the color to DefaultCalendarForeColor. Example:
                    // with red in place, setting Color.Empty makes the calendar ControlText. No
                    // event is raised here; CalendarForeColorChanged arrives through the
                    // calendar's ForeColorChanged handler.
                    if (value != Color.Empty)
                        m_monthCalendar.ForeColor = value;
                    else
                        m_monthCalendar.ForeColor = DefaultCalendarForeColor;
                }
            }
        }
        protected virtual bool ShouldSerializeCalendarForeColor()
        {
            return CalendarForeColor != DefaultCalendarForeColor;
        }

        /// <summary>
        /// Gets or sets a value indicating the 
        /// background color of the calendar.
        /// </summary>
        [Browsable(true)]
        [Category("Appearance")]
        [Localizable(true)]
        [Description("Gets or sets a value indicating the background color of the calendar.")]
        public Color CalendarMonthBackground
        {
            get { return m_monthCalendar.BackColor; }
            set 
            {
                if (CalendarMonthBackground != value)
                {
                    // Color.Empty falls back to DefaultCalendarMonthBackground. As with the fore
                    // color, the change event comes from the calendar's BackColorChanged handler,
                    // not from this setter.
                    if (value != Color.Empty)
                        m_monthCalendar.BackColor = value;
                    else
                        m_monthCalendar.BackColor = DefaultCalendarMonthBackground;
                }
            }
        }
        protected virtual bool ShouldSerializeCalendarMonthBackground()
        {
            return CalendarMonthBackground != DefaultCalendarMonthBackground;
        }

        /// <summary>
        /// Gets or sets a value indicating the 
        /// background color of the title area of the calendar.
        /// </summary>
        [Browsable(true)]
        [Localizable(true)]
        [Category("Appearance")]
        [Description("Gets or sets a value indicating the background color of the title area of the calendar.")]
        public Color CalendarTitleBackColor
        {
            get { return m_monthCalendar.TitleBackColor; }
            set 
            {
                if (CalendarTitleBackColor != value)
                {
                    // Color.Empty falls back to DefaultCalendarTitleBackColor. Unlike the fore and
                    // back colors, the title and trailing colors have no calendar event wired to
                    // them, so their setters raise the change event directly.
                    if (value != Color.Empty)
                        m_monthCalendar.TitleBackColor = value;
                    else
                        m_monthCalendar.TitleBackColor = DefaultCalendarTitleBackColor;
                    // This event fires on any real change, including a reset to the default
                    // through Color.Empty.
                    OnCalendarTitleBackColorChanged(new EventArgs());
                }
            }
        }
        protected virtual bool ShouldSerializeCalendarTitleBackColor()
        {
            return CalendarTitleBackColor != DefaultCalendarTitleBackColor;
        }

        /// <summary>
        /// Gets or sets a value indicating the 
        /// foreground color of the title area of the calendar.
        /// </summary>
        [Category("Appearance")]
        [Browsable(true)]
        [Localizable(true)]
        [Description("Gets or sets a value indicating the foreground color of the title area of the calendar.")]
        public Color CalendarTitleForeColor
        {
            get { return m_monthCalendar.TitleForeColor; }
            set 
            {
                if (CalendarTitleForeColor != value)
                {
                    // Color.Empty falls back to DefaultCalendarTitleForeColor before
                    // CalendarTitleForeColorChanged is raised.
                    if (value != Color.Empty)
                        m_monthCalendar.TitleForeColor = value;
                    else
                        m_monthCalendar.TitleForeColor = DefaultCalendarTitleForeColor;
                    OnCalendarTitleForeColorChanged(new EventArgs());
                }
            }
        }

        protected virtual bool ShouldSerializeCalendarTitleForeColor()
        {
            return CalendarTitleForeColor != DefaultCalendarTitleForeColor;
        }

        /// <summary>
        /// Gets or sets a value indicating the color of days
        /// in months that are not fully displayed in the calendar control.
        /// </summary>
        [Browsable(true)]
        [Category("Appearance")]
        [Localizable(true)]
        [Description("Gets or sets a value indicating the color of days in months that are not fully displayed in the calendar control.")]
        public Color CalendarTrailingForeColor
        {
            get { return m_monthCalendar.TrailingForeColor; }
            set 
            {
                if (CalendarTrailingForeColor != value)
                {
                    // Color.Empty falls back to DefaultCalendarTrailingForeColor before
                    // CalendarTrailingForeColorChanged is raised.
                    if (value != Color.Empty)
                        m_monthCalendar.TrailingForeColor = value;
                    else
                        m_monthCalendar.TrailingForeColor = DefaultCalendarTrailingForeColor;
                    OnCalendarTrailingForeColorChanged(new EventArgs());
                }
            }
        }

        protected virtual bool ShouldSerializeCalendarTrailingForeColor()
        {
            return CalendarTrailingForeColor != DefaultCalendarTrailingForeColor;
        }

        /// <summary>
        /// Gets or sets the maximum allowable date.
        /// </summary>
        [Localizable(true)]
        [Category("Behavior")]
        [Browsable(true)]
        [Description("Gets or sets the maximum allowable date.")]
        public DateTime? MaxDate
        {
            // The text box holds the authoritative range, and the calendar holds a copy that can
            // never be null.
            get { return m_textBox.MaxDate; }
            set
            {
                // The text box is written only on a real change, so its MaxDateChanged event,
                // which this control raises again, fires only when the value actually changes.
                if (MaxDate != value)
                {
                    m_textBox.MaxDate = value;
                }
                //There is no NULL for dates in the monthCalendar controls, all nulls are replaced with the 
                //maximum value
                m_monthCalendar.MaxDate = (value == null) ? DateTimePicker.MaximumDateTime : value.Value;
            }
        }
        protected virtual bool ShouldSerializeMaxDate()
        {
            // A maximum equal to DateTimePicker.MaximumDateTime counts as default and is not
            // serialized.
            return MaxDate != DefaultMaxDate;
        }

        /// <summary>
        /// Gets or sets the minimum allowable date.
        /// </summary>
        [Localizable(true)]
        [Category("Behavior")]
        [Browsable(true)]
        [Description("Gets or sets the minimum allowable date.")]
        public DateTime? MinDate
        {
            // MinDate mirrors MaxDate. The text box gets the nullable value, and its
            // MinDateChanged event is raised again as this control's MinDateChanged.
            get { return m_textBox.MinDate; }
            set
            {
                // Changing MinDate does not check or adjust the current Value; only later
                // assignments to Value and NullableValue are checked against the new range.
                if (MinDate != value)
                {
                    m_textBox.MinDate = value;
                }
                //There is no NULL for dates in the monthCalendar controls, all nulls are replaced with the 
                //minimum value
                m_monthCalendar.MinDate = (value == null) ? DateTimePicker.MinimumDateTime : value.Value;
            }
        }
        protected virtual bool ShouldSerializeMinDate()
        {
            return MinDate != DefaultMinDate;
        }

        /// <remarks>
        /// Since we define value as DateTime, we can only return a DateTime value.
        /// This may result in a null pointer exception if the underlying nullable value
        /// is null.  The Bindable class can address this by calling NullableValue instead
        /// of Value.  That way the underlying DateTime will remain NULL when the binding
        /// value is set, and calling it's Nullable version to get the binding value will
        /// return NULL (no exception will be thrown).
        /// </remarks>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Localizable(false)]
        public DateTime Value
        {
            // The getter returns whatever the text box reports as Value. The remarks above cover
            // what happens when it is null.
            get { return m_textBox.Value; }
            set
            {
                // Example: with MaxDate at 31 Dec, assigning 1 Jan of the next year throws
                // ArgumentOutOfRangeException naming Value, and the text box keeps its old date.
                if (ValidateControlValue("Value", value))
                {
                    m_textBox.Value = value;
                }
            }
        }

        /// <summary>
        /// the nullable DateTime value of this control
        /// </summary>
        [Browsable(true)]
        [Category("Appearance")]
        [Description("the nullable DateTime value of this control")]
        [DefaultValue(null)]
        [Localizable(false)]
        public DateTime? NullableValue
        {
            get
            {
                return m_textBox.NullableValue;
            }
            set
            {
                // A null value always passes validation and clears the text box. A date outside
                // the range throws ArgumentOutOfRangeException naming NullableValue.
                if (ValidateControlValue("NullableValue", value))
                {
                    m_textBox.NullableValue = value;
                }
            }
        }

        /// <summary>
        /// Gets or sets the format that is used to display the contents in the DateTimePicker.
        /// </summary>
        [DefaultValue(DefaultDisplayDateFormat)]
        [Browsable(true)]
        [Category("Appearance")]
        [Description("Specifies the date format this control displays while out of focus")]
        [Localizable(true)]
        public DateTimePickerFormat DisplayDateFormat
        {
            // Both format properties pass through to the text box, and the text box's change
            // events are raised again here as DisplayDateFormatChanged and EditDateFormatChanged.
            get { return m_textBox.DisplayDateFormat; }
            set { m_textBox.DisplayDateFormat = value; }
        }

        /// <summary>
        /// Gets or sets the format that is used to display the contents in the DateTimePicker.
        /// </summary>
        [DefaultValue(DefaultEditDateFormat)]
        [Category("Appearance")]
        [Browsable(true)]
        [Description("Specifies the date format this control displays in the edit mode")]
        [Localizable(true)]
        public DateTimePickerFormat EditDateFormat
        {
            get { return m_textBox.EditDateFormat; }
            set { m_textBox.EditDateFormat = value; }
        }
        /// <summary>
        /// A string that represents the custom date format.  
        /// "DisplayDateFormat" property must be set to "Custom" in order to use it.
        /// </summary>
        [Category("Behavior")]
        [Description("A string that represents the custom date format. \"DisplayDateFormat\" property must be set to \"Custom\" in order to use it.")]
        [DefaultValue(null)]
        [Localizable(true)]
        public string CustomDisplayFormat
        {
            // The custom format strings are stored on the text box; this control adds no checks of
            // its own.
            get { return m_textBox.CustomDisplayFormat; }
            set { m_textBox.CustomDisplayFormat = value; }
        }
        /// <summary>
        /// A string that represents the custom date edit format.  
        /// "DateEditFormat" property must be set to "Custom" in order to use it.
        /// </summary>
        [Category("Behavior")]
        [Description("A string that represents the custom date edit format. \"DateEditFormat\" property must be set to \"Custom\" in order to use it.")]
        [DefaultValue(null)]
        [Localizable(true)]
        public string CustomEditFormat
        {
            get { return m_textBox.CustomEditFormat; }
            set { m_textBox.CustomEditFormat = value; }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public DateTimeFormatInfo EditDateFormatProvider
        {
            // The format providers are not serialized. They must be set in code after
            // construction.
            get { return m_textBox.EditDateFormatProvider; }
            set { m_textBox.EditDateFormatProvider = value; }
        }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public DateTimeFormatInfo DisplayDateFormatProvider
        {
            get { return m_textBox.DisplayDateFormatProvider; }
            set { m_textBox.DisplayDateFormatProvider = value; }
        }
        [Browsable(false), DefaultValue(null), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IFormatProvider DisplayFormatProvider
        {
            get { return m_textBox.DisplayFormatProvider; }
            set { m_textBox.DisplayFormatProvider = value; }
        }
        [Browsable(false),  DefaultValue(null), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IFormatProvider EditFormatProvider
        {
            get { return m_textBox.EditFormatProvider; }
            set { m_textBox.EditFormatProvider = value; }
        }

        [Browsable(false), DefaultValue(null), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ISageParser<DateTime> Parser
        {
            // Parser passes through to the text box; assigning it raises ParserChanged again
            // through m_textBox_ParserChanged.
            get { return m_textBox.Parser; }
            set { m_textBox.Parser = value; }
        }

        [Category("Property Changed"), Description("Event raised when the CalendarFont property changes")]
        public event EventHandler CalendarFontChanged
        {
            add
            {
                m_CalendarFontChanged = SafeDelegate.CombineUnique(m_CalendarFontChanged, value);
            }
            remove
            {
                m_CalendarFontChanged = SafeDelegate.Remove(m_CalendarFontChanged, value);
            }
        }


        protected virtual void OnCalendarFontChanged(EventArgs args)
        {
            if (m_CalendarFontChanged != null)
                m_CalendarFontChanged.Invoke(new object[] { this, args });
        }

        [Category("Property Changed"), Description("Event raised when the CalendarForeColor property changes")]
        public event EventHandler CalendarForeColorChanged
        {
            add
            {
                m_CalendarForeColorChanged = SafeDelegate.CombineUnique(m_CalendarForeColorChanged, value);
            }
            remove
            {
                m_CalendarForeColorChanged = SafeDelegate.Remove(m_CalendarForeColorChanged, value);
            }
        }

        protected virtual void OnCalendarForeColorChanged(EventArgs args)
        {
            if (m_CalendarForeColorChanged != null)
                m_CalendarForeColorChanged.Invoke(new object[] { this, args });
        }

        [Category("Property Changed"), Description("Event raised when the CalendarMonthBackground property changes")]
        public event EventHandler CalendarMonthBackgroundChanged
        {
            add
            {
                m_CalendarMonthBackgroundChanged = SafeDelegate.CombineUnique(m_CalendarMonthBackgroundChanged, value);
            }
            remove
            {
                m_CalendarMonthBackgroundChanged = SafeDelegate.Remove(m_CalendarMonthBackgroundChanged, value);
            }
        }

        protected virtual void OnCalendarMonthBackgroundChanged(EventArgs args)
        {
            if (m_CalendarMonthBackgroundChanged != null)
                m_CalendarMonthBackgroundChanged.Invoke(new object[] { this, args });
        }

        [Category("Property Changed"), Description("Event raised when the CalendarTitleBackColor property changes")]
        public event EventHandler CalendarTitleBackColorChanged
        {
            add
            {
                m_CalendarTitleBackColorChanged = SafeDelegate.CombineUnique(m_CalendarTitleBackColorChanged, value);
            }
            remove
            {
                m_CalendarTitleBackColorChanged = SafeDelegate.Remove(m_CalendarTitleBackColorChanged, value);
            }
        }


        protected virtual void OnCalendarTitleBackColorChanged(EventArgs args)
        {
            if (m_CalendarTitleBackColorChanged != null)
                m_CalendarTitleBackColorChanged.Invoke(new object[] { this, args });
        }

        [Category("Property Changed"), Description("Event raised when the CalendarTitleForeColor property changes")]
        public event EventHandler CalendarTitleForeColorChanged
        {
            add
            {
                m_CalendarTitleForeColorChanged = SafeDelegate.CombineUnique(m_CalendarTitleForeColorChanged, value);
            }
            remove
            {
                m_CalendarTitleForeColorChanged = SafeDelegate.Remove(m_CalendarTitleForeColorChanged, value);
            }
        }


        protected virtual void OnCalendarTitleForeColorChanged(EventArgs args)
        {
            if (m_CalendarTitleForeColorChanged != null)
                m_CalendarTitleForeColorChanged.Invoke(new object[] { this, args });
        }

        [Category("Property Changed"), Description("Event raised when the CalendarTrailingForeColor property changes")]
        public event EventHandler CalendarTrailingForeColorChanged
        {
            add
            {
                m_CalendarTrailingForeColorChanged = SafeDelegate.CombineUnique(m_CalendarTrailingForeColorChanged, value);
            }
            remove
            {
                m_CalendarTrailingForeColorChanged = SafeDelegate.Remove(m_CalendarTrailingForeColorChanged, value);
            }
        }


        protected virtual void OnCalendarTrailingForeColorChanged(EventArgs args)
        {
            if (m_CalendarTrailingForeColorChanged != null)
                m_CalendarTrailingForeColorChanged.Invoke(new object[] { this, args });
        }

        [Category("Property Changed"), Description("Event raised when the minimum date changes")]
        public event EventHandler MinDateChanged
        {
            add
            {
                m_minDateChanged = SafeDelegate.CombineUnique(m_minDateChanged, value);
            }
            remove
            {
                m_minDateChanged = SafeDelegate.Remove(m_minDateChanged, value);
            }
        }


        protected virtual void OnMinDateChanged(EventArgs args)
        {
            if (m_minDateChanged != null)
                m_minDateChanged.Invoke(new object[] { this, args });
        }

        [Category("Property Changed"), Description("Event raised when the maximum date changes")]
        public event EventHandler MaxDateChanged
        {
            add
            {
                m_maxDateChanged = SafeDelegate.CombineUnique(m_maxDateChanged, value);
            }
            remove
            {
                m_maxDateChanged = SafeDelegate.Remove(m_maxDateChanged, value);
            }
        }


        protected virtual void OnMaxDateChanged(EventArgs args)
        {
            if (m_maxDateChanged != null)
                m_maxDateChanged.Invoke(new object[] { this, args });
        }

        [Category("Property Changed"), Description("Event raised when value of the control changes")]
        public event EventHandler ValueChanged
        {
            add
            {

                // ValueChanged shares m_InternalValueChanged with NullableValueChanged, as does
                // its remove accessor.
                m_InternalValueChanged = SafeDelegate.CombineUnique(m_InternalValueChanged, value);
            }
            remove
            {
                m_InternalValueChanged = SafeDelegate.Remove(m_InternalValueChanged, value);
            }
        }

        [Category("Property Changed"), Description("Event raised when value of the control changes")]
        public event EventHandler NullableValueChanged
        {
            add
            {

                // NullableValueChanged is an alias of ValueChanged. It adds to and removes from
                // the same chain, so no separate raise exists for it.
                m_InternalValueChanged = SafeDelegate.CombineUnique(m_InternalValueChanged, value);
            }
            remove
            {
                m_InternalValueChanged = SafeDelegate.Remove(m_InternalValueChanged, value);
            }
        }

        /// <summary>
        /// Every value-change path ends here: typed values after validation, a committed calendar
        /// selection, and Delete or Backspace in the calendar. A preview made by
        /// m_monthCalendar_DateChanged alone does not raise it.
        /// </summary>
        protected virtual void OnValueChanged(EventArgs args)
        {
            if (m_InternalValueChanged != null)
                m_InternalValueChanged.Invoke(new object[] { this, args });
            // After subscribers have run, the grid is told whether the cell is dirty. When this
            // control is not the grid's editing control, no grid call is made.
            if (EditingControlDataGridView != null && EditingControlDataGridView.EditingControl == this)
                EditingControlDataGridView.NotifyCurrentCellDirty(IsModified());
        }

        [Category("Property Changed"), Description("Event raised when The Display format changes")]
        public event EventHandler DisplayDateFormatChanged
        {
            add
            {
                m_displayDateFormatChanged = SafeDelegate.CombineUnique(m_displayDateFormatChanged, value);
            }
            remove
            {
                m_displayDateFormatChanged = SafeDelegate.Remove(m_displayDateFormatChanged, value);
            }
        }
        
        
        protected virtual void OnDisplayDateFormatChanged(EventArgs args)
        {
            if (m_displayDateFormatChanged != null)
                m_displayDateFormatChanged.Invoke(new object[] { this, args });
        }

        [Category("Property Changed"), Description("Event raised when The Edit format changes")]
        public event EventHandler EditDateFormatChanged
        {
            add
            {
                m_editDateFormatChanged = SafeDelegate.CombineUnique(m_editDateFormatChanged, value);
            }
            remove
            {
                m_editDateFormatChanged = SafeDelegate.Remove(m_editDateFormatChanged, value);
            }
        }

        protected virtual void OnEditDateFormatChanged(EventArgs args)
        {
            if (m_editDateFormatChanged != null)
                m_editDateFormatChanged.Invoke(new object[] { this, args });
        }

        /// <summary>
        /// resets the internal modified flag and NullableValue is cached as the "unmodified value"
        /// </summary>
        internal void ResetModified()
        {
            // The current value becomes the baseline that IsModified compares against. Right after
            // this call IsModified returns false until the value changes again.
            m_initialValue = NullableValue;
        }
        #endregion

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public SageTextBoxStyle ExtendedStyle
        {
            get
            {
                // The getter returns null when there is no text box, and the setter ignores the
                // assignment in that case.
                SageTextBoxStyle textStyle = null;
                if (m_textBox != null) textStyle = m_textBox.ExtendedStyle;
                return textStyle;
            }
            set
            {
                if (m_textBox != null) m_textBox.ExtendedStyle = value;
            }
        }
        #endregion
        #region Private Properties
        /// <summary>
        /// m_textBox is assigned in the constructor before InitializeComponent. Almost every
        /// property of this control reads it, including the range and value properties used during
        /// construction.
        /// </summary>
        private SageDateEdit m_textBox;
        private SageMonthCalendar m_monthCalendar;
        /// <summary>
        /// m_bIgnoreDateChange is true only while ShowDropDown writes SelectionStart and
        /// SelectionEnd. It makes m_monthCalendar_DateChanged skip those writes.
        /// </summary>
        private bool m_bIgnoreDateChange;
        /// <summary>
        /// m_lastKnownGoodValue is the value saved when the drop-down opened. OnClosed restores it,
        /// UpdateControlValueFromMonthCalendar compares against it, and the calendar's Delete key
        /// sets it to null.
        /// </summary>
        private DateTime? m_lastKnownGoodValue = null;
        /// <summary>
        /// m_initialValue is the ResetModified baseline used by IsModified. It starts as null, so a
        /// new control that is given a date reports itself as modified.
        /// </summary>
        private DateTime? m_initialValue = null;
        #endregion

#region Variables defined by designer
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
#endregion

        #region Overridden Methods
        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            // Managed child components are released only on an explicit Dispose; the base class
            // runs in both cases.
            if( disposing )
            {
                if (components != null) components.Dispose();
            }
            base.Dispose( disposing );
        }

        #endregion

        #region Component Designer generated code
        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // m_textBox
            // 
            m_textBox.ControlValidationMode = (ValidationMode.Flash | ValidationMode.Beep) | ValidationMode.Restore;
            m_textBox.Location = new System.Drawing.Point(0, 0);
            m_textBox.Name = "m_textBox";
            m_textBox.NullableValue = null;
            m_textBox.PromptColor = System.Drawing.SystemColors.GrayText;
            m_textBox.Size = new System.Drawing.Size(178, 20);
            m_textBox.StatusString = null;
            m_textBox.TabIndex = 2;

            // 
            // SageDateTimePicker
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(m_textBox);
            this.DropDownHeight = 22;
            this.Name = "SageDateTimePicker";
            this.Size = new System.Drawing.Size(181, 182);
            this.Controls.SetChildIndex(m_textBox, 0);
            this.Controls.SetChildIndex(m_btnDropDown, 0);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
#endregion
    }
#endregion
}
