using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;
using System.Drawing;
using System.ComponentModel.Design;
using System.ComponentModel;
using Sage.DALRONO.RALNONO.Framework.Common;


namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Extends to have a dropdown control similar to Microsoft's DateTimePicker control.
    /// </summary>
    [DefaultProperty("Text")]
    [ToolboxItem(false)]
    public class DataSelectionCompositeControl : UserControl, IDataGridViewEditingControl, ISageStatusString
    {
        private const int DEFAULT_DROPDOWN_OVERLAP = 20;
        private const int DEFAULT_DROPDOWN_BUTTON_WITH = 17;

        // Default fore color
        [Browsable(false)]
        public static Color DefaultForeColor { get { return SystemColors.ControlText; } }

        // Default backColor for DropDown portion.
        [Browsable(false)]
        public static Color DefaultBackColor { get { return SystemColors.Window; } }
        public const BorderStyle DefaultBorderStyle = BorderStyle.Fixed3D;
        protected const int DefaultDropDownHeight = 100;

        // desktop size, wc.t desktop monitors layout, common for all monitors on desktop
        protected static Rectangle s_desktopCommon;

        // desktop size for each monitor, each element is rectangle from AllScreens[] array
        protected static Rectangle[] s_desktopWorkingAreas;

        #region Fields

        private string m_StatusString;
        private DataGridView m_EditingControlDataGridView;
        private SafeDelegate m_droppingDownEvent;
        private SafeDelegate m_dropDownEvent;
        private SafeDelegate m_dropDownHeightChanged;
        private SafeDelegate m_borderStyleChanged;
        private SafeDelegate m_dropDownClosing;
        protected Keys[] m_InputKeysWanted;
        protected bool m_bBackColorSetExplicitly;
        protected DropDownHostingControl m_dropDownHostingControl;
        protected Control m_textBoxInternal;
        private bool m_bHideButtonOnLeave;
        private bool m_bWidenControlOnShowDropDownButton;
        private bool m_bApplyBorderStyleToDropDownButton;
        private IContainer components;
        protected SageDropDownButton m_btnDropDown;

        private int m_EditingControlRowIndex = -1;
        private BorderStyle m_borderStyle = BorderStyle.Fixed3D;
        private Padding m_textBoxPadding = Padding.Empty;
        private int m_iOverlapDelta = DEFAULT_DROPDOWN_OVERLAP;
        private int m_iDropdownButtonWidth = DEFAULT_DROPDOWN_BUTTON_WITH;
        protected int m_iDropDownHeight = -1;
        private int m_iDropDownWidth = -1;

        #endregion Fields

        /// <summary>
        /// Static construction to initialize values.
        /// </summary>
        static DataSelectionCompositeControl()
        {
            Screen[] screens = Screen.AllScreens;

            s_desktopWorkingAreas = new Rectangle[screens.Length];

            int minLeft = 0;
            int maxRight = 0;
            int maxTop = 0;
            int minBottom = Int16.MaxValue;

            for (int i = 0; i <= screens.GetUpperBound(0); i++)
            {
                s_desktopWorkingAreas[i] = screens[i].WorkingArea;

                // Left Most Screen  
                if (s_desktopWorkingAreas[i].X < minLeft)
                {
                    minLeft = s_desktopWorkingAreas[i].X;
                }
                // Bottom Most Screen
                if (s_desktopWorkingAreas[i].Y > maxTop)
                {
                    maxTop = s_desktopWorkingAreas[i].Y;
                }
                // Top Most Screen
                if (s_desktopWorkingAreas[i].Bottom < minBottom)
                {
                    minBottom = s_desktopWorkingAreas[i].Bottom - s_desktopCommon.Y;
                }   
                // Right Most Screen
                if (s_desktopWorkingAreas[i].Right > maxRight)
                {
                    maxRight = s_desktopWorkingAreas[i].Right;
                }               
            } // for
           
            s_desktopCommon = new Rectangle(minLeft, maxTop, maxRight - minLeft, minBottom - maxTop);
        }


        #region Construction and Destruction

        /// <summary>
        /// DataSelectionCompositeControl constructor
        /// </summary>
        protected DataSelectionCompositeControl()
        {
            // Default back color for composed control is DefaultBackColor,
            // which is Window color, not the Control color.

            BackColor = DefaultBackColor;       // Default Back Color
            ForeColor = DefaultForeColor;       // Default Fore Color
            m_bBackColorSetExplicitly = false;  // Back color not set explicitly
            BorderStyle = DefaultBorderStyle;
            
            InitializeComponent();

            m_btnDropDown.Width = m_iDropdownButtonWidth;

            m_btnDropDown.MouseClick += new MouseEventHandler(m_btnDropDown_MouseClick);

            m_dropDownHostingControl = new DropDownHostingControl();
            m_dropDownHostingControl.Closing += new ToolStripDropDownClosingEventHandler(
                                                m_dropDownForm_Closing);
            m_dropDownHostingControl.Closed += new ToolStripDropDownClosedEventHandler(
                                                m_dropDownForm_Closed);
        }


        /// <summary>
        /// Interface for implementations to call in their constructor.
        /// Must be called.
        /// </summary>
        /// <param name="textbox">Internal text box.</param>
        public virtual void InitializeComponentEx(Control textbox)
        {
            m_textBoxPadding = CalculateTextBoxPadding();
            m_textBoxInternal = textbox;
            m_textBoxInternal.ResetBackColor();
            m_textBoxInternal.TabIndex = 0;
            m_textBoxInternal.Location = new System.Drawing.Point(m_textBoxPadding.Left,
                                                                  m_textBoxPadding.Top);
            m_textBoxInternal.SizeChanged += new EventHandler(m_textBox_SizeChanged);
            m_textBoxInternal.MouseClick += new MouseEventHandler(process_TextBox_MouseClick);



            m_btnDropDown.TabIndex = 1;
            m_btnDropDown.Dock = DockStyle.Right;

            this.Controls.Add(textbox);
            // Remap mouse events from internal controls to me, the parent control.
            RemapMouseEvents();
        }

        #endregion

        #region Control Public Interface
        internal Control DropdownControl
        {
            get
            {
                return (m_dropDownHostingControl == null) ? null : m_dropDownHostingControl.DropdownControl;
            }
            set
            {
                m_dropDownHostingControl.DropdownControl = value;
            }
        }
        /// <summary>
        /// Control's backcolor property.
        /// </summary>
        [RefreshProperties(RefreshProperties.Repaint)]
        [Browsable(true)]
        public override Color BackColor
        {
            get
            {
                return base.BackColor;
            }
            set
            {
                m_bBackColorSetExplicitly = true;

                base.BackColor = value;

                if (m_textBoxInternal != null)
                {
                    m_textBoxInternal.BackColor = value;
                }
            }
        }

        protected virtual bool ShouldSerializeBackColor()
        {
            return BackColor != DefaultBackColor;
        }

        /// <summary>
        /// Control's BackgroundImage property. Unsupported
        /// </summary>
        [Browsable(false),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
            EditorBrowsable(EditorBrowsableState.Never)]
        public override Image BackgroundImage
        {
            get
            {
                return null;
            }
            set
            {
                if (value != null)
                {
                    // disallow the background setting.
                    throw new InvalidOperationException("BackgroundImage property is not supported " +
                                                        "for the " + GetType().ToString() + " control.");
                }
            }
        }
        
        /// <summary>
        /// Control's BackgroundImageLayout property. Unsupported.
        /// </summary>
        [Browsable(false),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        EditorBrowsable(EditorBrowsableState.Never)]
        public override ImageLayout BackgroundImageLayout
        {
            get
            {
                return ImageLayout.None;
            }
            set
            {
                if (value != ImageLayout.None)
                {
                    // Don't change the background
                    throw new InvalidOperationException("BackgroundImageLayout property is not " +
                                                        "supported " +
                                                        "for the " + GetType().ToString() + 
                                                        " control.");
                }
            }
        }
        /// <summary>
        /// Control's forecolor property.
        /// </summary>
        [RefreshProperties(RefreshProperties.Repaint)]
        [Browsable(true)]
        public override Color ForeColor
        {
            get
            {
                return base.ForeColor;
            }
            set
            {
                base.ForeColor = value;

                if (m_textBoxInternal != null)
                {
                    m_textBoxInternal.ForeColor = value;
                }
            }
        }

        protected virtual bool ShouldSerializeForeColor()
        {
            return ForeColor != DefaultForeColor;
        }
        /// <summary>
        /// Control's border style property.
        /// </summary>
        [DefaultValue(DefaultBorderStyle)]
        [RefreshProperties(RefreshProperties.Repaint)]
        [Browsable(true)]
        public virtual BorderStyle BorderStyle
        {
            get
            {
                return m_borderStyle;
            }
            set
            {
                m_borderStyle = value;
                if (m_btnDropDown != null && this.ApplyBorderStyleToDropDownButton)
                {
                    m_btnDropDown.FlatStyle = TranslateBorderStyleIntoFlatStyle(value);
                }
                m_textBoxPadding = CalculateTextBoxPadding();

                if (System.Windows.Forms.TextBoxRenderer.IsSupported
                    && value == BorderStyle.Fixed3D)
                {
                    // Render styles for the main control and internal textbox are different, wc.t
                    // for MainControl can be set to Fixed3D, for internal textbox
                    // you must set to FixedSingle, but then to draw 3d borders you must draw it
                    // by yourself. Alernatively you can set internal textbox border to None,
                    // and Visual WM_PAINT to the main control.
                    base.BorderStyle = BorderStyle.FixedSingle;
                }
                else
                {
                    base.BorderStyle = value;
                }

                if (m_textBoxInternal != null)
                {
                    ResizeControls();
                }

                InvalidateWindow();

                this.Refresh();

                this.OnBorderStyleChanged(new EventArgs());
            }
        }

        /// <summary>
        /// Gets whether to render separately dropdown button or use common style for all the control.
        /// Explanation: Since textbox is separate control, its few pixels are not rendered
        /// for the control edge when BorderStyle.Fixed3D is set.
        /// </summary>
        [DefaultValue(false)]
        [Browsable(true)]
        [RefreshProperties(RefreshProperties.Repaint)]
        [Category("Appearance")]
        [Description("Determines if the dropdown button always has Fixed3D style or is using" +
                     " this controls BorderStyle.")]
        public bool ApplyBorderStyleToDropDownButton
        {
            get
            {
                return m_bApplyBorderStyleToDropDownButton;
            }
            set
            {
                m_bApplyBorderStyleToDropDownButton = value;
                FlatStyle newStyle = TranslateBorderStyleIntoFlatStyle(
                                        value ? BorderStyle : BorderStyle.Fixed3D);

                if (m_btnDropDown.FlatStyle != newStyle)
                {
                    m_btnDropDown.FlatStyle = newStyle;
                }
            }
        }

        /// <summary>
        /// Minimal number of pixels which dropdown will overlap editable box,
        /// when it is out if visible Rectangle.
        /// </summary>
        [DefaultValue(DEFAULT_DROPDOWN_OVERLAP)]
        [Browsable(true)]
        [Category("Behavior")]
        [Description("Minimum horizontal overlap between this control and its dropdown portion," +
                     " in pixels. Comes into play when this control goes outside of the visible" +
                     " display area.")]
        public int DropDownOverlap
        {
            get
            {
                return m_iOverlapDelta;
            }
            set
            {
                m_iOverlapDelta = value;
            }
        }

        /// <summary>
        /// Height in pixels of the dropdown form.
        /// If -1 then use dropdown's control preferred height.
        /// If no preferred height is available, use DefaultDropDownHeight.
        /// </summary>
        [Browsable(true)]
        [Description("The height, in pixels, of the dropdown portion of the control.")]
        [Category("Behavior")]
        public virtual int DropDownHeight
        {
            get
            {
                int result = m_iDropDownHeight;

                if (m_iDropDownHeight < 0)
                {
                    if (DropdownControl != null)
                    {
                        Size controlSize = DropdownControl.PreferredSize;

                        if (!controlSize.IsEmpty)
                         result = DropdownControl.PreferredSize.Height;
                        else
                            result = DefaultDropDownHeight;
                    }
                    else
                    {
                        result = DefaultDropDownHeight;
                    }

                }

                return result;
            }
            set
            {
                if (m_iDropDownHeight != value)
                {
                    m_iDropDownHeight = value;
                    OnDropDownHeightChanged(new EventArgs());
                }
            }
        }

        protected virtual bool ShouldSerializeDropDownHeight()
        {
            return !(DropDownHeight == DefaultDropDownHeight);
        }

        /// <summary>
        /// Width in pixels of the dropdown form.
        /// </summary>
        [Description("The width, in pixels, of the dropdown portion of the control.")]
        [Browsable(true)]
        [Category("Behavior")]
        public virtual int DropDownWidth
        {
            get
            {
                if (m_iDropDownWidth < 0)
                {
                    return Width;
                }
                else
                {
                    return m_iDropDownWidth;
                }
            }
            set
            {
                m_iDropDownWidth = value;
            }
        }

        protected virtual bool ShouldSerializeDropDownWidth()
        {
            return !(DropDownWidth == Width);
        }

        /// <summary>
        /// Turn on/off the mono-luminous shadow for the dropdown form.
        /// </summary>
        [Category("Appearance")]
        [DefaultValue(true)]
        [Browsable(true)]
        [Description("Indicates if dropdown portion of this control has a shadow.")]
        public bool DropShadowEnabled
        {
            get
            {
                return m_dropDownHostingControl.DropShadowEnabled;
            }
            set
            {
                m_dropDownHostingControl.DropShadowEnabled = value;
            }
        }

        /// <summary>
        /// When control looses the focus, is dropdown button hidden.
        /// If false, WidenControlOnShowDropDownButton is ignored.
        /// </summary>
        [Description("Is dropdown button hidden after control looses focus. If set to false, " +
                     "then WidenControlOnShowDropDownButton is ignored.")]
        [Category("Behavior")]
        [DefaultValue(false)]
        [Browsable(true)]
        [RefreshProperties(RefreshProperties.All)]
        public bool HideDropDownButtonOnLeave
        {
            get
            {
                return m_bHideButtonOnLeave;
            }
            set
            {
                m_btnDropDown.Visible = !value;

                m_bHideButtonOnLeave = value;

                if (value == false)
                {
                    WidenControlOnShowDropDownButton = false;
                }

                Padding newPadding = CalculateTextBoxPadding();

                if (m_textBoxPadding != newPadding)
                {
                    m_textBoxPadding = newPadding;

                    ResizeControls();

                    InvalidateWindow();
                }
            }
        }

        /// <summary>
        /// Widen control when it gets the focus and show dropdown button.
        /// Otherwise, add dropdown button before the control.
        /// </summary>
        [Description("Widen control to show dropdown button. " +
                     "If HideDropDownButtonOnLeave is set to false, " +
                     "then this property is ignored.")]
        [Browsable(true)]
        [DefaultValue(false)]
        [Category("Behavior")]
        public bool WidenControlOnShowDropDownButton
        {
            get
            {
                return m_bWidenControlOnShowDropDownButton;
            }
            set
            {
                if (value != m_bWidenControlOnShowDropDownButton)
                {
                    if (HideDropDownButtonOnLeave == false)
                    {
                        m_bWidenControlOnShowDropDownButton = false;

                        return;
                    }

                    if (m_btnDropDown.Visible == true)
                    {
                        Width += value ? m_btnDropDown.Width : -m_btnDropDown.Width;
                    }

                    m_bWidenControlOnShowDropDownButton = value;
                }
            }
        }

        /// <summary>
        /// Control's text property. Delegates to internal textbox.
        /// </summary>
        [Description("Text shown in the control")]
        [Category("Appearance")]
        [Browsable(true)]
        public override string Text
        {
            get
            {
                if (m_textBoxInternal == null)
                    return String.Empty;
                else
                    return m_textBoxInternal.Text;
            }

            set
            {
                if (m_textBoxInternal != null && (m_textBoxInternal.Text != value))
                {
                    m_textBoxInternal.Text = value;
                    base.Text = value;
                    if ((EditingControlDataGridView != null) && 
                        (EditingControlDataGridView.EditingControl == this))
                    {
                        // Tells DataGridView that Text property or the content 
                        // of the cell has changed.
                        EditingControlDataGridView.NotifyCurrentCellDirty(true);
                    }
                }
            }
        }
        public override Size GetPreferredSize(Size proposedSize)
        {
            Size prefSize = Size.Empty;
            if (m_textBoxInternal != null)
            {
                proposedSize.Width -= Math.Max(m_textBoxPadding.Left + m_textBoxPadding.Right + 2,
                                               0);
                proposedSize.Height -= Math.Max(m_textBoxPadding.Top + m_textBoxPadding.Bottom
                                                + 2, 0);
                prefSize = m_textBoxInternal.GetPreferredSize(proposedSize);
                prefSize.Width += m_textBoxPadding.Left + m_textBoxPadding.Right;
                prefSize.Height += m_textBoxPadding.Top + m_textBoxPadding.Bottom;
                prefSize = SizeFromClientSize(prefSize);
            }
            else
            {
                prefSize = base.GetPreferredSize(proposedSize);
            }
            return prefSize;
        }
        #endregion Control Public Interface

        #region Events
        /// <summary>
        /// Event raised just before DropDown pops up.
        /// </summary>
        /// <event type="System.EventHandler" />
        [Description("Occurs just before the drop-down portion of this control is shown.")]
        [Category("Behavior")]
        [Browsable(true)]
        public event EventHandler DroppingDown
        {
            add
            {
                m_droppingDownEvent = SafeDelegate.CombineUnique(m_droppingDownEvent, value);
            }
            remove
            {
                m_droppingDownEvent = SafeDelegate.Remove(m_droppingDownEvent, value);
            }
        }

        /// <summary>
        /// DroppingDown event handling interface function.
        /// </summary>
        /// <param name="args">Event arguments</param>
        protected virtual void OnDroppingDown(EventArgs args)
        {
            if (m_droppingDownEvent != null)
            {
                m_droppingDownEvent.Invoke(new object[] { this, args });
            }
        }

        /// <summary>
        /// Raised when DropDown is shown.
        /// </summary>
        /// <event type="System.EventHandler" />
        [Description("Occurs when the drop-down portion of this control is shown.")]
        [Category("Behavior")]
        [Browsable(true)]
        public event EventHandler DropDown
        {
            add
            {
                m_dropDownEvent = SafeDelegate.CombineUnique(m_dropDownEvent, value);
            }
            remove
            {
                m_dropDownEvent = SafeDelegate.Remove(m_dropDownEvent, value);
            }
        }

        /// <summary>
        /// DropDown event handling interface function.
        /// </summary>
        /// <param name="args">Event Arguments</param>
        protected virtual void OnDropDown(EventArgs args)
        {
            if (m_dropDownEvent != null)
            {
                m_dropDownEvent.Invoke(new object[] { this, args });
            }
        }

        /// <summary>
        /// Event raised when border style changes.
        /// </summary>
        /// <event type="System.EventHandler" />
        [Description("Event raised when BorderStyle changes.")]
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

        /// <summary>
        /// BorderStyleChanged event handling interface function.
        /// </summary>
        /// <param name="args">Event Arguments.</param>
        protected virtual void OnBorderStyleChanged(EventArgs args)
        {
            if (m_borderStyleChanged != null)
            {
                m_borderStyleChanged.Invoke(new object[] { this, args });
            }
        }

        /// <summary>
        /// Event raised when drop down is closing.
        /// </summary>
        [Description("Event raised when DropDownHeight changes ")]
        [Category("Behavior")]
        public event SageDropDownClosingEventHandler Closing
        {
            add
            {
                m_dropDownClosing = SafeDelegate.CombineUnique(m_dropDownClosing, value);
            }
            remove
            {
                m_dropDownClosing = SafeDelegate.Remove(m_dropDownClosing, value);
            }
        }

        /// <summary>
        /// Closing event handling interface function.
        /// </summary>
        /// <param name="args">Event Arguments.</param>
        protected virtual void OnClosing(SageDropDownClosingEventArgs args)
        {
            if (m_dropDownClosing != null)
            {
                m_dropDownClosing.Invoke(new object[] { this, args });
            }
        }

        /// <summary>
        /// Closed event handling interface function.
        /// </summary>
        /// <param name="e">Event Arguments.</param>
        protected virtual void OnClosed(SageDropDownClosedEventArgs e)
        {
        }

        /// <summary>
        /// Event raised when DropDownHeight changes.
        /// </summary>
        /// <event type="System.EventHandler" />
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

        /// <summary>
        /// DropDownHeightChanged event handling interface function.
        /// </summary>
        /// <param name="args">Event Arguments.</param>
        protected virtual void OnDropDownHeightChanged(EventArgs args)
        {
            if (m_dropDownHeightChanged!=null)
            {
                m_dropDownHeightChanged.Invoke(new object[] { this, args });
            }
        }
        #endregion Events

        #region Keeping Track of Drop Down Form
        /// <summary>
        /// Is drop down form visible.
        /// </summary>
        protected bool IsDropDownShown
        {
            get
            {
                return (m_dropDownHostingControl.Visible && m_dropDownHostingControl.Enabled) ;
            }
        }
        #endregion  Keeping Track of Drop Down Form

        #region Implementation

        /// <summary>
        /// Find the horizontal and vertical paddings for the textbox.
        /// Tries to match the native control as much as possible.
        /// </summary>
        /// <remarks>
        /// The native control (combobox in this instance) has the same padding 
        /// from any border style, does not matter.
        /// This is done to assure visual correctness.
        /// </remarks>
        protected virtual Padding CalculateTextBoxPadding()
        {
            Padding result = Padding.Empty;

            if (m_EditingControlDataGridView == null)
            {
                switch (BorderStyle)
                {
                    case BorderStyle.Fixed3D:
                        {
                            result.Left = 2;
                            result.Top = 1;
                            result.Right = 1;
                            result.Bottom = 4;
                            break;
                        }
                    case BorderStyle.FixedSingle:
                        {
                            result.Left = 2;
                            result.Top = 1;
                            result.Right = 1;
                            result.Bottom = 4;
                            break;
                        }

                    case BorderStyle.None:
                        {
                            result.Left = 0;
                            result.Top = 0;
                            result.Right = 0;
                            result.Bottom = 0;
                            break;
                        }
                }
            }
            else
            {
                switch (BorderStyle)
                {
                    case BorderStyle.Fixed3D:
                        {
                            result.Left = 2;
                            result.Top = 1;
                            result.Right = 1;
                            result.Bottom = 1;
                            break;
                        }
                    case BorderStyle.FixedSingle:
                        {
                            result.Left = 2;
                            result.Top = 1;
                            result.Right = 1;
                            result.Bottom = 1;
                            break;
                        }

                    case BorderStyle.None:
                        {
                            result.Left = 3;
                            result.Top = 2;
                            result.Right = 1;
                            result.Bottom = 1;
                            break;
                        }
                }
            }

            return result;
        }

        #region overrides

        /// <summary>
        /// Paint control's background: fill with background color.
        /// </summary>
        /// <param name="e"></param>
        protected override void OnPaintBackground(PaintEventArgs e)
        {
            // Important! If control is disabled, must be drawn with system control, 
            if (Enabled || m_bBackColorSetExplicitly)
            {
                using (Brush brush = new SolidBrush(BackColor))
                {
                    e.Graphics.FillRectangle(brush, ClientRectangle);
                }
            }
            else
            {
                e.Graphics.FillRectangle(SystemBrushes.Control, ClientRectangle);
            }
            // both button and textbox have their own surfaces, so they should be
            // rendered to get the drawing.
            m_btnDropDown.Refresh();
            if (m_textBoxInternal != null)
            {
                m_textBoxInternal.Refresh();
            }
        }

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);

            if (m_textBoxInternal != null)
            {
                m_textBoxInternal.Font = Font;
            }

            this.Invalidate();
        }

        /// <summary>
        /// Adjust postion of child controls after Layout event occurs.
        /// Important to keep here.
        /// </summary>
        /// <param name="e"></param>

        protected override void OnLayout(LayoutEventArgs e)
        {
            this.SuspendLayout();

            ResizeControls();
            base.OnLayout(e);

            this.ResumeLayout();
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            ResizeControls();
        }

        protected override void OnEnter(EventArgs e)
        {
            base.OnEnter(e);
            base.OnGotFocus(e);

            if (HideDropDownButtonOnLeave)
            {
                if (WidenControlOnShowDropDownButton)
                {
                    Width += m_btnDropDown.Width;
                    BringToFront();
                }
                m_btnDropDown.Visible = true;
            }
        }

        protected override void OnLeave(EventArgs e)
        {
            base.OnLostFocus(e);
            base.OnLeave(e);
            HideArrowDownButtonIfNeedTo();
        }

        protected override void OnLostFocus(EventArgs e)
        {
        }

        protected override void OnVisibleChanged(EventArgs e)
        {
            base.OnVisibleChanged(e);

            if (!Visible)
            {
                CloseDropDown(ToolStripDropDownCloseReason.CloseCalled);   
                HideArrowDownButtonIfNeedTo();    
            }
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);

            if (!Enabled)
            {
                CloseDropDown(ToolStripDropDownCloseReason.CloseCalled);
                HideArrowDownButtonIfNeedTo();
            }
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            //seems stupid, but need to transfer focus to textbox. if not, the user,
            // who clicked on textbox, must click one more time to get the textbox to
            // respond to the event.
            m_textBoxInternal.Focus();
        }

        protected override void OnSystemColorsChanged(EventArgs e)
        {
            base.OnSystemColorsChanged(e);

            ResizeControls();
            AdjustDropDownFormLocation();

            InvalidateWindow();

            m_btnDropDown.Invalidate();
        }

        public override  void ResetBackColor()
        {
            BackColor = DefaultBackColor;
            m_textBoxInternal.ResetBackColor();
            m_bBackColorSetExplicitly = false;
        }
        #endregion overrides

        /// <summary>
        /// Close current dropdown.
        /// </summary>
        /// <param name="reason">Reason. If reason is ToolStripDropDownCloseReason.AppFocusChange,
        /// dropdown is not closed.</param>
        protected virtual void CloseDropDown(ToolStripDropDownCloseReason reason)
        {
            m_dropDownHostingControl.Close(reason);
        }

        /// <summary>
        /// Show dropdown.
        /// </summary>
        /// <param name="bSelectAll">If drop down should select whole text.</param>
        protected virtual void ShowDropDown(bool bSelectAll)
        {
            OnDroppingDown(new EventArgs());

            m_dropDownHostingControl.SuspendLayout();

            Size dropDownSize = new Size(DropDownWidth, DropDownHeight);

            DropdownControl.MinimumSize = new Size(dropDownSize.Width, dropDownSize.Height);
            DropdownControl.MaximumSize = new Size(dropDownSize.Width, dropDownSize.Height);
            DropdownControl.Size = new Size(dropDownSize.Width, dropDownSize.Height);

            // normally DropdownControl would enforce those limits,
            // but it is in a different thread, so no. Must set explicitly here
            m_dropDownHostingControl.AdjustSize();

            Point dropDownLocation = GetDropDownFormLocation();

            m_dropDownHostingControl.ResumeLayout();

            if (dropDownLocation != Point.Empty)
            {
                m_dropDownHostingControl.Show(dropDownLocation);
                DropdownControl.Focus();
                m_textBoxInternal.Invalidate();

                OnDropDown(new EventArgs());

                m_btnDropDown.Enabled = false;
            }
        }

        /// <summary>
        /// Resize internal controls and possibly self.
        /// </summary>
        protected void ResizeControls()
        {
            if (m_textBoxInternal != null && IsHandleCreated)
            {
                SuspendLayout();

                int iBtnDropDownWidth = m_btnDropDown.Width;
                if (!m_btnDropDown.Visible)
                {
                    iBtnDropDownWidth = 0;
                }

                Size textBoxSize = new Size(ClientSize.Width - iBtnDropDownWidth -
                                            m_textBoxPadding.Left - m_textBoxPadding.Right,
                                            ClientSize.Height - m_textBoxPadding.Top -
                                            m_textBoxPadding.Bottom);

                
                m_textBoxInternal.Location = new Point(m_textBoxPadding.Left,
                                                       m_textBoxPadding.Top);

                if (m_textBoxInternal.Size != textBoxSize)
                {
                    m_textBoxInternal.Size = textBoxSize;
                }


                ResumeLayout(false);                
            }
        }

        #region Mouse controlling

        /// <summary>
        /// Remap events from internal controls
        /// </summary>
        private void RemapMouseEvents()
        {
            Control[] childs = new Control[] { m_textBoxInternal, m_btnDropDown };

            foreach (Control ctrl in childs)
            {
                ctrl.MouseUp += new MouseEventHandler(ChildControl_MouseUp);
                ctrl.MouseDown += new MouseEventHandler(ChildControl_MouseDown);
                ctrl.MouseClick += new MouseEventHandler(ChildControl_MouseClick);
                ctrl.MouseDoubleClick += new MouseEventHandler(ChildControl_MouseDoubleClick);
                ctrl.MouseMove += new MouseEventHandler(ChildControl_MouseMove);
                ctrl.MouseHover += new EventHandler(ChildControl_MouseHover);
            }
        }

        private void ChildControl_MouseUp(object sender, MouseEventArgs e)
        {
            OnMouseUp(AdjustMouseLocation(sender, e));
        }

        private void ChildControl_MouseDown(object sender, MouseEventArgs e)
        {
            OnMouseDown(AdjustMouseLocation(sender, e));
        }

        private void ChildControl_MouseClick(object sender, MouseEventArgs e)
        {
            OnMouseClick(AdjustMouseLocation(sender, e));
        }

        private void ChildControl_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            OnMouseDoubleClick(AdjustMouseLocation(sender, e));
        }

        private void ChildControl_MouseMove(object sender, MouseEventArgs e)
        {
            OnMouseMove(AdjustMouseLocation(sender, e));
        }

        private void ChildControl_MouseHover(object sender, EventArgs e)
        {
            OnMouseHover(e);
        }

        #endregion

        
        /// <summary>
        /// Translates a mouse location from a child control into this control's
        /// client coordinates.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private MouseEventArgs AdjustMouseLocation(object sender, MouseEventArgs e)
        {
            Control control = sender as Control;
            Point location = PointToClient(control.PointToScreen(e.Location));
            MouseEventArgs newEvt = new MouseEventArgs(e.Button, e.Clicks, location.X, location.Y,
                                                        e.Delta);
            return newEvt;
        }

  

        /// <summary>
        /// Convert this control's border style into native control's FlatStyle.
        /// </summary>
        /// <param name="style">Border style.</param>
        private FlatStyle TranslateBorderStyleIntoFlatStyle(BorderStyle style)
        {
            FlatStyle translated = FlatStyle.Standard;
            
            switch (style)
            {
                case BorderStyle.Fixed3D:
                    {
                        translated = FlatStyle.Standard;
                        break;
                    }
                case BorderStyle.FixedSingle:
                    {
                        translated = FlatStyle.Flat;
                        break;
                    }
                case BorderStyle.None:
                    {
                        translated = FlatStyle.Popup;
                        break;
                    }
            }

            return translated;
        }

        private void m_btnDropDown_MouseClick(object sender, MouseEventArgs e)
        {
            ShowDropDown(true);
        }

        private void HideArrowDownButtonIfNeedTo()
        {
            if (HideDropDownButtonOnLeave == true)
            {
                if (WidenControlOnShowDropDownButton == true && m_btnDropDown.Visible)
                {
                    Width -= m_btnDropDown.Width;
                }

                m_btnDropDown.Visible = false;
            }
        }

        private void m_textBox_SizeChanged(object sender, EventArgs e)
        {
            if (this.IsHandleCreated)
            {
                int iBtnDropDownWidth = m_btnDropDown.Width;
                if (!m_btnDropDown.Visible)
                {
                    iBtnDropDownWidth = 0;
                }

                Size newSize = new Size(m_textBoxInternal.Width + iBtnDropDownWidth +
                                        m_textBoxPadding.Left + m_textBoxPadding.Right,
                                        m_textBoxInternal.Height + m_textBoxPadding.Top +
                                        m_textBoxPadding.Bottom);
                Size realClientSize = SizeFromClientSize(newSize);

                if (Size != realClientSize)
                {
                    Size = realClientSize;
                }
            }
        }

        /// <summary>
        /// If dropdown is shown, hide it.
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">MouseEventArgs</param>
        protected virtual void process_TextBox_MouseClick(object sender, MouseEventArgs e)
        {
            if (IsDropDownShown)
            {
                CloseDropDown(ToolStripDropDownCloseReason.CloseCalled);
            }
        }

        private void m_dropDownForm_Closed(object sender, ToolStripDropDownClosedEventArgs e)
        {
            SageDropDownClosedEventArgs closedEvtArgs = new SageDropDownClosedEventArgs((SageDropDownCloseReason)e.CloseReason);
            OnClosed(closedEvtArgs);

            m_btnDropDown.Enabled = true;
            m_textBoxInternal.Focus();
        }

        private void m_dropDownForm_Closing(object sender, ToolStripDropDownClosingEventArgs e)
        {
            SageDropDownClosingEventArgs closingEvtArgs = new SageDropDownClosingEventArgs((SageDropDownCloseReason)e.CloseReason);
            OnClosing(closingEvtArgs);
            e.Cancel = closingEvtArgs.Cancel;
        }

        private void AdjustDropDownFormLocation()
        {
            if (IsDropDownShown)
            {
                Point newPoint = GetDropDownFormLocation();
                if (newPoint != Point.Empty )
                {
                    m_dropDownHostingControl.Location = newPoint;
                }
                else
                {
                    CloseDropDown(ToolStripDropDownCloseReason.CloseCalled);
                }
            }
        }

        /// <summary>
        /// Calculates the screen location of the dropdown form.
        /// </summary>
        /// <returns>Location, or Point.Empty if no screen holds the control.</returns>
        private Point GetDropDownFormLocation()
        {
            Point pt = Location;
            pt.Y += Height; //calculate bottom left corner of control

            pt = Parent.PointToScreen(pt);

            // Ignore horizontal workspace issues for now;
            // just keep the rectangle in the available workspace.
            Rectangle editBoxRectangle = FindCurrentScreen(
                RectangleToScreen(m_textBoxInternal.Bounds));

            // editBoxRectangle can contain 2 monitors which are adjacent and
            // can be considered as a single monitor: horizontal case is straitforward,
            // bug vertical monitors can be also handled.
            if (editBoxRectangle != Rectangle.Empty)
            {
                Point ptImaginary = pt;

                if ((pt.Y + m_dropDownHostingControl.Height) > (editBoxRectangle.Y +
                                                                editBoxRectangle.Height))
                {
                    pt.Y -= (m_dropDownHostingControl.Height + Height);
                }
                if ((pt.X + m_dropDownHostingControl.Width) > (editBoxRectangle.X +
                                                              editBoxRectangle.Width))
                {
                    pt.X = editBoxRectangle.X + editBoxRectangle.Width -
                           m_dropDownHostingControl.Width;
                    int iDeltaPos = ptImaginary.X - m_dropDownHostingControl.Width +
                                    m_iOverlapDelta;
                    if (pt.X < iDeltaPos)
                    {
                        pt.X = iDeltaPos;
                    }

                }
                if (pt.X < editBoxRectangle.X)
                {
                    pt.X = editBoxRectangle.X;
                    int iDeltaPos = ptImaginary.X + Width - m_iOverlapDelta;
                    if (pt.X > iDeltaPos)
                    {
                        pt.X = iDeltaPos;
                    }
                }
            }
            else
            {
                pt = Point.Empty;
            }

            return pt;
        }

        /// <summary>
        /// Determine parent monitor Rectangle.
        /// </summary>
        /// <param name="editBoxRect">Current coordinates of editing control.</param>
        /// <returns>Rectangle</returns>
        private Rectangle FindCurrentScreen(Rectangle editBoxRect)
        {
            Rectangle parentRect = Rectangle.Empty;

            foreach (Rectangle rect in s_desktopWorkingAreas)
            {
                if (rect.Contains(editBoxRect))
                {
                    parentRect = rect;
                    break;
                }
            }

            if (parentRect.IsEmpty && s_desktopCommon.Contains(editBoxRect))
            {
                parentRect = s_desktopCommon;
            }

            if (parentRect.IsEmpty)
            {
                bool found = false;
                Point[] pts = new Point[]  { new Point(editBoxRect.Left, editBoxRect.Bottom), 
                                  new Point(editBoxRect.Left, editBoxRect.Top),
                                  new Point(editBoxRect.Right, editBoxRect.Top),
                                  new Point(editBoxRect.Right, editBoxRect.Bottom)
                                };

                for (int j = 0; j < pts.Length && !found; j++)
                {
                    foreach (Rectangle rect in s_desktopWorkingAreas)
                    {
                        if (rect.Contains(pts[j]))
                        {
                            parentRect = rect;
                            found = true;
                            break;
                        }
                    }
                }
            }
            return parentRect;
        }
        #endregion Implemenatation

		#region ISageStatusString Members

		/// <summary>
		/// Optional status string for the control.
		/// </summary>
		/// <remarks>
		/// Defaults to null.
		/// </remarks>
		[Description("")]
		[Category("Behavior")]
		[DefaultValue(null)]
		public virtual string StatusString
		{
			get
			{
				return m_StatusString;
			}
			set
			{
				m_StatusString = value;
			}
		}
		#endregion

		#region IDataGridViewEditingControl Members

		/// <summary>
		/// Applies the style of the cell to the control being edited.
		/// </summary>
		/// <param name="dataGridViewCellStyle">Style of the cell being edited.</param>
		public virtual void ApplyCellStyleToEditingControl(DataGridViewCellStyle dataGridViewCellStyle)
		{
			if (dataGridViewCellStyle != null)
			{
				this.Padding = dataGridViewCellStyle.Padding;
				this.Font = dataGridViewCellStyle.Font;
				this.BackColor = dataGridViewCellStyle.BackColor;
				this.ForeColor = dataGridViewCellStyle.ForeColor;
			}
		}

		/// <summary>
		/// DataGridView hosting this editing control.
		/// Will be null if not populated/assigned.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual DataGridView EditingControlDataGridView
		{
			get { return m_EditingControlDataGridView; }
			set { m_EditingControlDataGridView = value; }
		}


		/// <summary>
		/// Formatted text in the control.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual object EditingControlFormattedValue
		{
			get
			{
				return this.Text;
			}
			set
			{
				this.Text = value.ToString();
			}
		}

		/// <summary>
		/// Determines the row that the cell resides in.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public virtual int EditingControlRowIndex
		{
			get
			{
				return m_EditingControlRowIndex;
			}
			set
			{
				m_EditingControlRowIndex = value;
			}
		}

		/// <summary>
		/// Reflects whether the value of the cell being edited has changed
		/// (dirty or not). Must be overridden in derived classes.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool EditingControlValueChanged
		{
			get
			{
				throw new Exception("The method or operation is not implemented by this class. Must be " +
								"overriden in the derived class");
			}
			set
			{
				throw new Exception("The method or operation is not implemented by this class. Must be " +
								"overriden in the derived class");
			}
		}

		/// <summary>
		///  Determines whether a key should be processed by this editing control 
		///  instead of the parent DataGridView. Keys listed in m_InputKeysWanted 
		///  are always processed by this control; otherwise the key goes to the 
		///  control only if the DataGridView does not want it.
		/// </summary>
		/// <param name="keyData">The key for which to check whether the parent is interested in.</param>
		/// <param name="dataGridViewWantsInputKey">Indicates whether the hosting DataGridView
		/// wants to process the key.</param>
		public virtual bool EditingControlWantsInputKey(Keys keyData, bool dataGridViewWantsInputKey)
		{
			bool result = !dataGridViewWantsInputKey;

			if (m_InputKeysWanted != null)
			{
				foreach (Keys key in m_InputKeysWanted)
				{
					if ((keyData & key) == key)
					{
						return true;
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Cursor used over the editing panel.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual Cursor EditingPanelCursor
		{
			get
			{
				return DefaultCursor;
			}
		}

		/// <summary>
		/// Returns the formatted text of the control.
		/// </summary>
		/// <param name="context">Arguments can be ignored currently.</param>
		/// <returns>Reformatted text ready to reinsert for editing.</returns>
		public virtual object GetEditingControlFormattedValue(DataGridViewDataErrorContexts context)
		{
			return Text;
		}

		/// <summary>
		/// Prepares the control for editing. Must be overridden in derived classes.
		/// </summary>
		/// <param name="selectAll">Whether all text should be selected.</param>
		public virtual void PrepareEditingControlForEdit(bool selectAll)
		{
			throw new Exception("The method or operation is not implemented.");
		}

		/// <summary>
		/// The editing control is not repositioned when the value changes.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public virtual bool RepositionEditingControlOnValueChange
		{
			get
			{
				return false;
			}
		}
		#endregion

		#region Non client area related routines

		protected override void WndProc(ref Message m)
		{
			switch (m.Msg)
			{
				case Win32.WM_NCPAINT:
					{
						if (System.Windows.Forms.TextBoxRenderer.IsSupported
							&& BorderStyle == BorderStyle.Fixed3D)
						{
							PaintNonClientArea(m.HWnd, m.WParam);
							m.Result = (IntPtr)Win32.TRUE;
							return;
						}
						break;
					}
				case Win32.WM_NCCALCSIZE:
					{
						PaintNonClientArea(m.HWnd, m.WParam);
						m.Result = (IntPtr)Win32.TRUE;

						return;
					}
				case Win32.WM_MOUSEWHEEL:
					{
						if (HandleMouseWeelMessage(ref m))
						{
							m.Result = (IntPtr)Win32.TRUE;
							return;
						}
						break;
					}
			}
			base.WndProc(ref m);
		}

		private bool HandleMouseWeelMessage(ref Message m)
		{
			int z = Win32.HiWord(unchecked((int)m.WParam.ToInt64()));
			int fwKeys = Win32.LoWord(unchecked((int)m.WParam.ToInt64()));
			MouseButtons button = MouseButtons.None;
			if ((fwKeys & Win32.MK_LBUTTON) == Win32.MK_LBUTTON)
			{
				button = MouseButtons.Left;
			}
			else if ((fwKeys & Win32.MK_RBUTTON) == Win32.MK_RBUTTON)
			{
				button = MouseButtons.Right;
			}
			else if ((fwKeys & Win32.MK_MBUTTON) == Win32.MK_MBUTTON)
			{
				button = MouseButtons.Middle;
			}
			else if ((fwKeys & Win32.MK_XBUTTON1) == Win32.MK_XBUTTON1)
			{
				button = MouseButtons.XButton1;
			}
			else if ((fwKeys & Win32.MK_XBUTTON2) == Win32.MK_XBUTTON2)
			{
				button = MouseButtons.XButton2;
			}
			//According to MSDN, wParam interperetation is specified as:
			// The low-order word indicates whether various 
			// virtual keys are down. 
			// The high-order word indicates the distance the wheel is rotated
			int x = Win32.LoWord(unchecked((int)m.LParam.ToInt64()));
			int y = Win32.HiWord(unchecked((int)m.LParam.ToInt64()));
			int clicks = 0;
			MouseEventArgs e = new MouseEventArgs(button,
							clicks, x, y, z);

			return ScrollControl(e); 
		}

		protected virtual bool ScrollControl(MouseEventArgs e)
		{
			return false;
		}

		// Unfortunately draws borders Black and not gray, so this method
		// is currently very(!) kludgy:
		// Had to set BorderStyle of the inner textbox to FixedSingle
		// and then draw the borders by my own.
		#region Paint Non Client Area

		/// <summary>
		/// Does the ugly painting job.
		/// </summary>
		private void PaintNonClientArea(IntPtr hWnd, IntPtr hRgn)
		{
			Win32.RECT prcWindow;
			prcWindow = new Win32.RECT();

			try
			{
				if (Win32.GetWindowRect(hWnd, ref prcWindow) != 0)
				{
					Rectangle bounds = new Rectangle(0, 0,
						prcWindow.right - prcWindow.left,		// calculate width
						prcWindow.bottom - prcWindow.top);      // calculate height

					if (bounds.Width * bounds.Height > 0)
					{
						Region clipRegion = null;
						if (hRgn != (IntPtr)1)
						{
							// Converts a region we get from the system into a .NET region we can use
							clipRegion = Region.FromHrgn(hRgn);
						}

						// Gets the device context for the window
						// (DCX_WINDOW | DCX_CACHE | DCX_CLIPSIBLINGS | DCX_INTERSECTRGN)
						IntPtr hWndDC = Win32.GetDCEx(hWnd, hRgn, 0x93u);

						if (hWndDC != IntPtr.Zero)
						{
							// Creates a .NET graphics object from the device context
							using(Graphics g = Graphics.FromHdc(hWndDC))
							{
								OnNonClientAreaPaint(new NonClientPaintEventArgs(g, bounds, clipRegion));
							}
							Win32.ReleaseDC(Handle, hWndDC);
						}
					}
				}
			}
			catch (Exception)
			{
				// painting failures are ignored silently
			}
		}

		/// <summary>
		/// Event arguments for non client area events
		/// </summary>
		public class NonClientPaintEventArgs : EventArgs
		{
			private Rectangle _bounds;
			private Region _clipRegion;
            private Graphics _graphics;

			/// <summary>
			/// Cosntructor for NonClientPaintEvencArgs.
			/// </summary>
			/// <param name="g">Graphics from window's DC.</param>
			/// <param name="bounds">Window bounds rectangle.</param>
			/// <param name="clipRegion">Indicates the cliping region for paint.</param>
			public NonClientPaintEventArgs(Graphics g, Rectangle bounds, Region clipRegion)
			{
				_graphics = g;
				_bounds = bounds;
				_clipRegion = clipRegion;
			}

			/// <summary>
			/// Gets window bounds rectangle.
			/// </summary>
			public Rectangle Bounds
			{
				get { return _bounds; }
			}

			/// <summary>
			/// Gets clipping region for the window.
			/// </summary>
			public Region ClipRegion
			{
				get { return _clipRegion; }
			}

			/// <summary>
			/// Gets graphics from window's DC.
			/// </summary>
			public Graphics Graphics
			{
				get { return _graphics; }
			}
		}

		/// <summary>
		/// This is being a routine to paint the border, as Visual Styles cannot
		/// paint 3D border for the TextBox control, only for whole control,
		/// and we need it for the inner text box. So we need not visual renderer,
		/// but native, to do TextBoxRenderer.DrawTextBoxBackgroumd(g, bounds, enabled)
		/// routine.
		/// So now we must do it ourselves and is sooo ugly.
		/// </summary>
		protected virtual void OnNonClientAreaPaint(NonClientPaintEventArgs evtArgs)
		{
			if (System.Windows.Forms.TextBoxRenderer.IsSupported 
				&& BorderStyle == BorderStyle.Fixed3D)
			{
				TextBoxState txbState = Enabled ? TextBoxState.Normal : TextBoxState.Disabled;

				System.Windows.Forms.TextBoxRenderer.DrawTextBox(
					evtArgs.Graphics,
					evtArgs.Bounds,
					txbState);
			}
		}

		#endregion
		

		/// <summary>
		/// Small routine to force re-rendering the whole control on
		/// the screen.
		/// </summary>
		protected void InvalidateWindow()
		{
			if (!this.IsDisposed && IsHandleCreated)
			{
				// SWP_FRAMECHANGED | SWP_NOOWNERZORDER | SWP_NOACTIVATE |
				// SWP_NOZORDER | SWP_NOMOVE | SWP_NOSIZE
				Win32.SetWindowPos(this.Handle, (IntPtr)0,
									0, 0, 0, 0,
									0x237);

				// RDW_FRAME | RDW_INVALIDATE | RDW_UPDATENOW
				Win32.RedrawWindow(this.Handle, (IntPtr)0, (IntPtr)0, 
									0x501u);
				m_btnDropDown.Invalidate();

			}
		}
		#endregion Non client area related routines

        #region  IDisposeable
        protected override void Dispose(bool disposing) 
        {        
            if( disposing )
            {
                if (components != null)
                    components.Dispose();
            }
            base.Dispose( disposing );
        }
        #endregion IDisposeable

        #region Designer generated code

        private void InitializeComponent()
        {
            // 
            // m_btnDropDown
            // 
            m_btnDropDown = new SageDropDownButton();
            this.SuspendLayout();
            m_btnDropDown.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            m_btnDropDown.BackColor = System.Drawing.SystemColors.Control;
            m_btnDropDown.Cursor = System.Windows.Forms.Cursors.Hand;
            m_btnDropDown.ForeColor = System.Drawing.SystemColors.ControlText;
            m_btnDropDown.Location = new System.Drawing.Point(0, 0);
            m_btnDropDown.Name = "m_btnDropDown";
            m_btnDropDown.Size = new System.Drawing.Size(DEFAULT_DROPDOWN_BUTTON_WITH, 23);
            m_btnDropDown.TabIndex = 0;
            m_btnDropDown.TabStop = false;
            m_btnDropDown.UseVisualStyleBackColor = true;
            this.Controls.Add(m_btnDropDown);
            this.Name = "DataSelectionCompositeControl";
            this.Size = new System.Drawing.Size(172, 25);
            this.ResumeLayout(false);
        }

        #endregion Designer generated code
    }
}
