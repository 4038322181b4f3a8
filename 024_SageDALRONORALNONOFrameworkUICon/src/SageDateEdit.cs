/*
 * A right-aligned text box that parses its text as a DateTime. It has optional MinDate and MaxDate
 * bounds and separate DateTimePickerFormat settings for focused editing and unfocused display, all
 * held in a SageDateEditStyle reached through InternalDateStyle. When the whole text is selected,
 * the + and - keys, the Up and Down arrows and the mouse wheel move the date by one day through
 * AddDaysInternal. That method throws ArgumentOutOfRangeException when the result leaves the
 * bounds, and each handler catches it and notifies the user, beeping when ValidationMode.Beep is
 * set. A parsed value outside the bounds also fails validation with a range-violation problem.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Globalization;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// A Sage Date Edit Control
    /// </summary>
    [Description("Sage Date Edit Control")]
    public class SageDateEdit : SageParsedTextBox<DateTime, SageDateParser>, ISageDateEdit
    {
        /// <summary>
        /// Win32 mouse wheel message, intercepted in WndProc.
        /// </summary>
        private const int WM_MOUSEWHEEL = 0x020A;

        private IContainer components;

        public SageDateEdit()
        {
            InitializeComponent();
        }

        #region Public Properties

        /// <summary>
        /// the minimum DateTime value of this control
        /// </summary>
        [Localizable(false)]
        [DefaultValue((string)null)]
        [Category("Behavior")]
        [Description("the minimum DateTime value of this control")]
        public DateTime? MinDate
        {
            get { return InternalDateStyle.MinDate; }
            set 
            {
                // MinDateChanged is raised only when the value really changes. Unlike the format
                // properties, this does not repaint the control.
                if (InternalDateStyle.MinDate != value)
                {
                    InternalDateStyle.MinDate = value;
                    OnMinDateChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// the maximum DateTime value of this control
        /// </summary>
        [Category("Behavior")]
        [Localizable(false)]
        [DefaultValue((string)null)]
        [Description("the maximum DateTime value of this control")]
        public DateTime? MaxDate
        {
            get { return InternalDateStyle.MaxDate; }
            set 
            {
                // Same change-only rule as MinDate: equal values raise no MaxDateChanged.
                if (InternalDateStyle.MaxDate != value )
                {
                    InternalDateStyle.MaxDate = value;
                    OnMaxDateChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// the format to use when displaying the date when the control does not have focus
        /// </summary>
        [Localizable(false)]
        [Category("Appearance")]
        [Description("the format to use when displaying the date when the control does not have focus")]
        public DateTimePickerFormat DisplayDateFormat
        {
            get { return InternalDateStyle.DisplayDateFormat; }
            set 
            {
                // A changed display format raises DisplayDateFormatChanged, and that raiser also
                // calls Refresh so the unfocused text is redrawn in the new format.
                if (InternalDateStyle.DisplayDateFormat != value)
                {
                    InternalDateStyle.DisplayDateFormat = value;
                    OnDisplayDateFormatChanged(new EventArgs());
                }

            }
        }
        /// <summary>
        /// the format to use when displaying the date when the control has focus
        /// </summary>
        [Category("Appearance")]
        [Localizable(false)]
        [Description("the format to use when displaying the date when the control has focus")]
        public DateTimePickerFormat EditDateFormat
        {
            get { return InternalDateStyle.EditDateFormat; }
            set 
            {
                // A changed edit format raises EditDateFormatChanged, whose raiser repaints the
                // control.
                if (InternalDateStyle.EditDateFormat != value)
                {
                    InternalDateStyle.EditDateFormat = value;
                    OnEditDateFormatChanged(new EventArgs());
                }
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public DateTimeFormatInfo EditDateFormatProvider
        {
            get
            {
                // The as cast gives null when the provider in use is some other IFormatProvider
                // rather than a DateTimeFormatInfo.
                return EditFormatProvider as DateTimeFormatInfo;
            }
            set
            {
                EditFormatProvider = value;
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public DateTimeFormatInfo DisplayDateFormatProvider
        {
            get
            {
                return DisplayFormatProvider as DateTimeFormatInfo;
            }
            set
            {
                DisplayFormatProvider = value;
            }
        }

        /// <summary>
        /// Designer serialization hook: TextAlign is written out only when it differs from Right,
        /// the value InitializeComponent sets.
        /// </summary>
        protected bool ShouldSerializeTextAlign()
        {
            return this.TextAlign != HorizontalAlignment.Right;
        }
        #endregion

        #region Public Events
        /// <summary>
        /// Event raised when The Display format changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when The Display format changes")]
        public event EventHandler DisplayDateFormatChanged
        {
            // Handlers are kept in a SafeDelegate field through its CombineUnique and Remove
            // helpers instead of a plain multicast delegate.
            add { m_displayDateFormatChanged = SafeDelegate.CombineUnique(m_displayDateFormatChanged, value); }
            remove { m_displayDateFormatChanged = SafeDelegate.Remove(m_displayDateFormatChanged, value); }
        }
        private SafeDelegate m_displayDateFormatChanged;

        protected virtual void OnDisplayDateFormatChanged(EventArgs args)
        {
            if (m_displayDateFormatChanged != null)
            {
                m_displayDateFormatChanged.Invoke(this, args);
            }

            // Repaints after notifying listeners so the shown text picks up the new format.
            this.Refresh();
        }

        [Category("Property Changed")]
        [Description("Event raised when The Edit format changes")]
        public event EventHandler EditDateFormatChanged
        {
            add { m_editDateFormatChanged = SafeDelegate.CombineUnique(m_editDateFormatChanged, value); }
            remove { m_editDateFormatChanged = SafeDelegate.Remove(m_editDateFormatChanged, value); }
        }
        private SafeDelegate m_editDateFormatChanged;

        protected virtual void OnEditDateFormatChanged(EventArgs args)
        {
            if (m_editDateFormatChanged != null)
            {
                m_editDateFormatChanged.Invoke(this, args);
            }

            this.Refresh();
        }
        

        /// <summary>
        /// Event raised when the minimum date changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the minimum date changes")]
        public event EventHandler MinDateChanged
        {
            add { m_minDateChanged = SafeDelegate.CombineUnique(m_minDateChanged, value); }
            remove { m_minDateChanged = SafeDelegate.Remove(m_minDateChanged, value); }
        }
        private SafeDelegate m_minDateChanged;

        protected virtual void OnMinDateChanged(EventArgs args)
        {
            if (m_minDateChanged != null)
            {
                m_minDateChanged.Invoke(this, args);
            }
        }
        /// <summary>
        /// Event raised when the maximum date changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the maximum date changes")]
        public event EventHandler MaxDateChanged
        {
            add  {m_maxDateChanged = SafeDelegate.CombineUnique(m_maxDateChanged, value); }
            remove { m_maxDateChanged = SafeDelegate.Remove(m_maxDateChanged, value); }
        }
        private SafeDelegate m_maxDateChanged;

        protected virtual void OnMaxDateChanged(EventArgs args)
        {
            if (m_maxDateChanged != null)
            {
                m_maxDateChanged.Invoke(this, args);
            }
        }
        #endregion

        #region Internal Properties

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public SageDateEditStyle ExtendedDateStyle
        {
            // Both style accessors cast with as, so they return null if the stored style is not a
            // SageDateEditStyle. CreateExtendedStyle supplies that type.
            get { return ExtendedStyle as SageDateEditStyle; }
            set { ExtendedStyle = value; }
        }
        internal SageDateEditStyle InternalDateStyle
        {
            get { return InternalStyle as SageDateEditStyle; }
            set { InternalStyle = value; }
        }

        protected DateTimePickerFormat CurrentFormatMode
        {
            get
            {
                // A focused control uses EditDateFormat and an unfocused one uses
                // DisplayDateFormat.
                if (this.Focused)
                {
                    return EditDateFormat;
                }
                return DisplayDateFormat;
            }
        }

        protected override IFormatProvider DefaultDisplayFormatProvider
        {
            // Both default providers use the date format of Application.CurrentCulture, the
            // current thread's culture.
            get { return Application.CurrentCulture.DateTimeFormat; }
        }

        protected override IFormatProvider DefaultEditFormatProvider
        {
            get { return Application.CurrentCulture.DateTimeFormat; }
        }

        #endregion

        #region Overrides

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);

            // Stepping applies only when the entire text is selected, so typing + or - into a
            // partly selected date still inserts the character. Empty text counts as fully
            // selected, since 0 equals 0.
            if (Enabled && SelectionLength == Text.Length)
            {
                try
                {
                    //Testing char corresponding to "+" sign
                    if (e.KeyChar == '+')
                    {
                        // Example: with 31 January shown and fully selected, + sets the value to 1
                        // February and selects all again, so further presses keep stepping.
                        NullableValue = AddDaysInternal(1);
                        SelectAll();
                        // Marking the key handled stops the + or - character from being inserted
                        // into the text.
                        e.Handled = true;
                    }
                    //Testing char corresponding to "-" sign
                    else if (e.KeyChar == '-')
                    {
                        NullableValue = AddDaysInternal(-1);
                        SelectAll();
                        e.Handled = true;
                    }
                }
                catch (ArgumentOutOfRangeException)
                {
                    // An out-of-range step leaves the value unchanged, because the throw happens
                    // before the assignment, and the key is still swallowed. The notification
                    // beeps only when ControlValidationMode includes the Beep flag.
                    e.Handled = true;
                    SageControlUserNotificationManager.Instance.Notify(this, (ControlValidationMode & ValidationMode.Beep) == ValidationMode.Beep, false);
                }
            }
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);

            if (Enabled && SelectionLength == Text.Length)
            {
                try
                {
                    //Testing Up arrow key
                    if (e.KeyCode == Keys.Up)
                    {
                        NullableValue = AddDaysInternal(1);
                        SelectAll();
                        e.Handled = true;
                        // SuppressKeyPress also keeps the arrow key from reaching KeyPress and the
                        // underlying edit control.
                        e.SuppressKeyPress = true;
                    }
                    //Testing Down arrow key
                    else if (e.KeyCode == Keys.Down)
                    {
                        NullableValue = AddDaysInternal(-1);
                        SelectAll();
                        e.Handled = true;
                        e.SuppressKeyPress = true;
                    }
                }
                catch (ArgumentOutOfRangeException)
                {
                    e.Handled = true;
                    e.SuppressKeyPress = true;
                    SageControlUserNotificationManager.Instance.Notify(this, (ControlValidationMode & ValidationMode.Beep) == ValidationMode.Beep, false);
                }

            }
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            if (Enabled)
            {
                // The pointer must lie over the control in screen coordinates, matching the screen
                // location that WndProc reads from the raw message.
                if (RectangleToScreen(ClientRectangle).Contains(e.Location) && SelectionLength == Text.Length)
                {
                    try
                    {
                        // Only the sign of Delta is tested, so each wheel message moves the date
                        // by one day whatever its size.
                        if (e.Delta > 0)
                        {
                            NullableValue = AddDaysInternal(1);
                            SelectAll();
                        }
                        else if (e.Delta < 0)
                        {
                            NullableValue = AddDaysInternal(-1);
                            SelectAll();
                        }
                    }
                    catch (ArgumentOutOfRangeException)
                    {
                        SageControlUserNotificationManager.Instance.Notify(this, (ControlValidationMode & ValidationMode.Beep) == ValidationMode.Beep, false);
                    }

                }
            }
        }
        protected override void WndProc(ref Message m)
        {
            // A wheel message over the fully selected, enabled control is routed straight to
            // OnMouseWheel and marked with Result 1, which keeps it away from base.WndProc below.
            // Any other wheel message falls through to the base.
            if (m.Msg == WM_MOUSEWHEEL)
            {
                // WParam is cast whole. OnMouseWheel only checks the sign, and a negative wheel
                // delta in the high word makes this 32-bit value negative.
                int direction = unchecked((int)(long)m.WParam);
                // LParam packs the pointer's screen X in its low 16 bits and Y in the next 16. The
                // short casts keep negative coordinates negative.
                int locationX = unchecked((short)(long)m.LParam);
                int locationY = unchecked((short)((long)m.LParam >> 16));
                MouseEventArgs args = new MouseEventArgs(MouseButtons.None, 0, locationX, locationY, direction);
                if (Enabled)
                {
                    if (RectangleToScreen(ClientRectangle).Contains(args.Location) && SelectionLength == Text.Length)
                    {
                        OnMouseWheel(args);
                        m.Result = (IntPtr)1;
                    }
                }

            }
            // Handled wheel messages carry Result 1 and skip the base window procedure. Other
            // messages are passed on to base.WndProc.
            if (m.Result.ToInt32() != 1)
                base.WndProc(ref m);
        }
        protected override void OnValidatingParsedValue(CancelEventArgs e)
        {
            // Range checks run only if base parse validation has not already cancelled.
            base.OnValidatingParsedValue(e);
            if (e.Cancel == false)
            {
                // Evaluate the Max/Min cases
                if (NullableValue != null && (MaxDate != null || MinDate != null))
                {
                    e.Cancel = false;
                    if (MaxDate != null )
                    {
                        if (NullableValue > MaxDate)
                        {
                            e.Cancel = true;
                        }

                    }
                    if (MinDate != null )
                    {
                        if ( NullableValue < MinDate)
                        {
                            e.Cancel = true;
                        }
                    }

                    if (e.Cancel)
                    {
                        // The problem records the offending value together with both bounds,
                        // either of which may be null, and is tagged ValidationResult.ParseError.
                        YourValidationProblem = new ValidationProblemRangeViolation<DateTime>(
                            ValidationResult.ParseError,NullableValue.Value, MinDate, MaxDate);
                    }

                }

            }
        }

        /// <summary>
        /// Returns the current value moved by days. When no value is held, it parses Text with
        /// CurrentFormatProvider instead. If neither gives a date it returns null, which callers
        /// then store as the value.
        /// </summary>
        private DateTime? AddDaysInternal(double days)
        {
            DateTime? parseValue = NullableValue;
            if (parseValue == null)
            {
                //If there is no value, see if the text is in a parsable format
                TryParse(Text, CurrentFormatProvider, out parseValue);
                
            }

            if (parseValue != null)
            {
                // DateTime.AddDays throws ArgumentOutOfRangeException past DateTime.MinValue or
                // MaxValue. Callers catch that exception in the same handler as the bound check
                // below.
                parseValue = parseValue.Value.AddDays(days);
                if ( (MaxDate != null &&  parseValue > MaxDate) ||
                        (MinDate != null && parseValue < MinDate) )
                {
                    // Throwing before returning means callers never assign an out-of-range value.
                    throw new ArgumentOutOfRangeException();
                }

            }
            return parseValue;
        }
        #endregion

        /// <summary>
        /// Supplies the style type that the InternalDateStyle and ExtendedDateStyle casts expect.
        /// </summary>
        public override SageTextBoxStyle CreateExtendedStyle()
        {
            return new SageDateEditStyle();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // The designer container is released only on managed disposal. Base disposal runs in
            // both cases.
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }

            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Required method for Designer support
        /// </summary>
        private void InitializeComponent()
        {
            SuspendLayout();
            TextAlign = HorizontalAlignment.Right;
            ResumeLayout(false);
        }
        #endregion
    }
}
