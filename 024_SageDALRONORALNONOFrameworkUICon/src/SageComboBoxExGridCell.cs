/*
 * Gives a DataGridView column cell that is edited through a SageComboBoxEx control. The cell keeps
 * its combo settings on its style object, read through InternalComboBoxExStyle. Each property
 * setter calls VerifyCustomStyle, writes the new value to that style, then raises the matching
 * change event. When the grid starts an edit, InitializeEditingControl copies those settings and
 * list items onto the grid's editing control. Change events are stored in SafeDelegate fields and
 * are invoked with the cell as sender.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Design;
using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Grid cell that reuses the text box cell's styling and formatting and adds combo box
    /// settings, exposed through ISageComboBoxEx.
    /// </summary>
    public class SageComboBoxExGridCell : SageTextBoxGridCell, ISageComboBoxEx
    {

        #region Constructors
        public SageComboBoxExGridCell()
            : base()
        {
        }
        #endregion

        #region Property accessors

        #region Internals
        /// <summary>
        /// Uses an "as" cast, so it yields null when InternalStyle is some other style type; every
        /// ISageComboBoxEx property and Items dereference it without a check, so they need
        /// InternalStyle to be a SageComboBoxExStyle.
        /// </summary>
        internal SageComboBoxExStyle InternalComboBoxExStyle
        {
            get
            {
                return InternalStyle as SageComboBoxExStyle;
            }
        }
        #endregion

        /// <summary>
        /// Hidden from designer serialization, so the designer writes no code for it; like the
        /// internal accessor, it returns null when ExtendedStyle is not a SageComboBoxExStyle.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public SageComboBoxExStyle ExtendedComboBoxExStyle
        {
            get
            {
                return ExtendedStyle as SageComboBoxExStyle;
            }
        }

        /// <summary>
        /// DataGridView reads EditType to decide which control to create or reuse as the editing
        /// control, so editing this cell always happens in a SageComboBoxEx.
        /// </summary>
        public override Type EditType
        {
            get
            {
                return typeof(SageComboBoxEx);
            }
        }
        #endregion

        /// <summary>
        /// Adds no state of its own, so the copy holds whatever the base Clone copied; the "as"
        /// cast returns null if the base returns an object of another type.
        /// </summary>
        public override object Clone()
        {
            SageComboBoxExGridCell r = base.Clone() as SageComboBoxExGridCell;
            return r;
        }

        /// <summary>
        /// The base call runs first, so the text box cell's setup is applied before the combo
        /// settings below; the combo settings therefore win where both touch the control.
        /// </summary>
        public override void InitializeEditingControl(int rowIndex, object initialFormattedValue,
            DataGridViewCellStyle dataGridViewCellStyle)
        {
            base.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle);
            // EditingControl is whatever control the grid made from EditType; if it is not a
            // SageComboBoxEx the cast gives null and the combo settings are skipped.
            SageComboBoxEx c = DataGridView.EditingControl as SageComboBoxEx;
            if (c != null)
            {
                c.DropDownStyle = DropDownStyle;
                // DataSource is assigned before Items are considered, and the cell's Items are
                // copied only when DataSource is null; with a data source set, Items never reach
                // the control.
                c.DataSource = DataSource;
                if (DataSource == null)
                    foreach (object o in Items)
                        c.Items.Add(o);

                // A null initial formatted value becomes an empty string, so Text is never set to
                // null; the list is already filled when Text is set.
                c.Text = initialFormattedValue != null ? initialFormattedValue.ToString() : string.Empty;
                c.BorderStyle = BorderStyle;
                c.AutoCompleteMode = AutoCompleteMode;
                c.IntegralHeight = IntegralHeight;
                c.MaxDropDownItems = MaxDropDownItems;
                c.DropDownOnKeyPress = DropDownOnKeyPress;
                c.MatchCase = MatchCase;
                c.DropShadowEnabled = DropShadowEnabled;
                // DisplayMember is applied after DataSource, which is the order a bound combo box
                // needs to pick the property it shows.
                c.DisplayMember = DisplayMember;
                // MaxInputLength comes from the base text box cell and becomes the control's
                // MaxLength, so both cell types limit typed input the same way.
                c.MaxLength = MaxInputLength;
            }
        }

        #region ISageComboBoxEx
        /// <summary>
        /// Sets the pattern the other properties follow: the getter reads the shared style, and the
        /// setter verifies the custom style, stores the value, then raises the change event. The
        /// setter makes no equality check, so assigning the current value still fires
        /// DropDownStyleChanged.
        /// </summary>
        public ComboBoxStyle DropDownStyle
        {
            get
            {
                return InternalComboBoxExStyle.DropDownStyle;
            }
            set
            {
                VerifyCustomStyle();
                InternalComboBoxExStyle.DropDownStyle = value;
                OnDropDownStyleChanged(new EventArgs());
            }
        }

        /// <summary>
        /// Copied to the editing control's BorderStyle when an edit begins; the setter raises
        /// BorderStyleChanged.
        /// </summary>
        public BorderStyle BorderStyle
        {
            get
            {
                return InternalComboBoxExStyle.BorderStyle;
            }
            set
            {
                VerifyCustomStyle();
                InternalComboBoxExStyle.BorderStyle = value;
                OnBorderStyleChanged(new EventArgs());
            }
        }

        /// <summary>
        /// The setter raises AutoCompleteModeChanged; the value reaches the control only on the
        /// next InitializeEditingControl.
        /// </summary>
        public AutoCompleteMode AutoCompleteMode
        {
            get
            {
                return InternalComboBoxExStyle.AutoCompleteMode;
            }
            set
            {
                VerifyCustomStyle();
                InternalComboBoxExStyle.AutoCompleteMode = value;
                OnAutoCompleteModeChanged(new EventArgs());
            }
        }

        /// <summary>
        /// When this is null, InitializeEditingControl fills the control from Items; any non-null
        /// object is passed to the control as its DataSource.
        /// </summary>
        public object DataSource
        {
            get
            {
                return InternalComboBoxExStyle.DataSource;
            }
            set
            {
                VerifyCustomStyle();
                InternalComboBoxExStyle.DataSource = value;
                OnDataSourceChanged(new EventArgs());
            }
        }

        /// <summary>
        /// The setter raises IntegralHeightChanged; the value is copied to the control when an edit
        /// begins.
        /// </summary>
        public bool IntegralHeight
        {
            get
            {
                return InternalComboBoxExStyle.IntegralHeight;
            }
            set
            {
                VerifyCustomStyle();
                InternalComboBoxExStyle.IntegralHeight = value;
                OnIntegralHeightChanged(new EventArgs());
            }
        }

        /// <summary>
        /// No range check is made here, so any int passes to the style and later to the control's
        /// MaxDropDownItems, where the control's own limits apply.
        /// </summary>
        public int MaxDropDownItems
        {
            get
            {
                return InternalComboBoxExStyle.MaxDropDownItems;
            }
            set
            {
                VerifyCustomStyle();
                InternalComboBoxExStyle.MaxDropDownItems = value;
                OnMaxDropDownItemsChanged(new EventArgs());
            }
        }

        /// <summary>
        /// The setter raises DropDownOnKeyPressChanged; the flag is copied to the editing control
        /// on each edit start.
        /// </summary>
        public bool DropDownOnKeyPress
        {
            get
            {
                return InternalComboBoxExStyle.DropDownOnKeyPress;
            }
            set
            {
                VerifyCustomStyle();
                InternalComboBoxExStyle.DropDownOnKeyPress = value;
                OnDropDownOnKeyPressChanged(new EventArgs());
            }
        }

        /// <summary>
        /// The setter raises MatchCaseChanged; the editing control receives the flag when an edit
        /// begins.
        /// </summary>
        public bool MatchCase
        {
            get
            {
                return InternalComboBoxExStyle.MatchCase;
            }
            set
            {
                VerifyCustomStyle();
                InternalComboBoxExStyle.MatchCase = value;
                OnMatchCaseChanged(new EventArgs());
            }
        }

        /// <summary>
        /// The DefaultValue attribute only guides designer serialization and reset; the value a new
        /// cell actually starts with comes from its style.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue(true)]
        [Browsable(true)]
        [Description("Indicates if dropdown portion of this control has a shadow.")]
        public bool DropShadowEnabled
        {
            get
            {
                return InternalComboBoxExStyle.DropShadowEnabled;
            }
            set
            {
                VerifyCustomStyle();
                InternalComboBoxExStyle.DropShadowEnabled = value;
                OnDropShadowEnabledChanged(new EventArgs());
            }
        }

        /// <summary>
        /// An empty DisplayMember is the designer default; it is applied to the control after
        /// DataSource.
        /// </summary>
        [Category("Data")]
        [DefaultValue("")]
        [Browsable(true)]
        public string DisplayMember
        {
            get
            {
                return InternalComboBoxExStyle.DisplayMember;
            }
            set
            {
                VerifyCustomStyle();
                InternalComboBoxExStyle.DisplayMember = value;
                OnDisplayMemberChanged(new EventArgs());
            }
        }
        #endregion

        #region ISageObjectsCollection
        /// <summary>
        /// Get-only; Content serialization makes the designer fill the existing collection instead
        /// of assigning a new one. These items are used only when DataSource is null.
        /// </summary>
        [Editor("System.Windows.Forms.Design.ListControlStringCollectionEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a",
            typeof(UITypeEditor)), 
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
        Description("Gets an object representing the collection of the items contained in each combobox in the conlumn."),
        Category("Data"),
        Localizable(true)
        ]
        public ISageObjectCollection Items
        {
            get
            {
                return InternalComboBoxExStyle.Items;
            }
        }

        #endregion
        #region --SageComboBoxEx Control Events--

        #region --SageComboBoxEx Control Events--
        /// <summary>
        /// Event raised when DropDownStyle changes 
        /// </summary>
        [Category("Behavior")]
        [Description("Event raised when DropDownStyle changes ")]
        public event EventHandler DropDownStyleChanged
        {
            // Adding and removing handlers goes through SafeDelegate helpers rather than the usual
            // delegate field, and the result is stored back in the field.
            add
            {
                m_dropDownStyleChanged = SafeDelegate.CombineUnique(m_dropDownStyleChanged, value);
            }
            remove
            {
                m_dropDownStyleChanged = SafeDelegate.Remove(m_dropDownStyleChanged, value);
            }
        }
        /// <summary>
        /// The field is read into a local before the null check, so a handler removed between the
        /// check and the call cannot leave a null to invoke. Handlers get the sender and args
        /// packed into an object array.
        /// </summary>
        protected virtual void OnDropDownStyleChanged(EventArgs args)
        {
            SafeDelegate del = m_dropDownStyleChanged;
            if (del != null)
                del.Invoke(new object[] { this, args });
        }
        /// <summary>
        /// Null until the first handler is added; the same holds for each SafeDelegate field below.
        /// </summary>
        SafeDelegate m_dropDownStyleChanged;


        /// <summary>
        /// Event raised when Data Source changes 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when Data Source changes ")]
        public event EventHandler DataSourceChanged
        {
            // DataSourceChanged handlers are kept in m_dataSourceChanged, the same way as the
            // other events.
            add
            {
                m_dataSourceChanged = SafeDelegate.CombineUnique(m_dataSourceChanged, value);
            }
            remove
            {
                m_dataSourceChanged = SafeDelegate.Remove(m_dataSourceChanged, value);
            }
        }
        /// <summary>
        /// Called by the DataSource setter after the new value is stored, so handlers that read
        /// DataSource see the new value.
        /// </summary>
        protected virtual void OnDataSourceChanged(EventArgs args)
        {
            SafeDelegate del = m_dataSourceChanged;
            if (del != null)
                del.Invoke(new object[] { this, args });
        }
        SafeDelegate m_dataSourceChanged;

        /// <summary>
        /// Event raised when AutoCompleteMode changes 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when AutoCompleteMode changes ")]
        public event EventHandler AutoCompleteModeChanged
        {
            // Subscriptions for the AutoCompleteMode setter's notification are kept in
            // m_autoCompleteModeChanged.
            add
            {
                m_autoCompleteModeChanged = SafeDelegate.CombineUnique(m_autoCompleteModeChanged, value);
            }
            remove
            {
                m_autoCompleteModeChanged = SafeDelegate.Remove(m_autoCompleteModeChanged, value);
            }
        }
        /// <summary>
        /// Runs after the AutoCompleteMode setter stores its value.
        /// </summary>
        protected virtual void OnAutoCompleteModeChanged(EventArgs args)
        {
            SafeDelegate del = m_autoCompleteModeChanged;
            if (del != null)
                del.Invoke(new object[] { this, args });
        }
        SafeDelegate m_autoCompleteModeChanged;

        /// <summary>
        /// Event raised when BorderStyle changes 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when BorderStyle changes ")]
        public event EventHandler BorderStyleChanged
        {
            // Adds a handler to m_borderStyleChanged, which the BorderStyle setter fires.
            add
            {
                m_borderStyleChanged = SafeDelegate.CombineUnique(m_borderStyleChanged, value);
            }
            remove
            {
                m_borderStyleChanged = SafeDelegate.Remove(m_borderStyleChanged, value);
            }
        }
        /// <summary>
        /// Called at the end of the BorderStyle setter, after the style holds the new value.
        /// </summary>
        protected virtual void OnBorderStyleChanged(EventArgs args)
        {
            SafeDelegate del = m_borderStyleChanged;
            if (del != null)
                del.Invoke(new object[] { this, args });
        }
        SafeDelegate m_borderStyleChanged;

        /// <summary>
        /// Event raised when SelectedIndex changes 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when SelectedIndex changes ")]
        public event EventHandler SelectedIndexChanged
        {
            // SelectedIndexChanged is kept in m_selectedIndexChanged and fires only when
            // OnSelectedIndexChanged is called.
            add
            {
                m_selectedIndexChanged = SafeDelegate.CombineUnique(m_selectedIndexChanged, value);
            }
            remove
            {
                m_selectedIndexChanged = SafeDelegate.Remove(m_selectedIndexChanged, value);
            }
        }
        protected virtual void OnSelectedIndexChanged(EventArgs args)
        {
            SafeDelegate del = m_selectedIndexChanged;
            if (del != null)
                del.Invoke(new object[] { this, args });
        }
        SafeDelegate m_selectedIndexChanged;


        /// <summary>
        /// Event raised when IntegralHeight changes 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when IntegralHeight changes ")]
        public event EventHandler IntegralHeightChanged
        {
            // IntegralHeightChanged subscriptions go into m_integralHeightChanged.
            add
            {
                m_integralHeightChanged = SafeDelegate.CombineUnique(m_integralHeightChanged, value);
            }
            remove
            {
                m_integralHeightChanged = SafeDelegate.Remove(m_integralHeightChanged, value);
            }
        }
        /// <summary>
        /// Fired by the IntegralHeight setter after the style is updated.
        /// </summary>
        protected virtual void OnIntegralHeightChanged(EventArgs args)
        {
            SafeDelegate del = m_integralHeightChanged;
            if (del != null)
                del.Invoke(new object[] { this, args });
        }
        SafeDelegate m_integralHeightChanged;

        /// <summary>
        /// Event raised when MaxDropDownItems changes 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when MaxDropDownItems changes ")]
        public event EventHandler MaxDropDownItemsChanged
        {
            // MaxDropDownItemsChanged handlers are kept in m_maxDropDownItemsChanged.
            add
            {
                m_maxDropDownItemsChanged = SafeDelegate.CombineUnique(m_maxDropDownItemsChanged, value);
            }
            remove
            {
                m_maxDropDownItemsChanged = SafeDelegate.Remove(m_maxDropDownItemsChanged, value);
            }
        }
        /// <summary>
        /// Raised by the MaxDropDownItems setter once the new count is stored.
        /// </summary>
        protected virtual void OnMaxDropDownItemsChanged(EventArgs args)
        {
            SafeDelegate del = m_maxDropDownItemsChanged;
            if (del != null)
                del.Invoke(new object[] { this, args });
        }
        SafeDelegate m_maxDropDownItemsChanged;

        /// <summary>
        /// Event raised when DropDownHeight changes 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when DropDownHeight changes ")]
        public event EventHandler DropDownHeightChanged
        {
            // DropDownHeightChanged is kept in m_dropDownHeightChanged and fires only when
            // OnDropDownHeightChanged is called.
            add
            {
                m_dropDownHeightChanged = SafeDelegate.CombineUnique(m_dropDownHeightChanged, value);
            }
            remove
            {
                m_dropDownHeightChanged = SafeDelegate.Remove(m_dropDownHeightChanged, value);
            }
        }
        protected virtual void OnDropDownHeightChanged(EventArgs args)
        {
            SafeDelegate del = m_dropDownHeightChanged;
            if (del != null)
                del.Invoke(new object[] { this, args });
        }
        SafeDelegate m_dropDownHeightChanged;

        /// <summary>
        /// Event raised when DropDownOnKeyPress changes 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when DropDownOnKeyPress changes ")]
        public event EventHandler DropDownOnKeyPressChanged
        {
            // DropDownOnKeyPressChanged subscriptions live in m_dropDownOnKeyPressChanged.
            add
            {
                m_dropDownOnKeyPressChanged = SafeDelegate.CombineUnique(m_dropDownOnKeyPressChanged, value);
            }
            remove
            {
                m_dropDownOnKeyPressChanged = SafeDelegate.Remove(m_dropDownOnKeyPressChanged, value);
            }
        }
        /// <summary>
        /// Raised by the DropDownOnKeyPress setter after the flag is stored.
        /// </summary>
        protected virtual void OnDropDownOnKeyPressChanged(EventArgs args)
        {
            SafeDelegate del = m_dropDownOnKeyPressChanged;
            if (del != null)
                del.Invoke(new object[] { this, args });
        }
        SafeDelegate m_dropDownOnKeyPressChanged;

        /// <summary>
        /// Event raised when MatchCase changes 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when MatchCase changes ")]
        public event EventHandler MatchCaseChanged
        {
            // MatchCaseChanged handlers are stored in m_matchCaseChanged.
            add
            {
                m_matchCaseChanged = SafeDelegate.CombineUnique(m_matchCaseChanged, value);
            }
            remove
            {
                m_matchCaseChanged = SafeDelegate.Remove(m_matchCaseChanged, value);
            }
        }
        /// <summary>
        /// Raised by the MatchCase setter once the style holds the new flag.
        /// </summary>
        protected virtual void OnMatchCaseChanged(EventArgs args)
        {
            SafeDelegate del = m_matchCaseChanged;
            if (del != null)
                del.Invoke(new object[] { this, args });
        }
        SafeDelegate m_matchCaseChanged;

        /// <summary>
        /// Event raised when DropShadowEnabledChanged changes 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when DropShadowEnabledChanged changes ")]
        public event EventHandler DropShadowEnabledChanged
        {
            // DropShadowEnabledChanged subscriptions go into m_dropShadowEnabledChanged.
            add
            {
                m_dropShadowEnabledChanged = SafeDelegate.CombineUnique(m_dropShadowEnabledChanged, value);
            }
            remove
            {
                m_dropShadowEnabledChanged = SafeDelegate.Remove(m_dropShadowEnabledChanged, value);
            }
        }
        /// <summary>
        /// Called by the DropShadowEnabled setter after the value is written to the style.
        /// </summary>
        protected virtual void OnDropShadowEnabledChanged(EventArgs args)
        {
            SafeDelegate del = m_dropShadowEnabledChanged;
            if (del != null)
                del.Invoke(new object[] { this, args });
        }
        SafeDelegate m_dropShadowEnabledChanged;


        /// <summary>
        /// Event raised when DisplayMember changes 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when DisplayMember changes ")]
        public event EventHandler DisplayMemberChanged
        {
            // DisplayMemberChanged handlers are kept in m_displayMemberChanged.
            add
            {
                m_displayMemberChanged = SafeDelegate.CombineUnique(m_displayMemberChanged, value);
            }
            remove
            {
                m_displayMemberChanged = SafeDelegate.Remove(m_displayMemberChanged, value);
            }
        }
        /// <summary>
        /// Raised by the DisplayMember setter after the style has the new member name.
        /// </summary>
        protected virtual void OnDisplayMemberChanged(EventArgs args)
        {
            SafeDelegate del = m_displayMemberChanged;
            if (del != null)
                del.Invoke(new object[] { this, args });
        }
        SafeDelegate m_displayMemberChanged;
        #endregion

        #endregion

    }
}
