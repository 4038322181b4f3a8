/*
 * Implements a combo box built from a borderless SageTextBox for editing and a private SageListBox
 * shown as the drop-down list. The drop-down is hosted by the base SageTextBasedDropDownControl.
 * Keystrokes flow from the text box handlers (KeyDown, KeyPress, TextChanged, KeyUp) into
 * SelectMatchingString and SelectNextListItem. Those methods move the list selection and then
 * write the chosen item's text back into the text box. The shared flag m_bPerformAutoComplete is
 * cleared around most programmatic text writes, so TextChanged does not treat them as typing.
 * DataSourceRequesting is raised lazily before searches, and ReCreateListBox swaps in a fresh list
 * box whenever DataSource is assigned; while the list is open in DropDown style, a timer draws and
 * erases a caret line by hand.
 */
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using System;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.UI.Binding;


namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    #region Bindable SageComboBoxEx

    /// <summary>
    /// SageComboBoxEx component. Unlike its WinForms couterpart is implemented 100% using .NET.
    /// ComboBoxEx can behave like a regular combo box (DropDownStyle = DropDownList) or a combo box with a dynamic drop-down list (AutoCompleteMode = Append, DropDownStyle = DropDown).
    /// </summary>
    /// <remarks>
    /// Bindable version.
    /// </remarks>
    [ToolboxItem(true)]
    [Description("Sage ComboBoxEx Control"),
    DefaultBindingProperty("Text"),
    DefaultEvent("SelectedIndexChanged")]
    [System.Runtime.InteropServices.ComVisible(true)]   //    must have it!

    public class SageComboBoxEx : SageTextBasedDropDownControl, ISageComboBoxEx, ISageTextBox, ISageBindableComboBoxEx
    {
        #region Default monitor parameters
        /// <summary>
        /// Fallback row count for MaxDropDownItems and, through GetDropDownHeightBasedOnMaxItems,
        /// for the derived drop-down height when no explicit DropDownHeight is stored.
        /// </summary>
        public const int DefaultMaxDropDownItems = 7;       // default number of items for our combo boxes
        #endregion

        #region Event delegates
        /// <summary>
        /// Handler storage for this control's events. Each event's add and remove accessors go
        /// through SafeDelegate.CombineUnique and SafeDelegate.Remove, and the matching On...
        /// method fires it with Invoke and an argument array of this control and the event args.
        /// </summary>
        SafeDelegate m_dropDownStyleChanged;
        SafeDelegate m_dataSourceChanged;
        SafeDelegate m_autoCompleteModeChanged;
        SafeDelegate m_selectedIndexChanged;
        SafeDelegate m_integralHeightChanged;
        SafeDelegate m_maxDropDownItemsChanged;
        SafeDelegate m_dropDownOnKeyPressChanged;
        SafeDelegate m_matchCaseChanged;
        SafeDelegate m_dropDownClosed;
        SafeDelegate m_textUpdate;
        SafeDelegate m_format;
        SafeDelegate m_dataSourceRequesting;
        #endregion

        #region Variables and fields
        /// <summary>
        /// Editing surface for the control; the Text getter reads from it and the matching and
        /// completion logic writes item text into it.
        /// </summary>
        SageTextBox m_textBox;
        /// <summary>
        /// Current drop-down list, whose selection is the combo's SelectedIndex. ReCreateListBox
        /// replaces it, so references to it must not be kept across a DataSource assignment.
        /// </summary>
        SageListBox m_listBox;
        /// <summary>
        /// Wrapper returned by Items; it is rebuilt together with m_listBox so it always forwards
        /// to the live list box.
        /// </summary>
        ObjectCollection m_Items;
        /// <summary>
        /// Set after the first OnDataSourceRequesting call so the event fires only once; OnEnter
        /// and OnLeave clear it again so the next focus visit asks anew.
        /// </summary>
        bool m_dataSourceHasBeenRequested;
        /// <summary>
        /// One-shot timer that selects all text shortly after entering the control, or after
        /// clicking the text box while the list is open; it stops itself on its first tick.
        /// </summary>
        Timer m_tmrHighlightTextDelayTimer;
        bool m_bMatchCase;
        /// <summary>
        /// Last text accepted by the Text setter; in DropDownList style, typed text that matches no
        /// item exactly is reverted to this value.
        /// </summary>
        string m_lastValidTextValue = "";
        bool m_bDropDownOnKeyPress = true;
        /// <summary>
        /// Cleared around programmatic text changes so m_textBox_TextChanged skips matching and
        /// completion. KeyDown also clears it for Back and Delete in DropDown style, so deleting
        /// characters does not immediately re-append a completion.
        /// </summary>
        bool m_bPerformAutoComplete = true;
        AutoCompleteMode m_eAutoCompleteMode = AutoCompleteMode.Append;
        ComboBoxStyle m_eDropDownStyle = ComboBoxStyle.DropDown;

        /// <summary>
        /// Only positive values are ever stored here; the MaxDropDownItems setter rejects zero and
        /// negatives.
        /// </summary>
        int m_iMaxDropDownItems = DefaultMaxDropDownItems;

        /// <summary>
        /// Container that owns both timers, so Dispose releases them together.
        /// </summary>
        private System.ComponentModel.IContainer components;

        #region Variables and fields used for caret drawing
        /// <summary>
        /// Which end of the text selection the emulated caret is drawn at; StartCaretFlashing and
        /// DrawCaretSymbol update it.
        /// </summary>
        internal bool m_caretAtRightSide = true;

        /// <summary>
        /// Selection seen at the previous caret draw, with X holding SelectionStart and Y holding
        /// SelectionLength; comparing it with the current selection tells DrawCaretSymbol which end
        /// moved.
        /// </summary>
        private System.Drawing.Point m_textSelectionSaved = new System.Drawing.Point(0, 0);

        /// <summary>
        /// Blink driver for the emulated caret; its interval is the system caret blink time, and
        /// m_CaretTimer_Tick restarts it only while the drop-down is open in DropDown style.
        /// </summary>
        private System.Windows.Forms.Timer m_caretTimer;
        /// <summary>
        /// True while the caret line is drawn, so the next DrawCaret erases it by repainting the
        /// text box instead of drawing again.
        /// </summary>
        private bool m_caretErise;

        #endregion
        #endregion
        #region Constructors
        /// <summary>
        /// Default constructor; passes null so a new SageTextBox is created.
        /// </summary>
        public SageComboBoxEx()
            : this(null)
        { }
        /// <summary>
        /// Builds the control around an optional caller-supplied text box, and the order matters.
        /// m_textBox must exist before InitializeComponent configures and wires it. The list box is
        /// created after that because SageListBox takes the text box as owner and copies its height
        /// as item height. DropdownControl is assigned before InitializeComponentEx, and the caret
        /// timer is created last.
        /// </summary>
        protected SageComboBoxEx(SageTextBox textBox)
        {
            components = new System.ComponentModel.Container();

            // Intentionally overriding value of protected variable "m_InputKeysWanted"
            m_InputKeysWanted = new Keys[] { Keys.Enter, Keys.Cancel, Keys.Down, Keys.Up, Keys.PageUp, Keys.PageDown, Keys.End, Keys.Home, Keys.Back, Keys.Delete };
            // Subclasses may pass their own SageTextBox; null yields a plain one.
            m_textBox = textBox == null ? new SageTextBox() : textBox;
            components = new System.ComponentModel.Container();
            m_tmrHighlightTextDelayTimer = new Timer(components);
            // A 10 ms delay, so the select-all happens on a later timer tick rather than inside
            // the focus or click handling that started it.
            m_tmrHighlightTextDelayTimer.Interval = 10;
            m_tmrHighlightTextDelayTimer.Tick += new EventHandler(m_tmrHighlightTextDelayTimer_Tick);

            InitializeComponent();


            // Creates the initial hidden list box; assigning DataSource later replaces it.
            ReCreateListBox();
            DropdownControl = m_listBox;
            InitializeComponentEx(m_textBox);


            // ModifiedChanged keeps a hosting DataGridView's dirty state in step with the text
            // box; KeyUp opens the drop-down on typing.
            m_textBox.ModifiedChanged += new EventHandler(m_textBox_ModifiedChanged);
            m_textBox.KeyUp += new KeyEventHandler(m_textBox_KeyUp);

            m_caretTimer = new System.Windows.Forms.Timer(components);
            m_caretTimer.Interval = Win32.GetCaretBlinkTime();
            m_caretTimer.Tick += new EventHandler(m_CaretTimer_Tick);

        }
        #endregion



        //****************** Found in documentation ******************
        #region ComboBox Equivalent Public Exposed Properties
        #region Data

        #region FormattingEnabled
        [Description("Gets or sets a value indicating whether formatting is applied to the DisplayMember property of this Control"),
        DefaultValue(false)]
        public bool FormattingEnabled
        {
            // Forwarded to the list box, which applies formatting when converting items to their
            // display text.
            get { return m_listBox.FormattingEnabled; }
            set { m_listBox.FormattingEnabled = value; }
        }
        #endregion
        #region DisplayMember
        [DefaultValue(""),
        TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"),
        Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", typeof(System.Drawing.Design.UITypeEditor)),
        Category("Data")
        ]
        public string DisplayMember
        {
            get
            {
                return m_listBox.DisplayMember;
            }
            set
            {
                m_listBox.DisplayMember = value;
                // An empty ValueMember follows DisplayMember. For example, setting DisplayMember
                // to "Name" with no ValueMember also makes ValueMember "Name"; a ValueMember
                // already set is kept.
                if (ValueMember.Length == 0)
                {
                    ValueMember = value;
                }
            }
        }
        #endregion
        #region ValueMember
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Category("Data")]
        public string ValueMember
        {
            get
            {
                return m_listBox.ValueMember;
            }
            set
            {
                m_listBox.ValueMember = value;
            }
        }
        #endregion

        #region Items
        [Category("Data"),
        Localizable(true),
        Editor("System.Windows.Forms.Design.ListControlStringCollectionEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", typeof(System.Drawing.Design.UITypeEditor)),
        Description("Gets an object representing the collection of the items contained in this control."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
        ]
        public ISageObjectCollection Items
        {
            // Returns the wrapper around the current list box's items. The wrapper object changes
            // whenever ReCreateListBox runs, so callers should not hold it across a DataSource
            // assignment.
            get { return m_Items; }
        }
        #endregion
        #region Sorted
        [Description("Gets or sets a value indicating whether the items in the list portion of this control are sorted."),
        Category("Behavior"),
        DefaultValue(false)
        ]
        public bool Sorted
        {
            get
            {
                return m_listBox.Sorted;
            }
            set
            {
                if (Sorted != value)
                {
                    m_listBox.Sorted = value;
                }
            }
        }
        #endregion
        #endregion
        #region Appearance

        #region Text
        [Category("Appearance"),
        Browsable(true),
        Localizable(true),
        Description("The text associated with the control."), ]
        public override string Text
        {
            get
            {
                // Before the text box exists the control reports an empty string instead of
                // failing.
                if (m_textBox == null)
                {
                    return "";
                }
                else
                {
                    return m_textBox.Text;
                }
            }
            set
            {
                // Clears the completion flag so TextChanged raised while this value is written is
                // not treated as typing. It is set back to true at the end of the setter, even for
                // callers that had already cleared it.
                m_bPerformAutoComplete = false;
                if (DropDownStyle == ComboBoxStyle.DropDownList)
                {
                    // In DropDownList style, DataSourceRequesting first gets a chance to fill the
                    // list, and only a value exactly matching an item is accepted. The stored text
                    // is the item's own, so with an item "Red", setting "red" shows "Red" because
                    // FindStringExact ignores case. A value matching nothing is ignored and the
                    // text stays as it was.
                    OnDataSourceRequesting(new EventArgs());
                    int ndx = m_listBox.FindStringExact(value);
                    if (ndx >= 0)
                    {
                        base.Text = m_listBox.Items[ndx].ToString();
                        m_lastValidTextValue = m_listBox.Items[ndx].ToString();
                    }
                }
                else
                {
                    // In DropDown style any text is accepted and becomes the new revert target.
                    base.Text = value;
                    m_lastValidTextValue = value;
                }
                m_bPerformAutoComplete = true;
            }
        }
        #endregion
        #endregion
        #region Behavior

        #region IntegralHeight
        [Category("Behavior")]
        [Browsable(true)]
        [Description("Indicates whether the combobox should resize to avoid showing partial items.")]
        [DefaultValue(true)]
        public bool IntegralHeight
        {
            get
            {
                return m_listBox.IntegralHeight;
            }
            set
            {
                // IntegralHeightChanged fires only on an actual change.
                if (m_listBox.IntegralHeight != value)
                {
                    m_listBox.IntegralHeight = value;
                    OnIntegralHeightChanged(new EventArgs());
                }
            }
        }
        #endregion
        #region MaxDropDownItems
        [Browsable(true)]
        [Category("Behavior")]
        [Description("Number of items visible in the dropdown portion of the control.")]
        [RefreshProperties(RefreshProperties.All)]
        [DefaultValue(DefaultMaxDropDownItems)]
        public int MaxDropDownItems
        {
            get
            {
                return m_iMaxDropDownItems;
            }
            set
            {
                // Zero or negative counts throw InvalidExpressionException and raise no event; an
                // equal value is a no-op.
                if (value > 0)
                {
                    if (m_iMaxDropDownItems != value)
                    {
                        m_iMaxDropDownItems = value;
                        OnMaxDropDownItemsChanged(new EventArgs());
                    }
                }
                else
                {
                    throw new System.Data.InvalidExpressionException("MaxDropDownItems value must be greater than zero.");
                }
            }
        }
        #endregion
        #region DropDownHeight
        [Browsable(false)]
        [Description("Height of the dropdown portion of the control. If set explicitly then MaxDropDownItems property will be ignored.")]
        public override int DropDownHeight
        {
            get
            {
                // Hmm... not quite like it's in the WinForms version
                int nResult = base.m_iDropDownHeight;
                // A negative stored height means none was set, so the height is derived from
                // MaxDropDownItems and the current item count.
                if (base.m_iDropDownHeight < 0)
                {
                    nResult = GetDropDownHeightBasedOnMaxItems();
                }
                return nResult;
            }
            set
            {
                // Compares against the getter, so while no height is stored, assigning the
                // currently derived value changes nothing and the height keeps tracking the items.
                if (DropDownHeight != value)
                {
                    base.m_iDropDownHeight = value;
                }
            }
        }

        protected override Boolean ShouldSerializeDropDownHeight()
        {
            // Serialized only when it differs from the derived height, so a derived value is not
            // written into designer code.
            return (DropDownHeight != GetDropDownHeightBasedOnMaxItems());
        }

        /// <summary>
        /// Computes the height for the smaller of MaxDropDownItems and a non-zero item count,
        /// converted from client to outer size so the list box border is included. With a maximum
        /// of 7, three items of height 13 give a 39-pixel client height before the border is added.
        /// With no items the full 7 rows, 91 pixels, are used.
        /// </summary>
        int GetDropDownHeightBasedOnMaxItems()
        {
            int nMaxDropDownItems = MaxDropDownItems;
            if (Items != null && Items.Count > 0 && Items.Count < MaxDropDownItems)
            {
                nMaxDropDownItems = Items.Count;
            }
            int nItemsHeight = m_listBox.ItemHeight * nMaxDropDownItems;
            Size sz = m_listBox.GetSizeFromClientSize(new Size(m_listBox.ClientRectangle.Width, nItemsHeight));
            return sz.Height;
        }
        #endregion
        #region DropDownOnKeyPress
        [DefaultValue(true)]
        [Browsable(true)]
        [Category("Behavior")]
        [Description("Determines if dropdown is shown when user press any key.")]
        public bool DropDownOnKeyPress
        {
            get { return m_bDropDownOnKeyPress; }
            set
            {
                if (m_bDropDownOnKeyPress != value)
                {
                    m_bDropDownOnKeyPress = value;
                    OnDropDownOnKeyPressChanged(new EventArgs());
                }
            }
        }
        #endregion
        #region ItemHeight
        [DefaultValue(13),
        Localizable(true),
        Category("Behavior"),
        Description("Gets or sets the height of an item in the ListBox.")
        ]
        public int ItemHeight
        {
            get
            {
                return m_listBox.ItemHeight;
            }
            set
            {
                // Forwarded to the list box; it also drives the paging step in SelectNextListItem
                // and the row estimate in IsItemVisible.
                m_listBox.ItemHeight = value;
            }
        }
        #endregion
        #region MatchCase
        [Category("Behavior")]
        [Description("Determines if case sensetive string matching is going to be used. This gnored, f Autocomplete is set to None.")]
        [Browsable(true)]
        [DefaultValue(false)]
        public bool MatchCase
        {
            get { return m_bMatchCase; }
            set
            {
                if (m_bMatchCase != value)
                {
                    m_bMatchCase = value;
                    OnMatchCaseChanged(new EventArgs());
                }
            }
        }
        #endregion
        #endregion
        #region Appearance
        #region DropDownStyle
        [DefaultValue(ComboBoxStyle.DropDown),
        Browsable(true),
        Category("Appearance"),
        Description("Controls functionality of this control.\nOnly \"DropDown\" and \"DropDownList\" styles are supported.")
        ]
        public ComboBoxStyle DropDownStyle
        {
            get
            {
                return m_eDropDownStyle;
            }
            set
            {
                if (m_eDropDownStyle != value)
                {
                    // Only DropDown and DropDownList are accepted; any other style throws before
                    // the change event, leaving the style unchanged.
                    switch (value)
                    {
                        case ComboBoxStyle.DropDownList:
                            m_eDropDownStyle = value;
                            m_textBox.Cursor = Cursors.Arrow;

                            // Switching to DropDownList empties text that is not exactly an item,
                            // keeping that style's rule that the text is an item or empty;
                            // matching text is kept.
                            int nFoundNdx = m_listBox.FindStringExact(Text);
                            if (nFoundNdx < 0)
                            {
                                m_textBox.Text = "";
                            }
                            break;
                        case ComboBoxStyle.DropDown:
                            m_eDropDownStyle = value;
                            // An I-beam cursor signals that DropDown style allows free typing;
                            // DropDownList uses the arrow.
                            m_textBox.Cursor = Cursors.IBeam;
                            break;
                        default:
                            throw new System.Data.InvalidExpressionException("\"ComboBoxStyle." + value.ToString() + "\" is not supported for " + GetType().ToString() + ".");
                    }
                    OnDropDownStyleChanged(new EventArgs());
                }
            }
        }
        #endregion
        #endregion
        #region Misc
        #region AutoCompleteMode
        [Category("Misc"),
        Browsable(true),
        DefaultValue(AutoCompleteMode.Append),
        Description("Indicates the text completion behavior of this control.\nOnly \"None\" and \"Append\" modes are supported.")
        ]
        public AutoCompleteMode AutoCompleteMode
        {
            get
            {
                return m_eAutoCompleteMode;
            }
            set
            {
                if (m_eAutoCompleteMode != value)
                {
                    // Only None and Append are accepted; Suggest and SuggestAppend throw, and the
                    // change event is then not raised.
                    if (value == AutoCompleteMode.None || value == AutoCompleteMode.Append)
                    {
                        m_eAutoCompleteMode = value;
                    }
                    else
                    {
                        throw new System.Data.InvalidExpressionException("\"AutoCompleteMode." + value.ToString() + "\" is not supported for " + GetType().ToString() + ".");
                    }
                    OnAutoCompleteModeChanged(new EventArgs());
                }
            }
        }
        #endregion
        #region DataSource
        [DefaultValue(null), Browsable(false)]

        [Localizable(true), AttributeProvider(typeof(IListSource)), Category("Data"), Description("Indicates the list that this control will use to get its items.")]
        public object DataSource
        {
            get
            {
                return m_listBox.DataSource;
            }
            set
            {
                // *** the reason for this annomaly is to null-out the selected index when the DataSource is set.  For
                // *** some reason that I don't know, the DataSet sets the selected index to 0 when it is set, so I must
                // *** null it out in order to get it to stop doing that.

                ReCreateListBox();
                m_listBox.DataSource = value;
                // DropdownControl is reassigned because ReCreateListBox replaced the control it
                // referred to; the base would otherwise keep hosting the old list box.
                DropdownControl = m_listBox;
                OnDataSourceChanged(new EventArgs());
            }
        }

        #endregion
        #region SelectedIndex
        [Browsable(false),
        DefaultValue(-1)]
        public int SelectedIndex
        {
            get
            {
                if (m_listBox == null)
                {
                    return -1;
                }
                else
                {
                    return m_listBox.SelectedIndex;
                }
            }
            set
            {
                // Nothing happens when the index is unchanged. Otherwise the list moves, the text
                // takes the item's text with completion off, and SelectedIndexChanged fires only
                // after the text is in place.
                if (m_listBox != null && m_listBox.SelectedIndex != value)
                {
                    m_listBox.SelectedIndex = value;
                    m_bPerformAutoComplete = false;

                    // *** AND!!! It has to do with the code in the ftnColumnounEx in the ListProperty's get method.  For some
                    // *** reason there, it null's the selectedindex when the data source is being set.  Unfortunately, the
                    // *** DataSource binding sets the SelectedIndex to 0, causing an onSelectedIndexChanged event, causing
                    // *** the underlying data source's position to change, causing some bad news down the road.  So I set
                    // *** the m_bPerformAutoComplete flag to false in this function prior to setting the text, and set it
                    // *** back to true when done with the text setting.
                    Text = m_listBox.Text;
                    m_bPerformAutoComplete = true;
                    OnSelectedIndexChanged(new EventArgs());
                }
            }
        }
        #endregion
        #region SelectedItem
        [DefaultValue(null), Browsable(false)]
        public object SelectedItem
        {

            get
            {
                if (m_listBox == null)
                {
                    return null;
                }
                else
                {
                    return m_listBox.SelectedItem;
                }
            }
            set
            {
                if (m_listBox != null)
                {
                    // SelectedIndexChanged is raised here only for a non-null item that actually
                    // moved the selection.
                    int nOldNdx = m_listBox.SelectedIndex;
                    m_listBox.SelectedItem = value;
                    if (value != null && m_listBox.SelectedIndex != nOldNdx)
                    {
                        m_bPerformAutoComplete = false;
                        Text = m_listBox.Text;
                        m_bPerformAutoComplete = true;
                        OnSelectedIndexChanged(new EventArgs());
                    }
                }
                // A null item clears the text and raises no SelectedIndexChanged from this setter.
                if (value == null)
                {
                    Text = "";
                }
            }
        }
        #endregion
        #endregion
        #endregion
        #region ComboBox Equivalent Methods

        #region ComboBox Equivalent Events
        #region Format
        // *** THIS HAS NO INTRINSIC BEHAVIOR INDUCED BY THIS LIBRARY
        public event ListControlConvertEventHandler Format
        {
            add { m_format = SafeDelegate.CombineUnique(m_format, value); }
            remove { m_format = SafeDelegate.Remove(m_format, value); }
        }

        /// <summary>
        /// Raised from lb_Format whenever the list box formats an item, passing the same args so a
        /// handler can change the displayed value.
        /// </summary>
        protected virtual void OnFormat(ListControlConvertEventArgs e)
        {
            if (m_format != null)
            {
                m_format.Invoke(new object[] { this, e });
            }
        }
        #endregion
        #region DropDownClosed
        [
       Description("Indicates that drop-down portion of this control is closed."),
       Category("Behavior"),
       Browsable(true)
       ]
        public event EventHandler DropDownClosed
        {
            add { m_dropDownClosed = SafeDelegate.CombineUnique(m_dropDownClosed, value); }
            remove { m_dropDownClosed = SafeDelegate.Remove(m_dropDownClosed, value); }
        }

        /// <summary>
        /// Raised from OnClosed after the drop-down has closed.
        /// </summary>
        protected virtual void OnDropDownClosed(EventArgs e)
        {
            if (m_dropDownClosed != null)
            {
                m_dropDownClosed.Invoke(new object[] { this, e });
            }
        }
        #endregion
        #region DropDownStyleChanged
        [
        Description("Event raised when DropDownStyle changes "),
        Category("Property Changed")
        ]
        public event System.EventHandler DropDownStyleChanged
        {
            add { m_dropDownStyleChanged = SafeDelegate.CombineUnique(m_dropDownStyleChanged, value); }
            remove { m_dropDownStyleChanged = SafeDelegate.Remove(m_dropDownStyleChanged, value); }
        }

        protected virtual void OnDropDownStyleChanged(EventArgs args)
        {
            if (m_dropDownStyleChanged != null)
            {
                m_dropDownStyleChanged.Invoke(new object[] { this, args });
            }
        }
        #endregion
        #region DataSourceChanged
        [
        Category("Property Changed"),
        Description("Event raised when Data Source changes ")
        ]
        public event System.EventHandler DataSourceChanged
        {
            add { m_dataSourceChanged = SafeDelegate.CombineUnique(m_dataSourceChanged, value); }
            remove { m_dataSourceChanged = SafeDelegate.Remove(m_dataSourceChanged, value); }
        }

        protected virtual void OnDataSourceChanged(EventArgs args)
        {
            if (m_dataSourceChanged != null)
            {
                m_dataSourceChanged.Invoke(new object[] { this, args });
            }
        }
        #endregion
        #region AutoCompleteModeChanged
        [
        Description("Event raised when AutoCompleteMode changes "),
        Category("Property Changed")
        ]
        public event System.EventHandler AutoCompleteModeChanged
        {
            add { m_autoCompleteModeChanged = SafeDelegate.CombineUnique(m_autoCompleteModeChanged, value); }
            remove { m_autoCompleteModeChanged = SafeDelegate.Remove(m_autoCompleteModeChanged, value); }
        }

        protected virtual void OnAutoCompleteModeChanged(EventArgs args)
        {
            if (m_autoCompleteModeChanged != null)
            {
                m_autoCompleteModeChanged.Invoke(new object[] { this, args });
            }
        }
        #endregion
        #region SelectedIndexChanged
        [
        Category("Behavior"),
        Description("Event raised when SelectedIndex changes ")
        ]
        public event System.EventHandler SelectedIndexChanged
        {
            add { m_selectedIndexChanged = SafeDelegate.CombineUnique(m_selectedIndexChanged, value); }
            remove { m_selectedIndexChanged = SafeDelegate.Remove(m_selectedIndexChanged, value); }
        }

        protected virtual void OnSelectedIndexChanged(EventArgs args)
        {
            if (m_selectedIndexChanged != null)
            {
                m_selectedIndexChanged.Invoke(new object[] { this, args });
            }
        }
        #endregion
        #region IntegralHeightChanged
        [
        Category("Property Changed"),
        Description("Event raised when IntegralHeight changes ")
        ]
        public event System.EventHandler IntegralHeightChanged
        {
            add { m_integralHeightChanged = SafeDelegate.CombineUnique(m_integralHeightChanged, value); }
            remove { m_integralHeightChanged = SafeDelegate.Remove(m_integralHeightChanged, value); }
        }

        protected virtual void OnIntegralHeightChanged(EventArgs args)
        {
            if (m_integralHeightChanged != null)
            {
                m_integralHeightChanged.Invoke(new object[] { this, args });
            }
        }
        #endregion
        #region MaxDropDownItemsChanged
        [
        Category("Property Changed"),
        Description("Event raised when MaxDropDownItems changes ")
        ]
        public event System.EventHandler MaxDropDownItemsChanged
        {
            add { m_maxDropDownItemsChanged = SafeDelegate.CombineUnique(m_maxDropDownItemsChanged, value); }
            remove { m_maxDropDownItemsChanged = SafeDelegate.Remove(m_maxDropDownItemsChanged, value); }
        }

        protected virtual void OnMaxDropDownItemsChanged(EventArgs args)
        {
            if (m_maxDropDownItemsChanged != null)
            {
                m_maxDropDownItemsChanged.Invoke(new object[] { this, args });
            }
        }
        #endregion
        #region DropDownOnKeyPressChanged
        [
        Category("Property Changed"),
        Description("Event raised when DropDownOnKeyPress changes ")
        ]
        public event System.EventHandler DropDownOnKeyPressChanged
        {
            add { m_dropDownOnKeyPressChanged = SafeDelegate.CombineUnique(m_dropDownOnKeyPressChanged, value); }
            remove { m_dropDownOnKeyPressChanged = SafeDelegate.Remove(m_dropDownOnKeyPressChanged, value); }
        }

        protected virtual void OnDropDownOnKeyPressChanged(EventArgs args)
        {
            if (m_dropDownOnKeyPressChanged != null)
            {
                m_dropDownOnKeyPressChanged.Invoke(new object[] { this, args });
            }
        }
        #endregion
        #region MatchCaseChanged
        [
        Category("Property Changed"),
        Description("Event raised when MatchCase changes ")
        ]
        public event System.EventHandler MatchCaseChanged
        {
            add { m_matchCaseChanged = SafeDelegate.CombineUnique(m_matchCaseChanged, value); }
            remove { m_matchCaseChanged = SafeDelegate.Remove(m_matchCaseChanged, value); }
        }

        protected virtual void OnMatchCaseChanged(EventArgs args)
        {
            if (m_matchCaseChanged != null)
            {
                m_matchCaseChanged.Invoke(new object[] { this, args });
            }
        }
        #endregion
        #region TextUpdate
        // *** THIS HAS NO INTRINSIC BEHAVIOR INDUCED BY THIS LIBRARY
        [
        Category("Behavior"),
        Description("Occurs when the text in the control has changed.")
        ]
        public event System.EventHandler TextUpdate
        {
            add { m_textUpdate = SafeDelegate.CombineUnique(m_textUpdate, value); }
            remove { m_textUpdate = SafeDelegate.Remove(m_textUpdate, value); }
        }

        /// <summary>
        /// When this control is the DataGridView's active editing control, the cell is marked dirty
        /// on each text update so the grid treats the edit as pending. Subscribers are invoked
        /// afterwards.
        /// </summary>
        protected virtual void OnTextUpdate(EventArgs args)
        {
            if (EditingControlDataGridView != null && EditingControlDataGridView.EditingControl == this)
            {
                // Notify the DataGridView that the contents of the cell have changed.
                EditingControlDataGridView.NotifyCurrentCellDirty(true);
            }
            if (m_textUpdate != null)
            {
                m_textUpdate.Invoke(new object[] { this, args });
            }
        }
        #endregion
        #region DataSourceRequesting
        [
        Category("Behavior"),
        Description("Occurs when DataSource or Items is needed for the first time after entering the control.")
        ]
        public event System.EventHandler DataSourceRequesting
        {
            add { m_dataSourceRequesting = SafeDelegate.CombineUnique(m_dataSourceRequesting, value); }
            remove { m_dataSourceRequesting = SafeDelegate.Remove(m_dataSourceRequesting, value); }
        }

        /// <summary>
        /// Fires the event only on the first call since the flag was last cleared, so handlers can
        /// fill Items or DataSource lazily. The Find methods, SelectMatchingString,
        /// SelectNextListItem, ShowDropDown and the DropDownList Text setter call this first. The
        /// flag is set even when nobody is subscribed.
        /// </summary>
        protected virtual void OnDataSourceRequesting(EventArgs args)
        {
            if (!m_dataSourceHasBeenRequested)
            {
                if (m_dataSourceRequesting != null)
                {
                    m_dataSourceRequesting.Invoke(new object[] { this, args });
                }
                m_dataSourceHasBeenRequested = true;
            }
        }
        #endregion
        #endregion
        #region FindString
        /// <summary>
        /// Prefix search that first lets DataSourceRequesting populate the list. It ignores case,
        /// as ListBox.FindString does, and returns -1 when nothing matches or no list box exists.
        /// </summary>
        public int FindString(string s)
        {
            OnDataSourceRequesting(new EventArgs());

            int nNdx = -1;
            if (m_listBox != null)
            {
                nNdx = m_listBox.FindString(s);
            }
            return nNdx;
        }
        /// <summary>
        /// startIndex names the item before the first one searched, and the ListBox search wraps
        /// around to the top.
        /// </summary>
        public int FindString(string s, int startIndex)
        {
            OnDataSourceRequesting(new EventArgs());

            int nNdx = -1;
            if (m_listBox != null)
            {
                nNdx = m_listBox.FindString(s, startIndex);
            }
            return nNdx;
        }
        #endregion
        #region FindStringExact
        /// <summary>
        /// Whole-text match, ignoring case, after the list has had a chance to be filled; returns
        /// -1 on no match.
        /// </summary>
        public int FindStringExact(string s)
        {
            OnDataSourceRequesting(new EventArgs());

            int nNdx = -1;
            if (m_listBox != null)
            {
                nNdx = m_listBox.FindStringExact(s);
            }
            return nNdx;
        }
        public int FindStringExact(string s, int startIndex)
        {
            OnDataSourceRequesting(new EventArgs());

            int nNdx = -1;
            if (m_listBox != null)
            {
                nNdx = m_listBox.FindStringExact(s, startIndex);
            }
            return nNdx;
        }
        #endregion
        #region Miscellaneous
        /// <summary>
        /// Mirrors the text box's Modified flag into the hosting grid's dirty state, so clearing
        /// Modified also clears the dirty mark.
        /// </summary>
        private void m_textBox_ModifiedChanged(object sender, EventArgs e)
        {
            if (EditingControlDataGridView != null && EditingControlDataGridView.EditingControl == this)
            {
                EditingControlDataGridView.NotifyCurrentCellDirty(m_textBox.Modified);  //For E-Grid
            }
        }
        #endregion
        #region EditingControlWantsInputKey
        /// <summary>
        /// Falls back to wanting letters, digits and Space when the base does not claim the key, so
        /// typing starts an edit in the cell. keyData carries modifier bits, so a shifted letter
        /// compares outside the ranges and is not claimed here.
        /// </summary>
        public override Boolean EditingControlWantsInputKey(Keys keyData, Boolean dataGridViewWantsInputKey)  // Inherited from IDataGridViewEditingControl.EditingControlWantsInputKey. COPIED from DataGridViewTextBoxEditingControl
        {
            Boolean bResult = base.EditingControlWantsInputKey(keyData, dataGridViewWantsInputKey);
            if (!bResult)
            {
                // For cases when column's SelectionMode is set to  ColumnHeaderSelect and
                // use hits SPACE setting an empty value to the cell rather than toggling the CheckBox.

                bResult = IsAlphaNumericChar(keyData);
            }
            return bResult;
        }
        #endregion
        #region m_textBox_TextChanged
        /// <summary>
        /// Runs the matching logic only when the text came from typing. In DropDownList style, text
        /// that matches no item exactly is reverted to the last valid value and TextUpdate is
        /// suppressed. In DropDown style, non-empty text selects the first item starting with it
        /// and, in Append mode, completes it in place. TextUpdate fires at the end in every other
        /// case.
        /// </summary>
        void m_textBox_TextChanged(object sender, EventArgs e)
        {
            // Local; false only after a DropDownList revert, which suppresses TextUpdate for that
            // change.
            bool m_bNarrowEvents = true;
            bool m_bSelectedIndexChanged = false;

            if (m_bPerformAutoComplete)
            {
                OnDataSourceRequesting(new EventArgs());
                if (DropDownStyle == System.Windows.Forms.ComboBoxStyle.DropDownList)
                {
                    // Need separate handling of a DropDownList
                    if (m_textBox.Text != m_lastValidTextValue)
                    {
                        if (m_listBox.FindStringExact(m_textBox.Text) < 0)
                        {
                            Text = m_lastValidTextValue;
                            m_textBox.Text = m_lastValidTextValue;
                            m_bNarrowEvents = false;
                        }
                        // Moves the list selection to the first item starting with the current,
                        // possibly reverted, text; in this style an unmatched search keeps the old
                        // selection.
                        SelectMatchingString(m_textBox.Text, out m_bSelectedIndexChanged);
                    }
                }
                else
                {
                    if (m_listBox.Items.Count > 0)
                    {
                        // The typed length, which marks where the appended completion begins.
                        int nIndex = m_textBox.Text.Length;
                        if (nIndex > 0)
                        {
                            // Remembered so that losing a previous match still raises
                            // SelectedIndexChanged, even though SelectMatchingString then reports
                            // no match.
                            bool bWasMatching = (m_listBox.SelectedIndex >= 0);
                            if (SelectMatchingString(m_textBox.Text, out m_bSelectedIndexChanged))
                            {
                                if (AutoCompleteMode == AutoCompleteMode.Append)
                                {
                                    // With items "Apple" and "Apricot", typing "Ap" selects
                                    // "Apple", and the text becomes "Apple" with "ple" selected
                                    // (start 2, length 3), so the next keystroke overwrites the
                                    // completion. Without MatchCase the typed prefix replaces the
                                    // item's prefix, so typing "ap" yields "apple" and keeps the
                                    // user's casing.
                                    string str = m_listBox.Text;
                                    if (!MatchCase)
                                    {
                                        str = str.Replace(str.Substring(0, nIndex), m_textBox.Text);
                                    }
                                    m_bPerformAutoComplete = false;
                                    Text = str;
                                    m_bPerformAutoComplete = true;
                                    m_textBox.SelectionStart = nIndex;
                                    m_textBox.SelectionLength = m_textBox.Text.Length - nIndex;
                                }

                                // Raised after the completed text is in place, so handlers see the
                                // final text.
                                if (m_bSelectedIndexChanged)
                                {
                                    OnSelectedIndexChanged(new EventArgs());
                                }
                            }
                            else if (bWasMatching)
                            {
                                OnSelectedIndexChanged(new EventArgs());
                            }
                        }
                    }
                }
            }
            if (m_bNarrowEvents)
            {
                OnTextUpdate(new EventArgs());
            }
        }
        #endregion
        #region m_textBox_KeyDown
        /// <summary>
        /// Handles navigation and editing keys pressed without Shift or Control. Each keydown first
        /// re-enables completion, and Back and Delete in DropDown style then disable it. Enter with
        /// the list open closes it as an item click, which makes OnClosing copy the selected item.
        /// Up and Down move one item and suppress the key press so the text box does not act on it;
        /// PageUp and PageDown move a page.
        /// </summary>
        void m_textBox_KeyDown(object sender, KeyEventArgs e)
        {
            m_bPerformAutoComplete = true;
            if (!e.Shift && !e.Control)
            {
                switch (e.KeyCode)
                {
                    case Keys.Back:
                        if (DropDownStyle == ComboBoxStyle.DropDown)
                        {
                            m_bPerformAutoComplete = false;
                        }
                        break;
                    case Keys.Enter:
                        if (IsDropDownShown)
                        {
                            CloseDropDown(ToolStripDropDownCloseReason.ItemClicked);
                        }
                        break;
                    case Keys.End:
                    case Keys.Home:
                    case Keys.Left:
                    case Keys.Right:
                        break;
                    case Keys.Down:
                        SelectNextListItem(ListScrollDirection.Forward, ListScrollUnit.Line);
                        e.SuppressKeyPress = true;
                        break;
                    case Keys.Up:
                        SelectNextListItem(ListScrollDirection.Backward, ListScrollUnit.Line);
                        e.SuppressKeyPress = true;
                        break;
                    case Keys.PageUp:
                        SelectNextListItem(ListScrollDirection.Backward, ListScrollUnit.Page);
                        break;
                    case Keys.PageDown:
                        SelectNextListItem(ListScrollDirection.Forward, ListScrollUnit.Page);
                        break;
                    case Keys.Delete:
                        if (DropDownStyle == ComboBoxStyle.DropDown)
                        {
                            m_bPerformAutoComplete = false;
                        }
                        break;
                }
            }
        }
        #endregion
        #region m_textBox_KeyPress
        /// <summary>
        /// DropDownList style swallows every character and uses it to jump to an item. If the
        /// selected item starts with the typed character, the search begins after it, so repeated
        /// presses cycle. With "Bear", "Bird" and "Cat" and "Bear" selected, 'b' moves to "Bird".
        /// Pressing 'b' again finds only the wrapped-around "Bear", which SelectMatchingString
        /// rejects, so the standard search from the top picks "Bear".
        /// </summary>
        void m_textBox_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Do not allow any key press in DropDownList mode
            if (DropDownStyle == ComboBoxStyle.DropDownList)
            {
                bool bSelectedIndexChanged = false;
                e.Handled = true;
                string str = new string(e.KeyChar, 1);

                bool bDoStandard = true;
                if (m_listBox.SelectedIndex >= 0)
                {
                    string currentText = m_listBox.Text;
                    if (currentText.Length > 0)
                    {
                        bool bCheck;
                        if (MatchCase)
                        {
                            bCheck = currentText[0] == e.KeyChar;
                        }
                        else
                        {
                            // Without MatchCase, the first characters are compared after
                            // upper-casing both.
                            bCheck = char.ToUpper(currentText[0]) == char.ToUpper(e.KeyChar);
                        }
                        if (bCheck)
                        {
                            if (SelectMatchingString(str, m_listBox.SelectedIndex, out bSelectedIndexChanged))
                            {
                                bDoStandard = false;
                                m_bPerformAutoComplete = false;
                                // The text box then shows the whole item, fully selected, so the
                                // next character replaces it.
                                m_textBox.Text = m_listBox.Text;
                                m_textBox.SelectAll();
                                m_bPerformAutoComplete = true;
                            }
                        }
                    }
                }
                if (bDoStandard)
                {
                    if (SelectMatchingString(str, out bSelectedIndexChanged))
                    {
                        m_bPerformAutoComplete = false;
                        m_textBox.Text = m_listBox.Text;
                        m_textBox.SelectAll();
                        m_bPerformAutoComplete = true;
                    }
                }
                if (bSelectedIndexChanged)
                {
                    OnSelectedIndexChanged(new EventArgs());
                }
            }
        }
        #endregion
        #region m_textBox_KeyUp
        /// <summary>
        /// Opens the drop-down, without selecting all text, after a letter, digit or Space key is
        /// released. It does nothing when Control or Alt is held, when DropDownOnKeyPress is off,
        /// or when the list is already open.
        /// </summary>
        void m_textBox_KeyUp(object sender, KeyEventArgs e)
        {
            if (IsAlphaNumericChar(e.KeyCode) && !e.Control && !e.Alt && DropDownOnKeyPress && !IsDropDownShown)
            {
                ShowDropDown(false);
            }
        }
        #endregion
        #region IsAlphaNumericChar
        /// <summary>
        /// True for A to Z, top-row digits, numeric keypad digits and Space. The whole value is
        /// compared, so a key code carrying modifier bits such as Shift falls outside every range
        /// and yields false.
        /// </summary>
        Boolean IsAlphaNumericChar(System.Windows.Forms.Keys eKeyCode)
        {
            bool bResult = true;
            // Check alphabetic and numerals ranges
            if ((eKeyCode < System.Windows.Forms.Keys.A || eKeyCode > System.Windows.Forms.Keys.Z) &&
                (eKeyCode < System.Windows.Forms.Keys.NumPad0 || eKeyCode > System.Windows.Forms.Keys.NumPad9) &&
                (eKeyCode < System.Windows.Forms.Keys.D0 || eKeyCode > System.Windows.Forms.Keys.D9) &&
                 eKeyCode != System.Windows.Forms.Keys.Space)
            {
                bResult = false;
            }
            return bResult;
        }
        #endregion
        #region OnClosing
        /// <summary>
        /// Stops the emulated caret and repaints the text box to erase any drawn caret line before
        /// the base closes the list. When the list is closed by an item click with an item
        /// selected, the item's text is copied in with completion off. SelectedIndexChanged fires
        /// only if the text actually changed, and the whole text is then selected.
        /// </summary>
        protected override void OnClosing(Sage.DALRONO.RALNONO.Framework.UI.Controls.SageDropDownClosingEventArgs e)
        {
            m_caretTimer.Stop();
            m_textBox.Refresh();
            base.OnClosing(e);

            if (e.CloseReason == SageDropDownCloseReason.ItemClicked && m_listBox.SelectedItem != null)
            {

                if (Text != m_listBox.Text)
                {
                    m_bPerformAutoComplete = false;
                    Text = m_listBox.Text;
                    m_bPerformAutoComplete = true;
                    OnSelectedIndexChanged(new EventArgs());
                }

                m_textBox.SelectAll();
            }
        }
        #endregion
        #region SelectMatchingString
        /// <summary>
        /// Convenience overload that searches from the top of the list.
        /// </summary>
        bool SelectMatchingString(string stringToMatch, out bool bSelectedIndexChanged)
        {
            return SelectMatchingString(stringToMatch, -1, out bSelectedIndexChanged);
        }
        /// <summary>
        /// Finds the first item after startIndex (-1 means from the top) that starts with
        /// stringToMatch, selects it and scrolls it into view. The search ignores case and wraps
        /// around, so a result not past startIndex counts as no match. With MatchCase, a
        /// case-mismatched hit makes it recurse from that hit: with items "apple" and "Apple" and
        /// the text "A", it finds 0, rejects it, then finds 1. Each recursion advances startIndex,
        /// and the wrap-around check ends it.
        /// </summary>
        bool SelectMatchingString(string stringToMatch, int startIndex, out bool bSelectedIndexChanged)
        {
            bSelectedIndexChanged = false;
            OnDataSourceRequesting(new EventArgs());
            bool bResult = false;

            // An empty string never matches, so opening the list over empty text in DropDown style
            // clears the selection.
            if (stringToMatch.Length > 0)
            {
                // A startIndex at or past the item count skips the search and goes straight to the
                // failure handling below.
                if (startIndex >= -1 && startIndex < m_listBox.Items.Count)
                {
                    int ndx = 0;
                    if (startIndex >= 0)
                    {
                        ndx = m_listBox.FindString(stringToMatch, startIndex);
                    }
                    else
                    {
                        ndx = m_listBox.FindString(stringToMatch);
                    }
                    if (ndx > startIndex)
                    {
                        if (MatchCase)
                        {
                            string s = m_listBox.Items[ndx].ToString();
                            if (s.StartsWith(stringToMatch, false, System.Globalization.CultureInfo.InvariantCulture))
                            {
                                if (m_listBox.SelectedIndex != ndx)
                                {
                                    m_listBox.SelectedIndex = ndx;
                                    bSelectedIndexChanged = true;
                                }
                                // With MatchCase the match is always scrolled to the top, while
                                // the case-insensitive branch scrolls only when IsItemVisible says
                                // the item is off screen.
                                m_listBox.TopIndex = ndx;
                                bResult = true;
                            }
                            else
                            {
                                bResult = SelectMatchingString(stringToMatch, ndx, out bSelectedIndexChanged);
                            }
                        }
                        else
                        {
                            if (m_listBox.SelectedIndex != ndx)
                            {
                                m_listBox.SelectedIndex = ndx;
                                bSelectedIndexChanged = true;
                            }
                            if (!IsItemVisible(ndx))
                            {
                                m_listBox.TopIndex = ndx;
                            }
                            bResult = true;
                        }
                    }
                }
            }
            // Only DropDown style drops a stale selection, reports it as a change and scrolls to
            // the top. DropDownList keeps its current item, which is what lets KeyPress fall back
            // to a search from the top.
            if (!bResult && m_listBox.SelectedItem != null)
            {
                if (DropDownStyle == ComboBoxStyle.DropDown)
                {
                    if (m_listBox.SelectedIndex >= 0)
                    {
                        bSelectedIndexChanged = true;
                    }
                    m_listBox.ClearSelected();
                    m_listBox.TopIndex = 0;
                }
            }
            return bResult;
        }
        #endregion
        #region IsItemVisible
        /// <summary>
        /// Estimates how many rows fit by dividing the list height by the item height plus one
        /// pixel. A list 147 pixels tall with 13-pixel items holds 10 rows, so with TopIndex 4,
        /// items 4 to 13 count as visible.
        /// </summary>
        bool IsItemVisible(int nNdx)
        {
            int viewCount = m_listBox.Height / (m_listBox.ItemHeight + 1);
            bool bVisible = (m_listBox.TopIndex <= nNdx && nNdx < m_listBox.TopIndex + viewCount);
            return bVisible;
        }
        #endregion
        #region SelectNextListItem
        /// <summary>
        /// One-unit step, as used by the arrow and page keys and by the wheel.
        /// </summary>
        void SelectNextListItem(ListScrollDirection direction, ListScrollUnit scrollUnit)
        {
            SelectNextListItem(direction, scrollUnit, 1);
        }
        /// <summary>
        /// Moves the selection by lines, pages or the whole list, clamped to the first and last
        /// item, then shows the item's text fully selected. A page is the number of whole rows in
        /// the client area: 91 pixels at 13 per item is 7, so PageDown from index 5 in a 10-item
        /// list lands on 9, the smaller of 12 and 9. With nothing selected, the first item is
        /// chosen whatever the direction. An empty list does nothing.
        /// </summary>
        void SelectNextListItem(ListScrollDirection direction, ListScrollUnit scrollUnit, int numberOfUnits)
        {
            OnDataSourceRequesting(new EventArgs());

            if (m_listBox.Items.Count > 0)
            {
                int nIndx = 0;
                if (m_listBox.SelectedIndex >= 0 && m_listBox.SelectedIndex < m_listBox.Items.Count)
                {
                    int delta = 0;
                    switch (scrollUnit)
                    {
                        case ListScrollUnit.Line:
                            delta = numberOfUnits;
                            break;
                        case ListScrollUnit.Page:
                            delta = (m_listBox.ClientRectangle.Height / m_listBox.ItemHeight) * numberOfUnits;
                            break;
                        case ListScrollUnit.List:
                            delta = m_listBox.Items.Count;
                            break;
                    }
                    nIndx = m_listBox.SelectedIndex;
                    if (direction == ListScrollDirection.Forward)
                    {
                        nIndx = Math.Min(nIndx + delta, m_listBox.Items.Count - 1);
                    }
                    else
                    {
                        nIndx = Math.Max(nIndx - delta, 0);
                    }
                }
                bool bSelectedIndexChanged = false;
                if (m_listBox.SelectedIndex != nIndx)
                {
                    m_listBox.SelectedIndex = nIndx;
                    bSelectedIndexChanged = true;
                }
                m_bPerformAutoComplete = false;
                m_textBox.Text = m_listBox.Text;
                m_textBox.SelectAll();
                m_bPerformAutoComplete = true;
                // Raised after the text is written, and only when the index actually moved.
                if (bSelectedIndexChanged)
                {
                    OnSelectedIndexChanged(new EventArgs());
                }
            }
        }
        #endregion
        #region OnMouseWheel
        /// <summary>
        /// Wheel input is routed entirely through ScrollControl; the base handler is not called.
        /// </summary>
        protected override void OnMouseWheel(MouseEventArgs e)
        {
            ScrollControl(e);
        }

        /// <summary>
        /// Acts when the pointer, compared with the control's screen bounds or the open drop-down's
        /// bounds, lies over either. With the list open it scrolls TopIndex, never below 0, and
        /// passes the event to m_listBox_MouseMove so the selection follows the pointer. With the
        /// list closed, each event steps the selection one item whatever the notch count. Returns
        /// whether the event was consumed.
        /// </summary>
        protected override bool ScrollControl(MouseEventArgs e)
        {
            bool bResult = false;
            System.Drawing.Rectangle rc = this.Parent.RectangleToScreen(this.Bounds);
            System.Drawing.Rectangle rcDrop = m_dropDownHostingControl.Bounds;
            Point point = new Point(e.X, e.Y);
            if (rc.Contains(point) || (IsDropDownShown && rcDrop.Contains(point)))
            {
                bResult = true;
                if (IsDropDownShown)
                {
                    // One row per full 120-unit notch: a Delta of -240 scrolls down two rows, and
                    // a Delta of 60 scrolls none.
                    int totalScrollAmount = System.Math.Abs(e.Delta / 120);
                    m_listBox.TopIndex = e.Delta < 0 ? System.Math.Min(m_listBox.TopIndex + totalScrollAmount, m_listBox.Items.Count) : System.Math.Max(m_listBox.TopIndex - totalScrollAmount, 0);
                    m_listBox_MouseMove(null, e);
                }
                else
                {
                    if (e.Delta != 0)
                    {
                        SelectNextListItem((e.Delta < 0 ? ListScrollDirection.Forward : ListScrollDirection.Backward), ListScrollUnit.Line);
                    }
                }
            }
            return bResult;
        }
        #endregion
        #region OnClosed
        /// <summary>
        /// Only raises DropDownClosed; the base OnClosed is not called from here.
        /// </summary>
        protected override void OnClosed(Sage.DALRONO.RALNONO.Framework.UI.Controls.SageDropDownClosedEventArgs e)
        {
            OnDropDownClosed(new EventArgs());
        }
        #endregion
        #region ShowDropDown
        /// <summary>
        /// Before opening, lets DataSourceRequesting fill the list and, in DropDown style, moves
        /// the selection to the first item starting with the current text, raising
        /// SelectedIndexChanged if it moved. The text is fully selected only when bSelectAll is set
        /// and a match was found. In DropDownList style the match step is skipped and counts as
        /// found. Caret flashing starts after the base has shown the list.
        /// </summary>
        protected override void ShowDropDown(bool bSelectAll)
        {
            bool bSelectedIndexChanged = false;
            OnDataSourceRequesting(new EventArgs());
            bool bSelectionHappened = true;
            if (DropDownStyle == ComboBoxStyle.DropDown)
            {
                bSelectionHappened = SelectMatchingString(m_textBox.Text, out bSelectedIndexChanged);
            }

            if (bSelectedIndexChanged)
            {
                OnSelectedIndexChanged(new EventArgs());
            }

            if (bSelectAll)
            {
                if (bSelectionHappened)
                {
                    m_textBox.SelectAll();
                }
            }
            base.ShowDropDown(bSelectAll);

            StartCaretFlashing();
        }
        #endregion
        #region OnEnter
        /// <summary>
        /// Clears the requested flag so the next search raises DataSourceRequesting again, then
        /// starts the delayed select-all.
        /// </summary>
        protected override void OnEnter(EventArgs e)
        {
            m_dataSourceHasBeenRequested = false; // *** in case Items property has been modified outside.
            base.OnEnter(e);
            m_tmrHighlightTextDelayTimer.Start();
        }
        #endregion
        #region OnLeave
        /// <summary>
        /// Cancels a pending select-all, then, without MatchCase, aligns the text's case with a
        /// matching item: "apple" typed beside an item "Apple" becomes "Apple". Only an item whose
        /// length equals the text is used, so a prefix such as "app" is left as typed. The search
        /// still moves the list selection without raising SelectedIndexChanged. Finally the
        /// selection collapses to the start and the requested flag is cleared.
        /// </summary>
        protected override void OnLeave(EventArgs e)
        {
            m_tmrHighlightTextDelayTimer.Stop();
            base.OnLeave(e);

            if (!MatchCase)
            {
                m_bPerformAutoComplete = false;
                if (m_textBox.Text.Length > 0)
                {
                    bool bSelectedIndexChanged = false;
                    if (SelectMatchingString(m_textBox.Text, out bSelectedIndexChanged))
                    {
                        string str = m_listBox.Text;
                        if (str.Length == (int)m_textBox.Text.Length)
                        {
                            m_textBox.Text = str;
                        }
                    }
                }
                m_bPerformAutoComplete = true;
            }

            m_textBox.SelectionStart = 0;
            m_textBox.SelectionLength = 0;
            m_dataSourceHasBeenRequested = false; // *** in case Items property has been modified outside.
        }
        #endregion
        #region process_TextBox_MouseClick
        /// <summary>
        /// A click on the text box while the list is open re-arms the select-all timer before the
        /// base handling runs.
        /// </summary>
        protected override void process_TextBox_MouseClick(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            if (IsDropDownShown)
            {
                m_tmrHighlightTextDelayTimer.Start();
            }
            base.process_TextBox_MouseClick(sender, e);
        }
        #endregion
        #endregion
        #region Custom events

        #region ForeColor
        /// <summary>
        /// Propagated to the drop-down so the list's text color matches the edit box.
        /// </summary>
        public override Color ForeColor
        {
            get
            {
                return base.ForeColor;
            }
            set
            {
                base.ForeColor = value;
                if (DropdownControl != null)
                {
                    DropdownControl.ForeColor = value;
                }

            }
        }
        #endregion
        #region BackColor
        /// <summary>
        /// Propagated to the drop-down so the list's background matches the edit box.
        /// </summary>
        public override Color BackColor
        {
            get
            {
                return base.BackColor;
            }
            set
            {
                base.BackColor = value;
                if (DropdownControl != null)
                {
                    DropdownControl.BackColor = value;
                }
            }
        }
        #endregion
        #region OnFontChanged
        /// <summary>
        /// The drop-down takes the control's font and is repainted, so its rows use the new font.
        /// </summary>
        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            if (DropdownControl != null)
            {
                DropdownControl.Font = Font;
                DropdownControl.Invalidate();
            }
        }
        #endregion
        #region m_tmrHighlightTextDelayTimer_Tick
        /// <summary>
        /// Stops itself first, so each start selects all text exactly once.
        /// </summary>
        void m_tmrHighlightTextDelayTimer_Tick(object sender, EventArgs e)
        {
            m_tmrHighlightTextDelayTimer.Stop();
            m_textBox.SelectAll();
        }
        #endregion
        #region ReCreateListBox
        /// <summary>
        /// Builds a new SageListBox, makes it m_listBox and gives it a fresh Items wrapper. The
        /// first call creates a hidden 124 by 147 list pinned to that size by its minimum and
        /// maximum, with colors taken from the control. Later calls copy layout, display and value
        /// members, border, font, enabled state, visibility, foreground, IntegralHeight, item
        /// height and sort order from the old list box. The back color is copied only when
        /// m_bBackColorSetExplicitly is set, and items and DataSource are not carried over.
        /// </summary>
        void ReCreateListBox()
        {
            SuspendLayout();
            // The text box is passed as owner so the new list box forwards key messages to it.
            SageListBox lb = new SageListBox(m_textBox, this);

            if (m_listBox == null)
            {
                lb.Location = new Point(0, 0);
                lb.Size = new Size(124, 147);
                lb.MinimumSize = lb.Size;
                lb.MaximumSize = lb.Size;
                lb.Visible = false;
                lb.ForeColor = ForeColor;
                lb.BackColor = BackColor;
            }
            else
            {
                lb.Location = m_listBox.Location;
                lb.MinimumSize = m_listBox.MinimumSize;
                lb.MaximumSize = m_listBox.MaximumSize;
                lb.Size = m_listBox.Size;

                lb.DisplayMember = m_listBox.DisplayMember;
                lb.ValueMember = m_listBox.ValueMember;
                lb.BorderStyle = m_listBox.BorderStyle;

                lb.Enabled = m_listBox.Enabled;
                lb.Visible = m_listBox.Visible;
                lb.Font = m_listBox.Font;
                lb.ForeColor = m_listBox.ForeColor;
                if (m_bBackColorSetExplicitly)
                {
                    lb.BackColor = m_listBox.BackColor;
                }

                lb.IntegralHeight = m_listBox.IntegralHeight;
                lb.ItemHeight = m_listBox.ItemHeight;

                lb.Sorted = m_listBox.Sorted;
            }
            // Handlers are wired on each new list box, so hover selection, click-to-close and
            // Format relaying keep working after a DataSource change.
            lb.MouseMove += new MouseEventHandler(m_listBox_MouseMove);
            lb.MouseClick += new MouseEventHandler(m_listBox_MouseClick);
            lb.Format += new ListControlConvertEventHandler(lb_Format);
            this.Controls.Add(lb);
            m_listBox = lb;
            m_Items = new ObjectCollection(lb);

            ResumeLayout();
        }

        /// <summary>
        /// Relays the list box's Format event to this control's Format subscribers.
        /// </summary>
        void lb_Format(object sender, ListControlConvertEventArgs e)
        {
            OnFormat(e);
        }
        #endregion
        #region MouseEvents for listbox
        /// <summary>
        /// A click on any list item closes the drop-down as an item click, letting OnClosing copy
        /// the item.
        /// </summary>
        void m_listBox_MouseClick(object sender, MouseEventArgs e)
        {
            CloseDropDown(ToolStripDropDownCloseReason.ItemClicked);
        }
        /// <summary>
        /// Hover selection: the item under the pointer becomes selected. A point below the last
        /// item gives ListBox.NoMatches, -1, which clears the selection.
        /// </summary>
        void m_listBox_MouseMove(object sender, MouseEventArgs e)
        {
            int ndx = m_listBox.IndexFromPoint(e.Location);
            m_listBox.SelectedIndex = ndx;
        }
        #endregion

        #region Caret flashing to emulate ComboBox
        /// <summary>
        /// Records the current selection and, when text is selected, decides which end the caret
        /// starts on. It maps the position filled by Win32.GetCaretPos to a character index, and
        /// any index other than the selection start puts the caret on the right. With no selection
        /// the previous side is kept. Then it starts the blink timer.
        /// </summary>
        private void StartCaretFlashing()
        {
            m_textSelectionSaved.X = m_textBox.SelectionStart;
            m_textSelectionSaved.Y = m_textBox.SelectionLength;
            if (m_textBox.SelectionLength > 0)
            {
                Win32.POINT cp = new Win32.POINT(0, 0);
                Win32.GetCaretPos(ref cp);
                int ndx = m_textBox.GetCharIndexFromPosition(cp.Point);
                m_caretAtRightSide = (ndx != (int)m_textBox.SelectionStart);
            }
            m_caretTimer.Start();
        }

        /// <summary>
        /// Each tick toggles the caret and re-arms the timer only while the list is open in
        /// DropDown style, so closing the list or switching to DropDownList ends the blinking at
        /// the next tick.
        /// </summary>
        private void m_CaretTimer_Tick(object sender, EventArgs e)
        {
            m_caretTimer.Stop();
            if (IsDropDownShown && DropDownStyle == ComboBoxStyle.DropDown)
            {
                DrawCaret(false);
                m_caretTimer.Start();
            }
        }
        /// <summary>
        /// Alternates between drawing the caret line and erasing it by repainting the text box.
        /// Passing true forces a repaint and then a fresh draw; SageListBox does this after each
        /// forwarded key so the caret appears at once in its new place.
        /// </summary>
        internal void DrawCaret(bool redraw)
        {
            if (redraw)
            {
                m_textBox.Refresh();
                m_caretErise = false;
            }
            if (m_caretErise)
            {
                m_textBox.Refresh();
            }
            else
            {
                System.Drawing.Graphics g = m_textBox.CreateGraphics();
                using (g)
                {
                    DrawCaretSymbol(g);
                }
            }
            m_caretErise = !m_caretErise;
        }
        /// <summary>
        /// Draws a one-pixel vertical line the height of the text box at the caret's x position.
        /// The same start with a new length means the selection changed at its right end, and a new
        /// start equal to the old end also means the right side; any other new start means the
        /// left, and on the right the index moves past the selection. At or past the last
        /// character, x is that character's position plus its measured width: for "abc", the width
        /// of "abc" minus the width of "ab" is added to the position of "c". Empty text draws at x
        /// 0.
        /// </summary>
        private void DrawCaretSymbol(System.Drawing.Graphics g)
        {
            int x = 0;
            int k = (int)m_textBox.SelectionStart;
            if (m_textBox.Text.Length > 0)
            {
                if (m_textBox.SelectionLength > 0)
                {
                    if (m_textSelectionSaved.X == m_textBox.SelectionStart)
                    {
                        if (m_textSelectionSaved.Y != m_textBox.SelectionLength)
                        {
                            k += (int)m_textBox.SelectionLength;
                            m_caretAtRightSide = true;
                        }
                    }
                    else if (m_textSelectionSaved.X + m_textSelectionSaved.Y == m_textBox.SelectionStart)
                    {
                        m_caretAtRightSide = true;
                    }
                    else
                    {
                        m_caretAtRightSide = false;
                    }
                    if (m_caretAtRightSide)
                    {
                        k += (int)m_textBox.SelectionLength;
                    }
                }
                m_textSelectionSaved.X = m_textBox.SelectionStart;
                m_textSelectionSaved.Y = m_textBox.SelectionLength;
                if (k >= m_textBox.Text.Length)
                {
                    Point pt = m_textBox.GetPositionFromCharIndex(m_textBox.Text.Length - 1);
                    string strWhole = m_textBox.Text.Substring(0, m_textBox.Text.Length);
                    string strMinusLast = m_textBox.Text.Substring(0, m_textBox.Text.Length - 1);
                    SizeF sWhole = g.MeasureString(strWhole, m_textBox.Font);
                    SizeF sMinusLast = g.MeasureString(strMinusLast, m_textBox.Font);
                    int w = (int)(sWhole.Width - sMinusLast.Width);
                    x = pt.X + w;
                }
                else
                {
                    Point pt = m_textBox.GetPositionFromCharIndex(k);
                    x = pt.X;
                }
            }
            using (Pen p = new Pen(SystemColors.ControlText))
            {
                g.DrawLine(p, x, 0, x, m_textBox.Size.Height - 1);
            }
        }
        #endregion

        #endregion

        #region SageListBox class
        /// <summary>
        /// List box used as the drop-down; it never handles keys itself but hands them to the owner
        /// text box.
        /// </summary>
        class SageListBox : ListBox
        {
            Control m_owner;
            SageComboBoxEx m_comboBox;
            public SageListBox(Control owner, SageComboBoxEx comboBox)
            {
                m_owner = owner;
                m_comboBox = comboBox;
                BorderStyle = BorderStyle.FixedSingle;
                // The initial item height equals the owner text box's height.
                ItemHeight = owner.Height;
            }
            /// <summary>
            /// Exposes the protected SizeFromClientSize so GetDropDownHeightBasedOnMaxItems can add
            /// the border to a client height.
            /// </summary>
            public Size GetSizeFromClientSize(Size sz)
            {
                Size szResult = base.SizeFromClientSize(sz);
                return szResult;
            }
            /// <summary>
            /// Sends each key message to the owner text box's window, except those whose wParam is
            /// the Enter key code. It then redraws the caret and returns true, so the list box
            /// treats every key message as processed.
            /// </summary>
            protected override bool ProcessKeyMessage(ref Message m)
            {
                if ((IntPtr)m.WParam != (IntPtr)Keys.Enter)     // Bug fix Deep Selenium Text property not updated correctly when this happens
                {
                    Win32.SendMessage(m_owner.Handle, m.Msg, m.WParam, m.LParam);
                }

                m_comboBox.DrawCaret(true);
                return true;
            }
        }
        #endregion

        #region ObjectCollection class
        /// <summary>
        /// Thin ISageObjectCollection view over a ListBox's Items; each member forwards to the
        /// owner, so changes show in the list at once.
        /// </summary>
        [ListBindable(false)]
        public class ObjectCollection : ISageObjectCollection
        {
            private System.Windows.Forms.ListBox m_owner;
            internal ObjectCollection(System.Windows.Forms.ListBox owner)
            {
                m_owner = owner;
            }
            public bool IsFixedSize
            {
                get
                {
                    // Reports a fixed size while a DataSource is bound, since a bound list box's
                    // Items cannot be edited directly.
                    return (m_owner.DataSource != null);
                }
            }
            public int Count
            {
                get
                {
                    return m_owner.Items.Count;
                }
            }
            public bool IsReadOnly
            {
                get
                {
                    return m_owner.Items.IsReadOnly;
                }
            }
            [Browsable(false)]
            [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
            public virtual object this[int index]
            {
                get
                {
                    return m_owner.Items[index];
                }
                set
                {
                    m_owner.Items[index] = value;
                }
            }
            public int Add(object item)
            {
                return m_owner.Items.Add(item);
            }
            public void AddRange(object[] items)
            {
                m_owner.Items.AddRange(items);
            }
            public void Clear()
            {
                m_owner.Items.Clear();
            }
            public bool Contains(object value)
            {
                return m_owner.Items.Contains(value);
            }
            public void CopyTo(object[] destination, int arrayIndex)
            {
                m_owner.Items.CopyTo(destination, arrayIndex);
            }


            /// <summary>
            /// Copies through the non-generic ICollection view of the items, guarding against a
            /// null collection.
            /// </summary>
            public void CopyTo(System.Array array, int index)
            {
                System.Collections.ICollection col = m_owner.Items;
                if (col != null)
                {
                    col.CopyTo(array, index);
                }
            }

            public System.Collections.IEnumerator GetEnumerator()
            {
                return m_owner.Items.GetEnumerator();
            }
            public int IndexOf(object value)
            {
                return m_owner.Items.IndexOf(value);
            }
            public void Insert(int index, object item)
            {
                m_owner.Items.Insert(index, item);
            }
            public void Remove(object value)
            {
                m_owner.Items.Remove(value);
            }
            public void RemoveAt(int index)
            {
                m_owner.Items.RemoveAt(index);
            }
            public bool IsSynchronized
            {
                get
                {
                    bool result = false;
                    System.Collections.ICollection col = m_owner.Items;
                    if (col != null)
                    {
                        result = col.IsSynchronized;
                    }
                    return result;
                }
            }
            public object SyncRoot
            {
                get
                {
                    object result = null;
                    System.Collections.ICollection col = m_owner.Items;
                    if (col != null)
                    {
                        result = col.SyncRoot;
                    }
                    return result;
                }
            }
        }
        #endregion

        #region enums
        /// <summary>
        /// Direction and unit for SelectNextListItem. List moves by the whole item count, which the
        /// clamping turns into a jump to the first or last item.
        /// </summary>
        enum ListScrollDirection { Forward, Backward };
        enum ListScrollUnit { Line, Page, List };
        #endregion
        #region Dispose
        /// <summary>
        /// Disposing the container also disposes the timers created on it.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion

        #region Component Designer generated code
        /// <summary>
        /// Configures the text box as a borderless child at (3, 0), 124 by 20, whose selection
        /// stays visible when unfocused, and wires KeyPress, TextChanged and KeyDown. The two
        /// SetChildIndex calls leave m_btnDropDown frontmost, with the text box just behind it. It
        /// runs before the list box exists, so it must not touch m_listBox.
        /// </summary>
        private void InitializeComponent()
        {
            SuspendLayout();

            m_textBox.HideSelection = false;
            m_textBox.Location = new System.Drawing.Point(3, 0);
            m_textBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
            m_textBox.Name = "m_textBox";
            m_textBox.Size = new System.Drawing.Size(124, 20);
            m_textBox.TabIndex = 1;
            m_textBox.KeyPress += new System.Windows.Forms.KeyPressEventHandler(m_textBox_KeyPress);
            m_textBox.TextChanged += new System.EventHandler(m_textBox_TextChanged);
            m_textBox.KeyDown += new System.Windows.Forms.KeyEventHandler(m_textBox_KeyDown);

            Controls.Add(m_textBox);
            Name = "SageComboBoxEx";
            Size = new System.Drawing.Size(175, 26);
            Controls.SetChildIndex(m_textBox, 0);
            Controls.SetChildIndex(m_btnDropDown, 0);


            ResumeLayout(false);
            PerformLayout();
        }
        #endregion
    }
    #endregion
}
