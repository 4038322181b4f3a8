/*
 * A Windows Forms text box that checks its text through an InputValidation event, draws a prompt
 * string over itself while empty, and can act as the editing control of a DataGridView cell.
 * Prompt text, colour, alignment, visibility rule and validation mode all live in one lazily
 * created style object; each property setter raises its own change event and repaints. A
 * validation pass clears the recorded problem, runs ValidText on the current text, runs base
 * validation if that passed, then beeps or flashes, restores or records LastGoodValue, and raises
 * ValidationComplete and LastLossFocus. Pastes are caught in WndProc and dropped when the
 * resulting text would fail validation. While EditingControlDataGridView is set, the sealed
 * OnValidating does nothing, so validation then happens only when OnValidatingExternal is called.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.ComponentModel;
using System.Security.Permissions;
using System.Windows.Forms;
using System.Drawing;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.UI.Controls;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Every public event keeps its handlers in a SafeDelegate field, and a protected virtual On…
    /// method raises it. That method copies the field to a local and invokes it with a
    /// sender-and-args array.
    /// </summary>
    [Description("Sage Text Edit Control")]
    public class SageTextBox : TextBox, IDataGridViewEditingControl, ISageStatusString, ISageTextBoxControl, ISageTextBox, ISageControlValidation
    {
        #region Constructors

        public SageTextBox()
        {
            // Creates the components container that Dispose later releases.
            InitializeComponent();
        }
        #endregion Constructors

        #region Window Message constants

        // Windows Message Constants
        private const int WM_PAINT = 15;
        /// <summary>
        /// WM_PASTE is intercepted so clipboard text can be vetted. The other four messages are
        /// passed to the base handler and then trigger a prompt repaint.
        /// </summary>
        private const int WM_PASTE = 770;
        private const int WM_ERASEBKGND = 20;
        private const int WM_SETFOCUS = 7;
        private const int WM_KILLFOCUS = 8;
        #endregion Window Message constants

        #region Internal Style

        [DefaultValue(null)]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public SageTextBoxStyle ExtendedStyle
        {
            // The getter returns the result of Clone on the style rather than the live object, so
            // edits to the returned value do not reach this control until it is assigned back. The
            // setter stores the given object itself and raises InternalStyleChanged.
            get { return InternalStyle.Clone() as SageTextBoxStyle; }
            set
            {
                InternalStyle = value;
            }
        }

        // We need an internal style so we don't trip up the designer so we have the style property be a clone
        // so that nothing in the designer can change it without us knowing about it
        private SageTextBoxStyle m_style = null;
        [DefaultValue(null)]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        internal SageTextBoxStyle InternalStyle
        {
            // Lazy creation goes through the setter, so the first read of any style property
            // raises InternalStyleChanged and invalidates the control. CreateExtendedStyle is
            // virtual, so a subclass can supply a derived style.
            get {  if (m_style == null) InternalStyle = CreateExtendedStyle(); return m_style; }
            set
            {
                // This is a reference comparison, so assigning the same instance again raises
                // nothing. Assigning null clears the style, and the next read builds a fresh
                // default one.
                if (m_style != value)
                {
                    m_style = value;
                    OnInternalStyleChanged(new EventArgs());
                }
            }
        }

        [Description("Event raised when the Extended Style changes ")]
        [Category("Property Changed")]
        public event EventHandler InternalStyleChanged
        {
            add { m_InternalStyleChanged = SafeDelegate.CombineUnique(m_InternalStyleChanged, value); }
            remove { m_InternalStyleChanged = SafeDelegate.Remove(m_InternalStyleChanged, value); }
        }
        /// <summary>
        /// Invalidates before notifying, so a style change is repainted even with no subscribers.
        /// </summary>
        protected virtual void OnInternalStyleChanged(EventArgs args)
        {
            Invalidate();
            SafeDelegate handler = m_InternalStyleChanged;
            if (handler != null)
                handler.Invoke(new object[] { this, args });
        }

        #endregion Internal Style

        #region External Styles

        [Description("Event raised when PromptStyle changes ")]
        [Category("Property Changed")]
        public event EventHandler PromptStyleChanged
        {
            add { m_promptStyleChanged = SafeDelegate.CombineUnique(m_promptStyleChanged, value); }
            remove { m_promptStyleChanged = SafeDelegate.Remove(m_promptStyleChanged, value); }
        }
        protected virtual void OnPromptStyleChanged(EventArgs args)
        {
            Invalidate();
            SafeDelegate handler = m_promptStyleChanged;
            if (handler != null)
                handler.Invoke(new object[] { this, args });
        }

        [Description("Event raised when PromptText changes ")]
        [Category("Property Changed")]
        public event EventHandler PromptTextChanged
        {
            add { m_promptTextChanged = SafeDelegate.CombineUnique(m_promptTextChanged, value); }
            remove { m_promptTextChanged = SafeDelegate.Remove(m_promptTextChanged, value); }
        }
        protected virtual void OnPromptTextChanged(EventArgs args)
        {
            Invalidate();
            SafeDelegate handler = m_promptTextChanged;
            if (handler != null)
                handler.Invoke(new object[] { this, args });
        }

        [Description("Event raised when PromptAlign changes ")]
        [Category("Property Changed")]
        public event EventHandler PromptAlignChanged
        {
            add { m_promptAlignChanged = SafeDelegate.CombineUnique(m_promptAlignChanged, value); }
            remove { m_promptAlignChanged = SafeDelegate.Remove(m_promptAlignChanged, value); }
        }
        protected virtual void OnPromptAlignChanged(EventArgs args)
        {
            Invalidate();
            SafeDelegate handler = m_promptAlignChanged;
            if (handler != null)
                handler.Invoke(new object[] { this, args });
        }

        [Description("Event raised when PromptColor changes ")]
        [Category("Property Changed")]
        public event EventHandler PromptColorChanged
        {
            add { m_promptColorChanged = SafeDelegate.CombineUnique(m_promptColorChanged, value); }
            remove { m_promptColorChanged = SafeDelegate.Remove(m_promptColorChanged, value); }
        }
        protected virtual void OnPromptColorChanged(EventArgs args)
        {
            Invalidate();
            SafeDelegate handler = m_promptColorChanged;
            if (handler != null)
                handler.Invoke(new object[] { this, args });
        }

        [Description("Event raised when ControlValidationMode changes")]
        [Category("Property Changed")]
        public event EventHandler ControlValidationModeChanged
        {
            add { m_controlValidationModeChanged = SafeDelegate.CombineUnique(m_controlValidationModeChanged, value); }
            remove { m_controlValidationModeChanged = SafeDelegate.Remove(m_controlValidationModeChanged, value); }
        }
        /// <summary>
        /// Unlike the prompt events, this one does not call Invalidate, since the validation mode
        /// plays no part in painting.
        /// </summary>
        protected virtual void OnControlValidationModeChanged(EventArgs args)
        {
            SafeDelegate handler = m_controlValidationModeChanged;
            if (handler != null)
                handler.Invoke(new object[] { this, args });
        }

        #endregion External Styles

        #region Validation

        // Convenience function for external clients
        public bool ValidText(string sValue)
        {
            // The candidate string counts as valid unless some InputValidation handler sets
            // Cancel. With no handlers attached, every string passes, including an empty one.
            InputValidationEventArgs e = new InputValidationEventArgs(sValue);
            OnInputValidation(e);
            return !e.Cancel;
        }
        protected virtual void OnInputValidation(InputValidationEventArgs args)
        {
            SafeDelegate handler = m_InputValidation;
            if (handler != null)
                handler.Invoke(new object[] { this, args });
            // Only the first failure is recorded, because an existing problem is never
            // overwritten. OnValidatingInternal resets it to null at the start of each pass. A
            // failure seen by ValidText outside a pass, such as a paste or a grid value request,
            // stays recorded until the next pass clears it.
            if (args.Cancel && YourValidationProblem == null)
                YourValidationProblem = 
                    new ValidationProblemInvalidFormat(
                    ValidationResult.ResultFailure,
                    args.Value);
        }

        [Description("Event raised when Control contents are Validating")]
        [Category("Validation")]
        public event EventHandler<InputValidationEventArgs> InputValidation
        {
            add { m_InputValidation = SafeDelegate.CombineUnique(m_InputValidation, value); }
            remove { m_InputValidation = SafeDelegate.Remove(m_InputValidation, value); }
        }

        protected bool ValidTextForInsert(string sValue)
        {
            // Builds the text as it would look after the insert and validates that whole string,
            // not the fragment. Example: Text "abcd", SelectionStart 1, SelectionLength 2,
            // inserting "X" gives "aXd".
            StringBuilder sb = new StringBuilder(Text);
            if (SelectionLength > 0)
                sb.Remove(SelectionStart, SelectionLength);
            sb.Insert(SelectionStart, sValue);

            return ValidText(sb.ToString());
        }


        protected virtual void OnValidatingPreProcess(CancelEventArgs e)
        {
            // An earlier cancel is respected, and the InputValidation handlers are not run in that
            // case.
            if (!e.Cancel)
            {
                if (!ValidText(this.Text))
                    e.Cancel = true;
            }
        }

        [Description("event raised when OnValidating Completes")]
        [Category("Validation")]
        public event CancelEventHandler ValidationComplete
        {
            add { m_validationComplete = SafeDelegate.CombineUnique(m_validationComplete, value); }
            remove { m_validationComplete = SafeDelegate.Remove(m_validationComplete, value); }
        }

        // Set our every vulnerable method to not permit overriding
        protected sealed override void OnValidating(CancelEventArgs e)
        {
            // When hosted in a grid, validation on focus change is skipped entirely, and the pass
            // runs only through OnValidatingExternal.
            if (EditingControlDataGridView == null)
            {
                OnValidatingInternal(e);
            }
        }
        public void OnValidatingExternal(CancelEventArgs e)
        {
            OnValidatingInternal(e);
        }
        // PLEASE NOTE - we can't make an internal member of the class choose to not use a sealed member
        // so what we do is daisy chain
        protected  void OnValidatingInternal(CancelEventArgs e)
        {
            // Cleared first, so YourValidationProblem describes only this pass.
            YourValidationProblem = null;
            OnValidatingPreProcess(e);
            // base.OnValidating raises the standard Validating event. Its subscribers therefore
            // see only text that passed InputValidation, and they can still cancel it themselves.
            if (!e.Cancel)
                base.OnValidating(e);
            // Runs whether or not the pass was cancelled, so notification, restore and
            // LastLossFocus follow every pass.
            OnValidationComplete(e);
        }

        // This is a way for external clients to use validation
        // without having to setupt scaffolding
        [Browsable(false)]
        public event CancelEventHandler PreValidationRestore
        {
            add { m_preValidationRestore = SafeDelegate.CombineUnique(m_preValidationRestore, value); }
            remove { m_preValidationRestore = SafeDelegate.Remove(m_preValidationRestore, value); }
        }

        // This property returns true if autovalidate would actually happen if the data in this control changed
        public bool ValidationEnabled
        {
            get
            {
                // The search walks up the parent chain. The first ancestor container whose
                // AutoValidate is not Inherit decides the result. If there is no such ancestor, or
                // no parent at all, the default EnablePreventFocusChange makes the property true.
                // Example: a form set to Disable holding a user control set to Inherit gives
                // false.
                bool bEnable = false;

                AutoValidate autoValidate = AutoValidate.EnablePreventFocusChange;
                for (Control parent = this.Parent; parent != null; parent = parent.Parent)
                {
                    UserControl usctrlParent = parent as UserControl;
                    Form frmParent = parent as Form;
                    ContainerControl frmConParent = parent as ContainerControl;
                    
                    if (frmConParent != null && 
                        frmConParent.AutoValidate != AutoValidate.Inherit)
                    {
                        autoValidate = frmConParent.AutoValidate;
                        break;
                    }
                    if (frmParent != null && 
                        frmParent.AutoValidate != AutoValidate.Inherit)
                    {
                        autoValidate = frmParent.AutoValidate;
                        break;
                    }
                    if (usctrlParent != null && 
                        usctrlParent.AutoValidate != AutoValidate.Inherit)
                    {
                        autoValidate = usctrlParent.AutoValidate;
                        break;
                    }
                }
                // Only Disable turns validation off. EnablePreventFocusChange and
                // EnableAllowFocusChange both count as enabled.
                bEnable = !(autoValidate == AutoValidate.Disable);
                return bEnable;
            }
        }


        protected virtual void OnValidationComplete(CancelEventArgs e)
        {
            // If we need to rollback, fire the Beeps and flashes here
            if (e.Cancel)
            {
                // Notifies on failure only when Beep or Flash is set. Inside a grid, flashing is
                // suppressed while beeping is kept.
                if ((ControlValidationMode & ValidationMode.Beep) == ValidationMode.Beep ||
                    (ControlValidationMode & ValidationMode.Flash) == ValidationMode.Flash)
                {
                    SageControlUserNotificationManager.Instance.Notify(
                        this,
                        (ControlValidationMode & ValidationMode.Beep) == ValidationMode.Beep,
                        EditingControlDataGridView == null && 
                        (ControlValidationMode & ValidationMode.Flash) == ValidationMode.Flash);
                }
            }

            // Runs for both outcomes: a failure may restore the old text, and a success records
            // the accepted text as LastGoodValue.
            DoValidationRestore(e);

            SafeDelegate handler = m_validationComplete;
            if (handler != null)
                handler.Invoke(new object[] { this, e });

            // Raised after every pass. OnLeave raises it on its own only when no automatic
            // validation will run.
            OnLastLossFocus(new EventArgs());
        }
        public virtual void DoValidationRestore(CancelEventArgs e)
        {
            // Subscribers get a fresh CancelEventArgs rather than e. Setting Cancel on it skips
            // both the restore and the LastGoodValue update, which lets a client handle restoring
            // itself.
            SafeDelegate handler = m_preValidationRestore;
            if (handler != null)
            {
                CancelEventArgs e2 = new CancelEventArgs();
                handler.Invoke(new object[] { this, e2 });
                if (e2.Cancel)
                    return;
            }
            DoValidationRestoreExternal(e);
        }
 
        // This function is exposed so that external users of this control can
        // use ValidationMode.Restore
        public virtual void DoValidationRestoreExternal(CancelEventArgs e)
        {
            // At this point we've fired all of our validation - if we still want to 
            // cancel then we should restore value as we restore value
            if (e.Cancel &&
                (ControlValidationMode & ValidationMode.Restore) == ValidationMode.Restore)
            {
                // InternalText writes base.Text without touching LastGoodValue, so the fallback
                // stays intact. Example: LastGoodValue "12", the user types "1x", validation fails
                // with Restore set, and the text becomes "12" again.
                InternalText = LastGoodValue;
            }

            // Now that we've checked we can (re)set our value
            if (!e.Cancel)
            {
                // Text reads InternalText, so this captures the accepted text as the new fallback
                // for later restores.
                LastGoodValue = Text;
            }
        }


        protected override void OnLeave(EventArgs e)
        {
            base.OnLeave(e);
            // Handle times when no automatic validation will fire.
            if (!ValidationEnabled &&
                EditingControlDataGridView == null)
            {
                // With AutoValidate disabled, no OnValidationComplete will run for this focus
                // loss, so the event is raised here instead. Inside a grid, it is left to the
                // external validation call.
                OnLastLossFocus(new EventArgs());
            }
        }

        protected virtual void OnLastLossFocus(EventArgs e)
        {
            SafeDelegate handler = m_lastFocusLoss;
            if (handler != null)
                handler.Invoke(new object[] { this, e });
        }

        [Description("event raised when OnValidating Completes")]
        [Category("Validation")]
        public event EventHandler LastLossFocus
        {
            add { m_lastFocusLoss = SafeDelegate.CombineUnique(m_lastFocusLoss, value); }
            remove { m_lastFocusLoss = SafeDelegate.Remove(m_lastFocusLoss, value); }
        }

        #endregion Validation

        #region Text Handling

        public override string Text
        {
            get { return InternalText; }
            // Setting Text in code also sets LastGoodValue, so assigned values become restore
            // points without being validated. Typed edits and InternalText writes do not.
            set { InternalText = value; LastGoodValue = value; }
        }

        // Text shouldn't be the only way to modify the Text
        protected virtual String InternalText
        {
            get
            {
                return base.Text;
            }
            set
            {
                // Skips the base assignment when the value is unchanged, which avoids a redundant
                // TextChanged and prompt repaint.
                if (base.Text != value)
                    base.Text = value;
            }
        }
        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            // Re-evaluates the prompt after every text change; for example, clearing the text
            // makes the prompt appear.
            OnPaintPrompt(new CancelEventArgs());
        }

        #endregion Text Handling

        #region IDataGridViewEditingControl Required Interface Overrides

        [SecurityPermission(SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.UnmanagedCode)]
        protected override void WndProc(ref Message m)
        {
            switch (m.Msg)
            {
                // Absorb content-altering text messages if data fails validation.
                case WM_PASTE:
                    // The pasted text is judged as part of the whole resulting string. On failure
                    // the message is not passed to the base handler, so the text stays unchanged,
                    // and Result is set to 1.
                    if(ClipboardDataValidForPaste())
                        base.WndProc(ref m);
                    else
                        m.Result = new IntPtr(1);
                    break;

                // No default validation.
                case WM_PAINT:
                    // The prompt is drawn after the default painting, so it lands on top of the
                    // empty edit area. Background erase and focus gain or loss do the same,
                    // because each can paint over the prompt or change whether PromptStyle allows
                    // it.
                    base.WndProc(ref m);
                    OnPaintPrompt(new CancelEventArgs());
                    break;

                // No default validation.
                case WM_ERASEBKGND:
                    base.WndProc(ref m);
                    OnPaintPrompt(new CancelEventArgs());
                    break;
                // No default validation.
                case WM_SETFOCUS:
                    base.WndProc(ref m);
                    OnPaintPrompt(new CancelEventArgs());
                    break;

                // No default validation.
                case WM_KILLFOCUS:
                    base.WndProc(ref m);
                    OnPaintPrompt(new CancelEventArgs());
                    break;

                default:
                    base.WndProc(ref m);
                    break;
            }
        }

        protected override void OnModifiedChanged(EventArgs e)
        {
            base.OnModifiedChanged(e);
            // The grid is marked dirty only while this instance is its current editing control, so
            // a leftover grid reference cannot dirty another cell.
            if (EditingControlDataGridView != null &&
                EditingControlDataGridView.EditingControl == this)
                EditingControlDataGridView.NotifyCurrentCellDirty(Modified);
        }

        [Description("event raised when prompt text is to be painted")]
        [Category("Behavior")]
        public event CancelEventHandler PaintPrompt
        {
            add { m_paintPrompt = SafeDelegate.CombineUnique(m_paintPrompt, value); }
            remove { m_paintPrompt = SafeDelegate.Remove(m_paintPrompt, value); }
        }
        protected virtual void OnPaintPrompt(CancelEventArgs e)
        {
            // Prompting works only if the cell is empty
            if (Text.Length == 0 && InternalStyle.PromptText.Length > 0)
            {
                // Cancel becomes true when PromptStyle does not allow showing the prompt now.
                // Always shows it, Focused shows it only while focused, and Unfocused shows it
                // only while not focused. Example: Unfocused style with focus gives Cancel true.
                // Handlers may flip Cancel either way.
                e.Cancel = (
                    InternalStyle.PromptStyle == PromptVisibilityStyle.Always || 
                    (Focused && InternalStyle.PromptStyle == PromptVisibilityStyle.Focused) || 
                    (Focused == false && InternalStyle.PromptStyle == PromptVisibilityStyle.Unfocused) ) == false;
                
                // Raise painting event so clients can override if desired
                SafeDelegate handler = m_paintPrompt;
                if (handler != null)
                    handler.Invoke(new object[] { this, e });

                // Now paint the prompt if it's not overridden
                if (e.Cancel == false)
                            PaintPromptInternal();
            }
        }
        protected void PaintPromptInternal()
        {
            // Draws straight onto a Graphics from CreateGraphics rather than inside a Paint event,
            // so it must be repeated after each message that repaints the control. It checks
            // PromptText again because it is callable on its own.
            if (PromptText.Length > 0)
            {
                using (Graphics g = CreateGraphics())
                {
                    Rectangle rect = ClientRectangle;

                    // Adjust slightly to make room for cursor
                    // doesn't apply if we are in an editing display
                    if (EditingControlDataGridView == null)
                    {
                        Point pt = rect.Location;
                        // Shifts the drawing rectangle one pixel left and one down. Example: a
                        // client rectangle at (0,0) draws from (-1,1).
                        rect.Location = new Point(pt.X - 1, rect.Location.Y + 1);
                    }

                    using (SolidBrush brush = new SolidBrush(PromptColor))
                    {
                        StringFormat stringFormat = new StringFormat();
                        stringFormat.FormatFlags = StringFormatFlags.NoWrap;
                        // Maps PromptAlign onto StringAlignment. NoWrap keeps the prompt on one
                        // line.
                        switch (PromptAlign)
                        {
                            case HorizontalAlignment.Left:
                                {
                                    stringFormat.Alignment = StringAlignment.Near;
                                    break;
                                }
                            case HorizontalAlignment.Center:
                                {
                                    stringFormat.Alignment = StringAlignment.Center;
                                    break;
                                }
                            case HorizontalAlignment.Right:
                                {
                                    stringFormat.Alignment = StringAlignment.Far;
                                    break;
                                }
                        }
                        g.DrawString(InternalStyle.PromptText,
                            Font, brush, rect, stringFormat);
                    }
                }
            }
        }

        // Accepts the formatting parameters passed by the DataGridView.
        public virtual void ApplyCellStyleToEditingControl(DataGridViewCellStyle dataGridViewCellStyle)
        {
            // A null style leaves the current appearance untouched. Each of the three Left, Right
            // or Center variants maps to that TextAlign, and any other alignment, such as NotSet,
            // keeps the current TextAlign. Multiline is on only when WrapMode is True; False and
            // NotSet both give a single line.
            if (dataGridViewCellStyle != null)
            {
                Font = dataGridViewCellStyle.Font;
                BackColor = dataGridViewCellStyle.BackColor;
                ForeColor = dataGridViewCellStyle.ForeColor;

                //Align text based on the style of the current cell.
                if (dataGridViewCellStyle.Alignment == DataGridViewContentAlignment.BottomLeft ||
                    dataGridViewCellStyle.Alignment == DataGridViewContentAlignment.TopLeft ||
                    dataGridViewCellStyle.Alignment == DataGridViewContentAlignment.MiddleLeft)
                {
                    TextAlign = HorizontalAlignment.Left;
                }
                else if (dataGridViewCellStyle.Alignment == DataGridViewContentAlignment.BottomRight ||
                    dataGridViewCellStyle.Alignment == DataGridViewContentAlignment.TopRight ||
                    dataGridViewCellStyle.Alignment == DataGridViewContentAlignment.MiddleRight)
                {
                    TextAlign = HorizontalAlignment.Right;
                }
                else if (dataGridViewCellStyle.Alignment == DataGridViewContentAlignment.BottomCenter ||
                    dataGridViewCellStyle.Alignment == DataGridViewContentAlignment.TopCenter ||
                    dataGridViewCellStyle.Alignment == DataGridViewContentAlignment.MiddleCenter)
                {
                    TextAlign = HorizontalAlignment.Center;
                }
                Multiline = dataGridViewCellStyle.WrapMode == DataGridViewTriState.True;

            }
        }

        /// <summary>
        /// Non-null while hosted in a grid. That switches off OnValidating, the LastLossFocus call
        /// in OnLeave, flashing and the prompt offset, and it enables dirty notification.
        /// </summary>
        private DataGridView m_editingControlDataGridView = null;
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual DataGridView EditingControlDataGridView
        {
            get { return m_editingControlDataGridView; }
            set { m_editingControlDataGridView = value; }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual object EditingControlFormattedValue
        {
            get { return this.Text; }
            set
            {
                // Null is ignored and an equal string is not reassigned. Writes go through Text,
                // so grid-supplied values also become LastGoodValue.
                if (value != null && this.Text != value.ToString())
                    this.Text = value.ToString();
            }
        }


        // We don't use this, but it's a requirement.
        private int m_editingControlRowIndex = -1;
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int EditingControlRowIndex
        {
            get { return m_editingControlRowIndex; }
            set { m_editingControlRowIndex = value; }
        }


        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool EditingControlValueChanged
        {
            // Maps the grid's changed flag onto TextBox.Modified, whose changes OnModifiedChanged
            // reports back to the grid.
            get { return Modified; }
            set { Modified = value; }
        }

        public virtual bool EditingControlWantsInputKey(Keys keyData, bool dataGridViewWantsInputKey)
        {
            // Masking with KeyCode drops modifiers, so Shift+Left also counts. Left, Right, Home
            // and End always stay with the control, keeping caret movement inside the text. Any
            // other key goes to the control only when the grid does not want it; for example, Tab
            // wanted by the grid returns false.
            bool retVal = !dataGridViewWantsInputKey;
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Left:
                case Keys.Right:
                case Keys.End:
                case Keys.Home:
                    retVal = true;
                    break;
            }
            return retVal;
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual Cursor EditingPanelCursor
        {
            get { return DefaultCursor; }
        }

        public virtual object GetEditingControlFormattedValue(DataGridViewDataErrorContexts context)
        {
            // Invalid text with Restore set yields LastGoodValue. Otherwise the raw text is
            // returned even when invalid. This call can also record YourValidationProblem.
            if(ValidText(Text) == false && 
                (ControlValidationMode & ValidationMode.Restore) == ValidationMode.Restore)
            {
                return LastGoodValue;
            }
            return Text;
        }

        public virtual void PrepareEditingControlForEdit(bool selectAll)
        {
            if (selectAll)
            {
                SelectAll();
            }
            else
            {
                // Puts the caret after the last character with nothing selected.
                SelectionStart = Text.Length;
                SelectionLength = 0;
            }
        }
        
        // We don't dynamically update depending on value changes
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool RepositionEditingControlOnValueChange
        {
            get { return false; }
        }

        #endregion End IDataGridViewEditingControl

        #region IStatusString

        /// <summary>
        /// Only stored and returned here; nothing in this class reads it.
        /// </summary>
        private string m_statusString = null;
        [Category("Behavior")]
        [Description("")]
        [DefaultValue(null)]
        public virtual string StatusString
        {
            get { return m_statusString; }
            set { m_statusString = value;  }
        }
        #endregion IStatusString

        #region ISageTextBoxControl

        //////////////////////////////////////////////// ControlValidationMode
        [DefaultValue(ValidationMode.Flash | ValidationMode.Beep)]
        [Category("Focus")]
        [Description("Behavior of the control when validation fails")]
        public ValidationMode ControlValidationMode
        {
            // These properties all read and write the shared style object. Replacing ExtendedStyle
            // therefore changes every one of them at once without raising their individual change
            // events.
            get { return InternalStyle.ControlValidationMode; }
            set
            {
                if (InternalStyle.ControlValidationMode != value)
                {
                    InternalStyle.ControlValidationMode = value;
                    OnControlValidationModeChanged(new EventArgs());
                }
            }
        }

        //////////////////////////////////////////////// PromptText
        [Localizable(true)]
        [Category("Appearance")]
        [DefaultValue("")]
        [Description("Text shown to user when control is empty")]
        public string PromptText
        {
            get { return InternalStyle.PromptText; }
            set
            {
                // Each setter raises its change event only when the value actually differs.
                if (InternalStyle.PromptText != value)
                {
                    InternalStyle.PromptText = value;
                    OnPromptTextChanged(new EventArgs());
                }
            }
        }

        //////////////////////////////////////////////// PromptStyle
        [Category("Appearance")]
        [DefaultValue(PromptVisibilityStyle.Unfocused)]
        [Description("Defines the conditions under which the prompt is painted")]
        public PromptVisibilityStyle PromptStyle
        {
            get { return InternalStyle.PromptStyle; }
            set
            {
                if (InternalStyle.PromptStyle != value)
                {
                    InternalStyle.PromptStyle = value;
                    OnPromptStyleChanged(new EventArgs());
                }
            }
        }

        //////////////////////////////////////////////// PromptAlign
        [Category("Appearance")]
        [DefaultValue(HorizontalAlignment.Left)]
        [Description("Horizontal Alignment of the prompt text")]
        [Localizable(true)]
        public HorizontalAlignment PromptAlign
        {
            get { return InternalStyle.PromptAlign; }
            set
            {
                if (InternalStyle.PromptAlign != value)
                {
                    InternalStyle.PromptAlign = value;
                    OnPromptAlignChanged(new EventArgs());
                }
            }
        }

        //////////////////////////////////////////////// PromptColor
        [Category("Appearance")]
        [Description("Color of the prompt text")]
        [Localizable(true)]    
        public Color PromptColor
        {
            get { return InternalStyle.PromptColor; }
            set
            {
                if (InternalStyle.PromptColor != value)
                {
                    InternalStyle.PromptColor = value;
                    OnPromptColorChanged(new EventArgs());
                }
            }
        }
        //////////////////////////////////////////////// End ISageTextBoxControl
        #endregion ISageTextBoxControl

        #region Wrappers

        private bool ClipboardDataValidForPaste()
        {
            bool bValidresult = true;

            // A clipboard without text counts as invalid, so non-text pastes are refused. The
            // notification follows the same Beep and Flash rules as OnValidationComplete.
            bValidresult = (Clipboard.ContainsText() &&
                            ValidTextForInsert(Clipboard.GetText()));

            if (bValidresult == false)
            {
                if ((ControlValidationMode & ValidationMode.Beep) == ValidationMode.Beep ||
                    (ControlValidationMode & ValidationMode.Flash) == ValidationMode.Flash)
                {
                    SageControlUserNotificationManager.Instance.Notify(
                        this,
                        (ControlValidationMode & ValidationMode.Beep) == ValidationMode.Beep,
                        EditingControlDataGridView == null &&
                        (ControlValidationMode & ValidationMode.Flash) == ValidationMode.Flash);
                }
            }
            return bValidresult;
        }

        public virtual SageTextBoxStyle CreateExtendedStyle()
        {
            // Called from InternalStyle on first use; subclasses override it to return a derived
            // style.
            return new SageTextBoxStyle();
        }
        #endregion Wrappers

        #region Member Variables

        internal virtual string LastGoodValue
        {
            // Starts null and is set by assigning Text, by EditingControlFormattedValue, or by a
            // successful validation pass. It is the value restored on failure.
            get { return m_lastGoodValue; }
            set { m_lastGoodValue = value; }
        }

        private string m_lastGoodValue;
        private SafeDelegate m_controlValidationModeChanged;
        private SafeDelegate m_promptStyleChanged;
        private SafeDelegate m_promptTextChanged;
        private SafeDelegate m_promptColorChanged;
        private SafeDelegate m_promptAlignChanged;
        private SafeDelegate m_InternalStyleChanged;
        private SafeDelegate m_InputValidation;
        private SafeDelegate m_validationComplete;
        private SafeDelegate m_preValidationRestore;
        /// <summary>
        /// Set by OnInputValidation to a ValidationProblemInvalidFormat holding ResultFailure and
        /// the failing text. Clients can read it in a ValidationComplete handler.
        /// </summary>
        private ValidationProblem m_yourValidationProblem;
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ValidationProblem YourValidationProblem
        {
            get { return m_yourValidationProblem; }
            set { m_yourValidationProblem = value; }
        }
        private SafeDelegate m_paintPrompt;
        private SafeDelegate m_lastFocusLoss;
        #endregion Member Variables

        #region Component Designer

        private IContainer components;

        protected override void Dispose(bool disposing)
        {
            // The components container is released only on explicit disposal, not from a finalizer
            // pass.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new Container();
        }
        #endregion Component Designer
    }
}
