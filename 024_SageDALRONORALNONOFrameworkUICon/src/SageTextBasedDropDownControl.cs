/*
 * A composite drop-down control built around an inner SageTextBox. It forwards text alignment, max
 * length, prompt settings and the DataGridView editing-control members to that inner box, and
 * re-raises the box's prompt change events with itself as sender. It also runs validation itself:
 * it sets the inner box's validation mode to None and, when a pass is cancelled, applies its own
 * ControlValidationMode to beep, flash or restore the last good value. Each validation pass then
 * raises ValidationComplete and LastLossFocus. InitializeComponentEx must run before any member
 * that uses the inner box without a null check.
 */
using System;
using System.Security.Permissions;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Design;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Sage Base Drop Down Control
    /// </summary>
    [ToolboxItem(false)]
    [DefaultProperty("Text")]
    public class SageTextBasedDropDownControl : DataSelectionCompositeControl, ISageTextBox, IDataGridViewEditingControl, ISageStatusString, ISageControlValidation
    {
        //========================================= public Constants  ==================================================
        public const ValidationMode DefaultControlValidationMode = ValidationMode.Flash | ValidationMode.Beep;
        /// <summary>
        /// Fallback returned by PromptColor when there is no inner box, and the value
        /// ShouldSerializePromptColor compares against. It is static readonly because a Color
        /// cannot be a const.
        /// </summary>
        public readonly static Color DefaultPromptColor = SystemColors.GrayText;

        //========================================== private Members ===================================================
        private SafeDelegate m_textAlignChanged;
        /// <summary>
        /// Each SafeDelegate field holds the subscribers of the matching public event through its
        /// add and remove accessors. A null field means no subscribers, which the raise methods
        /// test with the null-conditional invoke.
        /// </summary>
        private SafeDelegate m_controlValidationModeChanged;
        private SafeDelegate m_promptStyleChanged;
        private SafeDelegate m_promptTextChanged;
        private SafeDelegate m_promptColorChanged;
        private SafeDelegate m_promptAlignChanged;
        private SafeDelegate m_validationComplete;
        /// <summary>
        /// Consulted by DoValidationRestore before a restore; while it is null, the restore
        /// decision rests only on ControlValidationMode.
        /// </summary>
        private SafeDelegate m_preValidationRestore = null;
        /// <summary>
        /// Subscribers of LastLossFocus, raised from two places: at the end of every validation
        /// pass, and on LostFocus when validation is reported disabled.
        /// </summary>
        private SafeDelegate m_lastLossFocus = null;
        /// <summary>
        /// Cleared at the start of every validation pass by OnValidatingInternal, so a value left
        /// from an earlier failed pass does not survive.
        /// </summary>
        private ValidationProblem m_yourValidationProblem = null;
        /// <summary>
        /// Bit flags combining Beep, Flash and Restore. The default has Flash and Beep but not
        /// Restore, so a failed value is not rolled back unless the mode is changed.
        /// </summary>
        private ValidationMode m_controlValidationMode = DefaultControlValidationMode;

        //========================================= Public Properties ==================================================
        protected SageTextBox sageTextBox
        {
            get
            {
                // The "as" cast yields null when the inner control is missing or is not a
                // SageTextBox. The getters below test for that, but the setters and several
                // forwarders dereference it directly.
                return m_textBoxInternal as SageTextBox;
            }
        }

        //========================================== protected Members  ================================================
        protected SageTextBasedDropDownControl()
        {
            // The field already holds the default, so this assignment finds no change and raises
            // no ControlValidationModeChanged event during construction.
            ControlValidationMode = DefaultControlValidationMode;
        }

        //========================================= public Methods =====================================================
        public override void InitializeComponentEx(Control textbox)
        {
            // The base call comes first; every subscription below goes through sageTextBox, which
            // must already resolve to the inner SageTextBox.
            base.InitializeComponentEx(textbox);
            sageTextBox.PaintPrompt += new CancelEventHandler(sageTextBox_PaintPrompt);
            sageTextBox.PromptAlignChanged += new EventHandler(sageTextBox_PromptAlignChanged);
            sageTextBox.PromptColorChanged += new EventHandler(sageTextBox_PromptColorChanged);
            sageTextBox.PromptStyleChanged += new EventHandler(sageTextBox_PromptStyleChanged);
            sageTextBox.PromptTextChanged += new EventHandler(sageTextBox_PromptTextChanged);
            
            // Turning off the inner box's own validation reaction means a failed validation is
            // handled only here, through this control's ControlValidationMode in
            // sageTextBox_ValidationComplete.
            sageTextBox.ControlValidationMode =  ValidationMode.None;
            // Routes the inner box's completion to the same handler that OnValidationComplete also
            // calls directly with a null sender.
            sageTextBox.ValidationComplete += new CancelEventHandler(sageTextBox_ValidationComplete);
            sageTextBox.ModifiedChanged += new EventHandler(sageTextBox_ModifiedChanged);
        }

        private void sageTextBox_ModifiedChanged(object sender, EventArgs e)
        {
        }

        public Boolean ValidationEnabled
        {
            get
            {
                // Read-only and forwarded with no null check, so it throws NullReferenceException
                // before the inner box is set up.
                return sageTextBox.ValidationEnabled;
            }
        }

        [Localizable(true)]
        [DefaultValue(typeof(HorizontalAlignment), "Left")]
        [Browsable(true)]
        [Category("Appearance")]
        [Description("Indicates how text should be aligned for this control.")]
        public HorizontalAlignment TextAlign
        {
            get
            {
                // Left is returned when there is no inner box, matching the DefaultValue attribute
                // so the designer treats that case as unchanged.
                HorizontalAlignment retVal = HorizontalAlignment.Left;
                if (sageTextBox != null)
                {
                    retVal = sageTextBox.TextAlign;
                }
                return retVal;
            }
            set
            {
                // The inner box is written only when the value differs.
                if (sageTextBox.TextAlign != value)
                {
                    sageTextBox.TextAlign = value;
                }
            }
        }
       
        /// <summary>
        /// Get or Set the maximum character length of the control
        /// </summary>
        [Category("Behavior")]
        [Description("Gets or sets the maximum number of characters the user can type or paste into the text box portion of the control")]
        [Localizable(true)]
        [DefaultValue(32767)]
        public int MaxLength
        {
            get
            {
                // Forwarded with no null check in either accessor; the limit is enforced by the
                // inner box.
                return sageTextBox.MaxLength;
            }
            set
            {
                sageTextBox.MaxLength = value;
            }
        }

        /// <summary>
        /// This is the mode that views the behaviour of the sub validation
        /// </summary>
        [Category("Focus")]
        [Description("Behavior of the control when validation fails.")]
        [DefaultValue(DefaultControlValidationMode)]
        public ValidationMode ControlValidationMode
        {
            get
            {
                return m_controlValidationMode;
            }
            set
            {
                // The change event fires only on an actual change; assigning the current value
                // again is silent.
                if (m_controlValidationMode != value)
                {
                    m_controlValidationMode = value;
                    OnControlValidationModeChanged(new EventArgs());
                }
            }
        }
        protected sealed override void OnValidating(CancelEventArgs e)
        {
            // When hosted as a DataGridView editing control, ordinary focus validation does
            // nothing. Validation then happens only when OnValidatingExternal is called.
            if (EditingControlDataGridView == null)
            {
                OnValidatingInternal(e);
            }
        }
        public void OnValidatingExternal(CancelEventArgs e)
        {
            // Entry point for a host such as a grid cell to force a validation pass that the
            // sealed OnValidating would otherwise skip.
            OnValidatingInternal(e);
        }
        protected void OnValidatingInternal(CancelEventArgs e)
        {
            // The order matters: the problem is cleared first, then the base raises Validating,
            // where handlers may set Cancel and YourValidationProblem, then completion handling
            // runs with the same arguments.
            YourValidationProblem = null;
            base.OnValidating(e);
            OnValidationComplete(e);
        }
        protected virtual void OnValidationComplete(CancelEventArgs e)
        {
            // Runs notification and restore first, so ValidationComplete subscribers see the
            // control already beeped, flashed or restored. LastLossFocus then fires after every
            // pass, cancelled or not.
            sageTextBox_ValidationComplete(null,e);
            m_validationComplete?.Invoke(this, e);
            OnLastLossFocus(new EventArgs());
        }
        protected virtual void OnLastLossFocus(EventArgs e)
        {
            m_lastLossFocus?.Invoke(this, e);
        }
        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            // When validation is enabled, LastLossFocus comes from OnValidationComplete instead.
            // Raising it here only in the disabled case keeps it to a single raise per focus loss
            // in either mode.
            if (SageControlUserNotifier.IsValidationEnabled(this) == false)
            {
                OnLastLossFocus(new EventArgs());
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ValidationProblem YourValidationProblem
        {
            get
            {
                // Plain storage; this class only clears it, leaving Validating handlers to set it.
                return m_yourValidationProblem;
            }
            set
            {
                m_yourValidationProblem = value;
            }
        }

        [Category("Focus")]
        [Description("Event raised when OnValidation Completes")]
        public event CancelEventHandler ValidationComplete
        {
            add
            {
                // Handlers are kept in SafeDelegate fields rather than a compiler-generated event
                // field; the other events in this class follow the same pattern.
                m_validationComplete = SafeDelegate.CombineUnique(m_validationComplete, value);
            }
            remove
            {
                m_validationComplete = SafeDelegate.Remove(m_validationComplete, value);
            }
        }
        /// <summary>
        /// This event is raised when the parent has asked this control to validate, 
        /// this WOULD NOT HAVE fired yet, however, if the event is Cancelled, 
        /// then the value of the control will be restored, however, the focus switch has not
        /// occurred, therefore the state is somewhat invalid, so the user should set their own
        /// value in this event such that the control is left in a valid state. 
        /// </summary>
        [Browsable(false)]
        public event CancelEventHandler PreValidationRestore
        {
            add
            {
                m_preValidationRestore = SafeDelegate.CombineUnique(m_preValidationRestore, value);
            }
            remove
            {
                m_preValidationRestore = SafeDelegate.Remove(m_preValidationRestore, value);
            }
        }

        [Category("Focus")]
        [Description("A dependable focus loss event. Fires after ValidationComplete when validation is enabled, and after LostFocus Event otherwise.")]
        public event EventHandler LastLossFocus
        {
            add
            {
                m_lastLossFocus = SafeDelegate.CombineUnique(m_lastLossFocus, value);
            }
            remove
            {
                m_lastLossFocus = SafeDelegate.Remove(m_lastLossFocus, value);
            }
        }

        #region DataGridView control Implementation
        public override DataGridView EditingControlDataGridView
        {
            get
            {
                return base.EditingControlDataGridView;
            }
            set
            {
                // Pushes the grid to the inner box as well, so both agree on whether they are
                // hosted. Flash suppression and OnValidating also test the outer control's value.
                base.EditingControlDataGridView = value;
                sageTextBox.EditingControlDataGridView = value;
            }
        }

        public override void PrepareEditingControlForEdit(bool selectAll)
        {
            // Preparation is delegated entirely to the inner box, and the base implementation is
            // not called.
            sageTextBox.PrepareEditingControlForEdit(selectAll);
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override object EditingControlFormattedValue
        {
            get
            {
                // The formatted value lives in the inner box; this control holds no copy.
                return sageTextBox.EditingControlFormattedValue;
            }
            set
            {
                sageTextBox.EditingControlFormattedValue = value;
            }
        }

        public override object GetEditingControlFormattedValue(DataGridViewDataErrorContexts context)
        {
            // The DataGridViewDataErrorContexts value is passed through unchanged to the inner
            // box.
            return sageTextBox.GetEditingControlFormattedValue(context);
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override bool EditingControlValueChanged
        {
            get
            {
                // The grid's "value changed" flag is the inner box's Modified flag, so setting it
                // to false from the grid also clears Modified on the box.
                return sageTextBox.Modified;
            }
            set
            {
                sageTextBox.Modified = value;
            }
        }
        public override void ApplyCellStyleToEditingControl(DataGridViewCellStyle dataGridViewCellStyle)
        {
            // The base applies the style to the composite first. The inner box gets it only when
            // the style is non-null and the inner box exists.
            base.ApplyCellStyleToEditingControl(dataGridViewCellStyle);
            if (dataGridViewCellStyle != null && sageTextBox != null)
                sageTextBox.ApplyCellStyleToEditingControl(dataGridViewCellStyle);
        }
        #endregion

        #region Text Based Terms in a Drop Down Dialog Box
        /// <summary>
        /// The text to be used as a prompt when the control does not have any text
        /// </summary>
        [Description("Text shown to user when control is empty")]
        [Category("Appearance")]
        [DefaultValue("")]
        [Localizable(true)]
        public string PromptText
        {
            get
            {
                // An empty string is returned without an inner box, matching DefaultValue("").
                string retVal = "";
                if (sageTextBox != null)
                {
                    retVal = sageTextBox.PromptText;
                }
                return retVal;
            }
            set
            {
                sageTextBox.PromptText = value;
            }
        }

        /// <summary>
        /// The conditions that promote the painting of the PromptText
        /// </summary>
        [Description("Defines the conditions under which the prompt is painted")]
        [Category("Appearance")]
        [DefaultValue(PromptVisibilityStyle.Unfocused)]
        public PromptVisibilityStyle PromptStyle
        {
            get
            {
                // Unfocused is returned without an inner box, matching the DefaultValue attribute.
                PromptVisibilityStyle retVal = PromptVisibilityStyle.Unfocused;
                if (sageTextBox != null)
                {
                    retVal = sageTextBox.PromptStyle;
                }
                return retVal;
            }
            set
            {
                sageTextBox.PromptStyle = value;
            }
        }

        /// <summary>
        /// The alignment of the prompt text relative to the edge of the control
        /// </summary>
        [Description("Horizontal Alignment of the prompt text")]
        [Category("Appearance")]
        [Localizable(true)]
        [DefaultValue(typeof(HorizontalAlignment), "Left")]
        public HorizontalAlignment PromptAlign
        {
            get
            {
                // Left is returned without an inner box, matching the DefaultValue attribute.
                HorizontalAlignment retVal = HorizontalAlignment.Left;
                if (sageTextBox != null)
                {
                    retVal = sageTextBox.PromptAlign;
                }
                return retVal;
            }
            set
            {
                sageTextBox.PromptAlign = value;
            }
        }

        /// <summary>
        /// The color of the prompt text
        /// </summary>
        [Description("Color of the prompt text")]
        [Category("Appearance")]
        [Localizable(true)]
        public Color PromptColor
        {
            get
            {
                // DefaultPromptColor is returned without an inner box, so
                // ShouldSerializePromptColor then reports false.
                Color retVal = DefaultPromptColor;
                if (sageTextBox != null)
                {
                    retVal = sageTextBox.PromptColor;
                }
                return retVal;
            }
            set
            {
                sageTextBox.PromptColor = value;
            }
        }
        protected bool ShouldSerializePromptColor()
        {
            // Follows the WinForms designer convention: the color is written to designer code only
            // when it differs from the default. Color has no DefaultValue attribute here.
            return PromptColor != DefaultPromptColor;
        }
        #region Control Events
        /// <summary>
        /// Event raised when TextAlign changes 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when TextAlign changes ")]
        public event EventHandler TextAlignChanged
        {
            add
            {
                m_textAlignChanged = SafeDelegate.CombineUnique(m_textAlignChanged, value);
            }
            remove
            {
                m_textAlignChanged = SafeDelegate.Remove(m_textAlignChanged, value);
            }
        }
        protected virtual void OnTextAlignChanged(EventArgs args)
        {
            // Raises the event with this control as sender, to whatever the field holds at the
            // time.
            m_textAlignChanged?.Invoke(this, args);
        }

        /// <summary>
        /// Event raised when PromptStyle changes 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when PromptStyle changes ")]
        public event EventHandler PromptStyleChanged
        {
            add
            {
                m_promptStyleChanged = SafeDelegate.CombineUnique(m_promptStyleChanged, value);
            }
            remove
            {
                m_promptStyleChanged = SafeDelegate.Remove(m_promptStyleChanged, value);
            }
        }
        protected virtual void OnPromptStyleChanged(EventArgs args)
        {
            // Called when the inner box reports a PromptStyle change; subscribers see this control
            // as sender.
            m_promptStyleChanged?.Invoke(this, args);
        }

        /// <summary>
        /// Event raised when PromptText changes 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when PromptText changes ")]
        public event EventHandler PromptTextChanged
        {
            add
            {
                m_promptTextChanged = SafeDelegate.CombineUnique(m_promptTextChanged, value);
            }
            remove
            {
                m_promptTextChanged = SafeDelegate.Remove(m_promptTextChanged, value);
            }
        }
        protected virtual void OnPromptTextChanged(EventArgs args)
        {
            // Called when the inner box reports a PromptText change, with this control as sender.
            m_promptTextChanged?.Invoke(this, args);
        }
        /// <summary>
        /// Event raised when PromptAlign changes 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when PromptAlign changes ")]
        public event EventHandler PromptAlignChanged
        {
            add
            {
                m_promptAlignChanged = SafeDelegate.CombineUnique(m_promptAlignChanged, value);
            }
            remove
            {
                m_promptAlignChanged = SafeDelegate.Remove(m_promptAlignChanged, value);
            }
        }
        protected virtual void OnPromptAlignChanged(EventArgs args)
        {
            // Called when the inner box reports a PromptAlign change, with this control as sender.
            m_promptAlignChanged?.Invoke(this, args);
        }
        /// <summary>
        /// Event raised when PromptColor changes 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when PromptColor changes ")]
        public event EventHandler PromptColorChanged
        {
            add
            {
                m_promptColorChanged = SafeDelegate.CombineUnique(m_promptColorChanged, value);
            }
            remove
            {
                m_promptColorChanged = SafeDelegate.Remove(m_promptColorChanged, value);
            }
        }
        protected virtual void OnPromptColorChanged(EventArgs args)
        {
            // Called when the inner box reports a PromptColor change, with this control as sender.
            m_promptColorChanged?.Invoke(this, args);
        }
        /// <summary>
        /// Event raised when  changes control validation mode 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when ControlValidationMode changes")]
        public event EventHandler ControlValidationModeChanged
        {
            add
            {
                m_controlValidationModeChanged = SafeDelegate.CombineUnique(m_controlValidationModeChanged, value);
            }
            remove
            {
                m_controlValidationModeChanged = SafeDelegate.Remove(m_controlValidationModeChanged, value);
            }
        }
        protected virtual void OnControlValidationModeChanged(EventArgs args)
        {
            // Raised from the ControlValidationMode setter only when the value actually changes.
            m_controlValidationModeChanged?.Invoke(this, args);
        }

        private void sageTextBox_ValidationComplete(object sender, CancelEventArgs e)
        {
            // Nothing happens for a passing validation; the notification and restore steps below
            // run only when Cancel is set.
            if (e.Cancel)
            {
                // Each flag is tested by masking. With the default Flash|Beep, both are true,
                // except that flash turns false while the control is hosted in a grid.
                bool beep    =(ControlValidationMode & ValidationMode.Beep)  == ValidationMode.Beep;
                bool flash   =(ControlValidationMode & ValidationMode.Flash) == ValidationMode.Flash && EditingControlDataGridView == null;
                if (beep || flash)
                {
                    // The notifier is called only if at least one of beep or flash was requested.
                    SageControlUserNotificationManager.Instance.Notify(this, beep, flash);
                }
                // The restore step runs on every cancelled validation, whether or not any
                // notification was shown.
                DoValidationRestore(e);
            }
        }

        public virtual void DoValidationRestore(CancelEventArgs e)
        {
            // PreValidationRestore subscribers get a fresh CancelEventArgs, not the validation
            // arguments. If any of them sets Cancel, the restore is skipped entirely, and the user
            // is expected to leave a valid value themselves.
            if (m_preValidationRestore != null)
            {
                CancelEventArgs evt = new CancelEventArgs();
                m_preValidationRestore.Invoke(this, evt);
                if (evt.Cancel)
                {
                    return;
                }
            }
            // Reached when there are no PreValidationRestore subscribers or none of them
            // cancelled.
            DoValidationRestoreExternal(e);
        }
        public virtual void DoValidationRestoreExternal(CancelEventArgs e)
        {
            // Both conditions are required. For example, with the default Flash|Beep mode a
            // cancelled pass leaves the text unchanged, while Flash|Beep|Restore writes
            // LastGoodValue back.
            if (e.Cancel && (ControlValidationMode & ValidationMode.Restore) == ValidationMode.Restore)
            {
                // Writing Text goes through the inner box, so its own text-change handling runs as
                // usual.
                sageTextBox.Text = sageTextBox.LastGoodValue;
            }
        }


        private void sageTextBox_PromptTextChanged(object sender, EventArgs e)
        {
            // Re-raises the inner box's change so subscribers of this control receive it with this
            // control as sender.
            OnPromptTextChanged(e);
        }

        private void sageTextBox_PromptStyleChanged(object sender, EventArgs e)
        {
            OnPromptStyleChanged(e);
        }

        private void sageTextBox_PromptColorChanged(object sender, EventArgs e)
        {
            OnPromptColorChanged(e);
        }

        private void sageTextBox_PromptAlignChanged(object sender, EventArgs e)
        {
            OnPromptAlignChanged(e);
        }

        private void sageTextBox_PaintPrompt(object sender, CancelEventArgs e)
        {
            // A subscriber that already cancelled the paint stays cancelled; this handler can only
            // add suppression.
            if (!e.Cancel)
            {
                // The prompt is hidden while the drop-down list is open or while focus is anywhere
                // inside the composite. For example, with focus on the drop-down button and the
                // list closed, ContainsFocus is true and no prompt is drawn.
                e.Cancel = IsDropDownShown || this.ContainsFocus;
            }
        }
        #endregion
        #endregion
    }
}
