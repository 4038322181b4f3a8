/*
 * Defines a grid column whose combo-box settings live on a style object rather than in fields of
 * their own. Each property reads and writes through InternalComboBoxExStyle. Each setter writes
 * only when the new value differs from the stored one, and then raises the matching change event.
 * Events are kept in SafeDelegate fields: add and remove go through SafeDelegate helpers, and the
 * OnXxxChanged methods invoke the stored delegate with this column and the event arguments.
 * CreateExtendedStyle returns the SageComboBoxExStyle type that the casts in the style accessors
 * expect, and Clone copies a subset of the settings onto the column returned by base.Clone.
 */
using System.Windows.Forms;




using System;
using System.Data;
using System.ComponentModel;
using Sage.DALRONO.RALNONO.Framework.Common;


namespace  Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Builds on the text-box grid column, so layout and style handling come from
    /// SageTextBoxGridColumn, and adds the combo-box members of ISageComboBoxEx on top.
    /// </summary>
    public class SageComboBoxExGridColumn: SageTextBoxGridColumn, ISageComboBoxEx
    {
        #region Constructor
        /// <summary>
        /// The public constructor passes a new SageComboBoxExGridCell to the base, so each column
        /// made this way starts with a combo-box cell template.
        /// </summary>
        public SageComboBoxExGridColumn(): base(new SageComboBoxExGridCell())
        {
          
        }
         /// <summary>
        /// Constructor for SageComboBoxExGridColumn with CellObject.
        /// If you do not pass value of CellObject it will take default value as new SageComboBoxExGridCell.
        /// </summary>
        ///<param name = "cellObject">CellObject as new SageComboBoxExGridCell.</param>
        protected SageComboBoxExGridColumn(SageComboBoxExGridCell cellObject)
        : base(cellObject)
        {

        }

        #endregion Constructor
        #region Properties

        /// <summary>
        /// Hidden from designer serialization, so the designer writes the individual properties
        /// below rather than this style object. The getter uses "as", so it returns null whenever
        /// ExtendedStyle holds some other style type.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public SageComboBoxExStyle ExtendedComboBoxExStyle
        {
            get { return ExtendedStyle as SageComboBoxExStyle; }
            set { ExtendedStyle = value; }
        }

        /// <summary>
        /// Every property in this class reads and writes through this accessor. If InternalStyle is
        /// not a SageComboBoxExStyle, the "as" cast yields null and any property get or set then
        /// throws NullReferenceException.
        /// </summary>
        internal SageComboBoxExStyle InternalComboBoxExStyle
        {
            get { return InternalStyle as SageComboBoxExStyle; }
            set { InternalStyle = value; }
        }

        #endregion

        /// <summary>
        /// Relies on base.Clone returning a SageComboBoxExGridColumn; otherwise the "as" cast gives
        /// null and the first assignment throws. The seven settings are then copied through the
        /// public setters, so the clone raises its own change events only where its current value
        /// differs. DataSource is copied as a reference, so both columns share the same list
        /// object. MatchCase, DropShadowEnabled, DisplayMember and Items are not assigned here.
        /// </summary>
        public override object Clone()
        {
            SageComboBoxExGridColumn sageComboBoxExGridColumn = base.Clone() as SageComboBoxExGridColumn;

            sageComboBoxExGridColumn.AutoCompleteMode = this.AutoCompleteMode;
            sageComboBoxExGridColumn.BorderStyle = this.BorderStyle;
            sageComboBoxExGridColumn.DataSource = this.DataSource;
            sageComboBoxExGridColumn.DropDownOnKeyPress = this.DropDownOnKeyPress;
            sageComboBoxExGridColumn.DropDownStyle = this.DropDownStyle;
            sageComboBoxExGridColumn.IntegralHeight = this.IntegralHeight;
            sageComboBoxExGridColumn.MaxDropDownItems = this.MaxDropDownItems;

            return sageComboBoxExGridColumn;
        }

        /// <summary>
        /// Returns the combo-box style type, which the casts in ExtendedComboBoxExStyle and
        /// InternalComboBoxExStyle depend on.
        /// </summary>
        public override SageTextBoxStyle CreateExtendedStyle()
        {
            return new SageComboBoxExStyle();
        }


        #region Properties

        /// <summary>
        /// The setter compares the boxed enum values with Equals and skips both the write and the
        /// event when nothing changes.
        /// </summary>
        [System.ComponentModel.Description("Controls functionality of this control." +
                "\nOnly \"DropDown\" and \"DropDownList\" styles are supported.")]
        [System.ComponentModel.Category("Appearance")]
        [DefaultValue(ComboBoxStyle.DropDown)]
        public ComboBoxStyle DropDownStyle
        {
            get { return InternalComboBoxExStyle.DropDownStyle; }
            set
            {
                // The try covers both the style assignment and the event raise. An
                // InvalidExpressionException from either one is rethrown with a message naming the
                // rejected value and this column's runtime type, and the original exception is
                // kept as the inner exception.
                try
                {
                    if (InternalComboBoxExStyle.DropDownStyle.Equals(value) == false)
                    {
                        InternalComboBoxExStyle.DropDownStyle = value;
                        OnDropDownStyleChanged(new EventArgs());
                    }
                }
                catch (InvalidExpressionException ex)
                {
                    // For example, a rejected value of ComboBoxStyle.Simple yields a message that
                    // begins "\"ComboBoxStyle.Simple\" is not supported for" followed by the type
                    // name.
                    throw new InvalidExpressionException("\"ComboBoxStyle." + value +
                                   "\" is not supported for " + this.GetType() +
                                   ". Only \"ComboBoxStyle.DropDown\" " +
                                   "or \"ComboBoxStyle.DropDownList\" can be used", ex);
                }
            }
        }
        /// <summary>
        /// Follows the same compare-then-raise pattern as DropDownStyle but has no exception
        /// wrapping, so any exception from the style setter reaches the caller unchanged.
        /// </summary>
        [Description("Indicates whether the SageComboBoxEx control should have a border")]
        [Category("Appearance")]
        [DefaultValue(BorderStyle.None)]
        public BorderStyle BorderStyle
        {
            get { return InternalComboBoxExStyle.BorderStyle; }
            set
            {
                if (InternalComboBoxExStyle.BorderStyle.Equals(value) == false)
                {
                    InternalComboBoxExStyle.BorderStyle = value;
                    OnBorderStyleChanged(new EventArgs());
                }
            }
        }
        /// <summary>
        /// The default is given as a type plus a string, so the designer converts "Append" to
        /// AutoCompleteMode.Append when deciding whether the value is still the default.
        /// </summary>
        [Description("Indicates the text completion behavior of this control." +
                "\nOnly \"None\" and \"Append\" modes are supported.")]
        [Category("Misc")]
        [DefaultValue(typeof(AutoCompleteMode), "Append")]
        [Browsable(true)]
        public AutoCompleteMode AutoCompleteMode
        {
            get { return InternalComboBoxExStyle.AutoCompleteMode; }
            set
            {
                // As with DropDownStyle, an InvalidExpressionException from the style write or
                // from an event handler is rewrapped with a message that names the value and the
                // column type.
                try
                {
                    if (InternalComboBoxExStyle.AutoCompleteMode.Equals(value) == false)
                    {
                        InternalComboBoxExStyle.AutoCompleteMode = value;
                        OnAutoCompleteModeChanged(new EventArgs());
                    }
                }
                catch (InvalidExpressionException ex)
                {
                    throw new InvalidExpressionException("\"AutoCompleteMode." + value +
                                               "\" is not supported for " + this.GetType() +
                                               ". Only \"None\" and \"Append\" modes are supported.", ex);
                }
            }
        }
        /// <summary>
        /// The value is stored on the style object, and IntegralHeightChanged fires only when the
        /// stored value flips.
        /// </summary>
        [Description("Indicates whether the combobox should resize to avoid showing partial items.")]
        [Category("Behavior")]
        [DefaultValue(true)]
        [Browsable(true)]
        public bool IntegralHeight
        {
            get { return InternalComboBoxExStyle.IntegralHeight; }
            set
            {
                if (InternalComboBoxExStyle.IntegralHeight.Equals(value) == false)
                {
                    InternalComboBoxExStyle.IntegralHeight = value;
                    OnIntegralHeightChanged(new EventArgs());
                }
            }
        }
        /// <summary>
        /// RefreshProperties.All makes the property grid re-read every property after a change. No
        /// range check happens here, so any int, including zero or a negative one, is handed to the
        /// style object as is.
        /// </summary>
        [Description("Number of items visible in the dropdown portion of the control.")]
        [Category("Behavior")]
        [DefaultValue(7)]
        [Browsable(true)]
        [RefreshProperties(RefreshProperties.All)]
        public int MaxDropDownItems
        {
            get { return InternalComboBoxExStyle.MaxDropDownItems; }
            set
            {
                if (InternalComboBoxExStyle.MaxDropDownItems.Equals(value) == false)
                {
                    InternalComboBoxExStyle.MaxDropDownItems = value;
                    OnMaxDropDownItemsChanged(new EventArgs());
                }
            }
        }
        /// <summary>
        /// Stored on the style object, and DropDownOnKeyPressChanged fires only when the value
        /// actually changes.
        /// </summary>
        [Description("Determines if dropdown is shown when user press " +
                "any key.")]
        [Category("Behavior")]
        [DefaultValue(true)]
        [Browsable(true)]
        public bool DropDownOnKeyPress
        {
            get { return InternalComboBoxExStyle.DropDownOnKeyPress; }
            set
            {
                if (InternalComboBoxExStyle.DropDownOnKeyPress.Equals(value) == false)
                {
                    InternalComboBoxExStyle.DropDownOnKeyPress = value;
                    OnDropDownOnKeyPressChanged(new EventArgs());
                }
            }
        }
        /// <summary>
        /// Stored on the style object, and MatchCaseChanged fires only when the value actually
        /// changes.
        /// </summary>
        [Description("Determines if case sensetive string matching is going" +
                " to be used. This gnored, f Autocomplete is set to None.")]
        [Category("Behavior")]
        [DefaultValue(false)]
        [Browsable(true)]
        public bool MatchCase
        {
            get { return InternalComboBoxExStyle.MatchCase; }
            set
            {
                if (InternalComboBoxExStyle.MatchCase.Equals(value) == false)
                {
                    InternalComboBoxExStyle.MatchCase = value;
                    OnMatchCaseChanged(new EventArgs());
                }
            }
        }
        /// <summary>
        /// Hidden from the property grid. The comparison uses != on object, which is a reference
        /// comparison, so assigning a different but equivalent list still counts as a change and
        /// raises DataSourceChanged.
        /// </summary>
        [Description("Indicates the list that this control will use to get its items.")]
        [Category("Data")]
        [DefaultValue(null)]
        [Browsable(false)]
        public object DataSource
        {
            get { return InternalComboBoxExStyle.DataSource; }
            set
            {
                // Because this is reference equality, assigning the same list instance again is a
                // no-op and raises no event.
                if (InternalComboBoxExStyle.DataSource != value)
                {
                    InternalComboBoxExStyle.DataSource = value;
                    OnDataSourceChanged(new EventArgs());
                }
            }
        }
        /// <summary>
        /// Stored on the style object, and DropShadowEnabledChanged fires only when the value
        /// actually changes.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates if dropdown portion of this control has a shadow.")]
        [Browsable(true)]
        [DefaultValue(true)]
        public bool DropShadowEnabled
        {
            get { return InternalComboBoxExStyle.DropShadowEnabled; }
            set
            {
                if (InternalComboBoxExStyle.DropShadowEnabled.Equals(value) == false)
                {
                    InternalComboBoxExStyle.DropShadowEnabled = value;
                    OnDropShadowEnabledChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// String != compares contents, so assigning equal text raises nothing. Null and "" count
        /// as different, so switching between them raises DisplayMemberChanged.
        /// </summary>
        [Category("Data")]
        [Browsable(true)]
        [DefaultValue("")]
        public string DisplayMember
        {
            get { return InternalComboBoxExStyle.DisplayMember; }
            set
            {
                if (InternalComboBoxExStyle.DisplayMember != value)
                {
                    InternalComboBoxExStyle.DisplayMember = value;
                    OnDisplayMemberChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// The property is read-only and returns the style object's collection itself. Content
        /// serialization makes the designer write the collection's items rather than assign the
        /// property, and the editor attribute opens the standard string-collection editor for those
        /// items.
        /// </summary>
        [Description("Gets an object representing the collection of the items " +
                     "contained in each combobox in the conlumn.")]
        [Category("Data")]
        [Localizable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Editor("System.Windows.Forms.Design.ListControlStringCollectionEditor, "+
        "System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a",
        typeof(System.Drawing.Design.UITypeEditor))]
        public ISageObjectCollection Items
        {
            get
            {
                return InternalComboBoxExStyle.Items;
            }
        }
        /// <summary>
        /// Subscriptions are not stored in a compiler-generated field. Add and remove each pass the
        /// current SafeDelegate and the handler to a SafeDelegate helper and store whatever it
        /// returns.
        /// </summary>
        [Description("Event raised when DropDownStyle changes ")]
        [Category("Behavior")]
        public event EventHandler DropDownStyleChanged
        {
            add
            {
                m_dropDownStyleChanged = SafeDelegate.CombineUnique(m_dropDownStyleChanged, value);
            }
            remove
            {
                m_dropDownStyleChanged = SafeDelegate.Remove(m_dropDownStyleChanged, value);
            }

        }

        // Raise event method 
        protected virtual void OnDropDownStyleChanged(EventArgs args)
        {
            // Copying the field into a local first means the null check and the Invoke use the
            // same instance, even if a handler is removed in between.
            SafeDelegate handler = m_dropDownStyleChanged;
            if (handler != null)
            {
                // SafeDelegate.Invoke takes the arguments as an object array, in the EventHandler
                // order of sender then EventArgs.
                handler.Invoke(new object[] { this, args });
            }
        }
        /// <summary>
        /// Raised from the DataSource setter only when a different reference is assigned.
        /// </summary>
        [Description("Event raised when Data Source changes ")]
        [Category("Property Changed")]
        public event EventHandler DataSourceChanged
        {
            add
            {
                m_dataSourceChanged = SafeDelegate.CombineUnique(m_dataSourceChanged, value);
            }
            remove
            {
                m_dataSourceChanged = SafeDelegate.Remove(m_dataSourceChanged, value);
            }

        }

        // Raise event method 
        protected virtual void OnDataSourceChanged(EventArgs args)
        {
            // The same copy, null check and invoke sequence as OnDropDownStyleChanged.
            SafeDelegate handler = m_dataSourceChanged;
            if (handler != null)
            {
                handler.Invoke(new object[] { this, args });
            }
        }
        /// <summary>
        /// Raised from the AutoCompleteMode setter after a successful change.
        /// </summary>
        [Description("Event raised when AutoCompleteMode changes ")]
        [Category("Property Changed")]
        public event EventHandler AutoCompleteModeChanged
        {
            add
            {
                m_autoCompleteModeChanged = SafeDelegate.CombineUnique(m_autoCompleteModeChanged, value);
            }
            remove
            {
                m_autoCompleteModeChanged = SafeDelegate.Remove(m_autoCompleteModeChanged, value);
            }

        }

        // Raise event method 
        protected virtual void OnAutoCompleteModeChanged(EventArgs args)
        {
            SafeDelegate handler = m_autoCompleteModeChanged;
            if (handler != null)
            {
                handler.Invoke(new object[] { this, args });
            }
        }

        /// <summary>
        /// Raised from the BorderStyle setter after the style value changes.
        /// </summary>
        [Description("Event raised when BorderStyle changes ")]
        [Category("Property Changed")]
        public event EventHandler BorderStyleChanged
        {
            add
            {
                m_borderStyleChanged = SafeDelegate.CombineUnique(m_borderStyleChanged, value);
            }
            remove
            {
                m_borderStyleChanged = SafeDelegate.Remove(m_borderStyleChanged, value);
            }

        }

        // Raise event method 
        protected virtual void OnBorderStyleChanged(EventArgs args)
        {
            SafeDelegate handler = m_borderStyleChanged;
            if (handler != null)
            {
                handler.Invoke(new object[] { this, args });
            }
        }

        /// <summary>
        /// Subscriptions go through the same CombineUnique and Remove helpers as the other events.
        /// </summary>
        [Description("Event raised when SelectedIndex changes ")]
        [Category("Property Changed")]
        public event EventHandler SelectedIndexChanged
        {
            add
            {
                m_selectedIndexChanged = SafeDelegate.CombineUnique(m_selectedIndexChanged, value);
            }
            remove
            {
                m_selectedIndexChanged = SafeDelegate.Remove(m_selectedIndexChanged, value);
            }

        }

        // Raise event method 
        protected virtual void OnSelectedIndexChanged(EventArgs args)
        {
            SafeDelegate handler = m_selectedIndexChanged;
            if (handler != null)
            {
                handler.Invoke(new object[] { this, args });
            }
        }

        /// <summary>
        /// Raised from the IntegralHeight setter when the value flips.
        /// </summary>
        [Description("Event raised when IntegralHeight changes ")]
        [Category("Property Changed")]
        public event EventHandler IntegralHeightChanged
        {
            add
            {
                m_integralHeightChanged = SafeDelegate.CombineUnique(m_integralHeightChanged, value);
            }
            remove
            {
                m_integralHeightChanged = SafeDelegate.Remove(m_integralHeightChanged, value);
            }

        }

        // Raise event method 
        protected virtual void OnIntegralHeightChanged(EventArgs args)
        {
            SafeDelegate handler = m_integralHeightChanged;
            if (handler != null)
            {
                handler.Invoke(new object[] { this, args });
            }
        }
        /// <summary>
        /// Raised from the MaxDropDownItems setter when the count changes.
        /// </summary>
        [Description("Event raised when MaxDropDownItems changes ")]
        [Category("Property Changed")]
        public event EventHandler MaxDropDownItemsChanged
        {
            add
            {
                m_maxDropDownItemsChanged = SafeDelegate.CombineUnique(m_maxDropDownItemsChanged, value);
            }
            remove
            {
                m_maxDropDownItemsChanged = SafeDelegate.Remove(m_maxDropDownItemsChanged, value);
            }

        }

        // Raise event method 
        protected virtual void OnMaxDropDownItemsChanged(EventArgs args)
        {
            SafeDelegate handler = m_maxDropDownItemsChanged;
            if (handler != null)
            {
                handler.Invoke(new object[] { this, args });
            }
        }

        /// <summary>
        /// Subscriptions are stored in m_dropDownHeightChanged and raised through
        /// OnDropDownHeightChanged.
        /// </summary>
        [Description("Event raised when DropDownHeight changes ")]
        [Category("Property Changed")]
        public event EventHandler DropDownHeightChanged
        {
            add
            {
                m_dropDownHeightChanged = SafeDelegate.CombineUnique(m_dropDownHeightChanged, value);
            }
            remove
            {
                m_dropDownHeightChanged = SafeDelegate.Remove(m_dropDownHeightChanged, value);
            }

        }

        // Raise event method 
        protected virtual void OnDropDownHeightChanged(EventArgs args)
        {
            SafeDelegate handler = m_dropDownHeightChanged;
            if (handler != null)
            {
                handler.Invoke(new object[] { this, args });
            }
        }

        /// <summary>
        /// Raised from the DropDownOnKeyPress setter when the value flips.
        /// </summary>
        [Description("Event raised when DropDownOnKeyPress changes ")]
        [Category("Property Changed")]
        public event EventHandler DropDownOnKeyPressChanged
        {
            add
            {
                m_dropDownOnKeyPressChanged = SafeDelegate.CombineUnique(m_dropDownOnKeyPressChanged, value);
            }
            remove
            {
                m_dropDownOnKeyPressChanged = SafeDelegate.Remove(m_dropDownOnKeyPressChanged, value);
            }

        }

        // Raise event method 
        protected virtual void OnDropDownOnKeyPressChanged(EventArgs args)
        {
            SafeDelegate handler = m_dropDownOnKeyPressChanged;
            if (handler != null)
            {
                handler.Invoke(new object[] { this, args });
            }
        }
        /// <summary>
        /// Raised from the MatchCase setter when the value flips.
        /// </summary>
        [Description("Event raised when MatchCase changes ")]
        [Category("Property Changed")]
        public event EventHandler MatchCaseChanged
        {
            add
            {
                m_matchCaseChanged = SafeDelegate.CombineUnique(m_matchCaseChanged, value);
            }
            remove
            {
                m_matchCaseChanged = SafeDelegate.Remove(m_matchCaseChanged, value);
            }

        }

        // Raise event method 
        protected virtual void OnMatchCaseChanged(EventArgs args)
        {
            SafeDelegate handler = m_matchCaseChanged;
            if (handler != null)
            {
                handler.Invoke(new object[] { this, args });
            }
        }

        /// <summary>
        /// Raised from the DropShadowEnabled setter when the value flips.
        /// </summary>
        [Description("Event raised when the DropShadowEnabled property changes")]
        [Category("Property Changed")]
        public event EventHandler DropShadowEnabledChanged
        {
            add
            {
                m_DropShadowEnabledChanged = SafeDelegate.CombineUnique(m_DropShadowEnabledChanged, value);
            }
            remove
            {
                m_DropShadowEnabledChanged = SafeDelegate.Remove(m_DropShadowEnabledChanged, value);
            }

        }



       // Raise event method 
        protected virtual void OnDropShadowEnabledChanged(EventArgs args)
        {
            SafeDelegate handler = m_DropShadowEnabledChanged;
            if (handler != null)
            {
                handler.Invoke(new object[] { this, args });
            }
        }

        /// <summary>
        /// Raised from the DisplayMember setter when the text differs, including a change between
        /// null and "".
        /// </summary>
        [Description("Event raised when DisplayMember changes ")]
        [Category("Property Changed")]
        public event EventHandler DisplayMemberChanged
        {
            add
            {
                m_displayMemberChanged = SafeDelegate.CombineUnique(m_displayMemberChanged, value);
            }
            remove
            {
                m_displayMemberChanged = SafeDelegate.Remove(m_displayMemberChanged, value);
            }

        }

        // Raise event method 
        protected virtual void OnDisplayMemberChanged(EventArgs args)
        {
            SafeDelegate handler = m_displayMemberChanged;
            if (handler != null)
            {
                handler.Invoke(new object[] { this, args });
            }
        }
        #endregion
        #region Variables

        /// <summary>
        /// Each field holds the subscribers for one event. It is null until the first add, and the
        /// matching OnXxxChanged method skips the invoke while it stays null.
        /// </summary>
        private SafeDelegate m_dropDownStyleChanged;
        private SafeDelegate m_dataSourceChanged;
        private SafeDelegate m_autoCompleteModeChanged;
        private SafeDelegate m_borderStyleChanged;
        private SafeDelegate m_selectedIndexChanged;
        private SafeDelegate m_integralHeightChanged;
        private SafeDelegate m_maxDropDownItemsChanged;
        private SafeDelegate m_dropDownHeightChanged;
        private SafeDelegate m_dropDownOnKeyPressChanged;
        private SafeDelegate m_matchCaseChanged;
        private SafeDelegate m_DropShadowEnabledChanged;
        private SafeDelegate m_displayMemberChanged;
        #endregion
    }
}
