using System;
using System.Globalization;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;

using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Represents a <see cref="SageDecimalEdit"/> control that can be hosted in a datagrid <see cref="SageEditColumn"/>
    /// </summary>
    public class SageDecimalEditGridCell
        : SageNumericEditGridCell<decimal, SageDecimalEdit, SageDecimalParser>, ISageDecimalEdit
    {
        SafeDelegate m_autoDecimalPositionChanged;

        /// <summary>
        /// Creates a new instance of the <see cref="SageDecimalEditGridCell"/> class
        /// </summary>
        public SageDecimalEditGridCell()
            : base()
        {
        }

        /// <summary>
        /// Gets the type of the hosted control
        /// </summary>
        public override Type EditType
        {
            get { return typeof(SageDecimalEdit); }
        }

        /// <summary>
        /// Gets/Sets the color of a negative value
        /// </summary>
        [Category("Appearance")]
        [Description("optional color for negative numbers")]
        public Color NegativeColor
        {
            get { return this.InternalDecimalStyle.NegativeColor; }
            set
            {
                if (this.InternalDecimalStyle.NegativeColor != value)
                {
                    VerifyCustomStyle();
                    this.InternalDecimalStyle.NegativeColor = value;
                    OnNegativeColorChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Gets/Sets the color of a positive value
        /// </summary>
        [Category("Appearance")]
        [Description("optional color for positive numbers")]
        public Color PositiveColor
        {
            get { return this.InternalDecimalStyle.PositiveColor; }
            set
            {
                if (this.InternalDecimalStyle.PositiveColor != value)
                {
                    VerifyCustomStyle();
                    this.InternalDecimalStyle.PositiveColor = value;
                    OnPositiveColorChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Gets/Sets the setting for automatic decimal position in numeric edit
        /// </summary>
        [DefaultValue(0)]
        [Category("Appearance")]
        [RefreshPropertiesAttribute(RefreshProperties.All)]
        [Description("automatic decimal positioning")]
        public virtual UInt32
            AutoDecimalPosition
        {
            get { return this.InternalDecimalStyle.AutoDecimalPosition; }
            set
            {
                if (this.InternalDecimalStyle.AutoDecimalPosition != value)
                {
                    VerifyCustomStyle();
                    this.InternalDecimalStyle.AutoDecimalPosition = value;
                    OnAutoDecimalPositionChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Gets/Sets the display format rules for the value displayed when the control is read-only.
        /// </summary>
        [DefaultValue(DecimalFormatMode.Numeric)]
        [Category("Appearance")]
        [RefreshPropertiesAttribute(RefreshProperties.All)]
        [Description("define which format rules to apply when displaying the value ")]
        public DecimalFormatMode
            DisplayFormatMode
        {
            get { return this.InternalDecimalStyle.DisplayFormatMode; }
            set
            {
                if (this.InternalDecimalStyle.DisplayFormatMode != value)
                {
                    VerifyCustomStyle();
                    this.InternalDecimalStyle.DisplayFormatMode = value;
                    OnDisplayFormatModeChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Gets/Sets the display format rules for the edited value.
        /// </summary>
        [DefaultValue(DecimalFormatMode.Numeric)]
        [Category("Appearance")]
        [RefreshPropertiesAttribute(RefreshProperties.All)]
        [Description("define which format rules to apply when editing the value ")]
        public DecimalFormatMode
            EditFormatMode
        {
            get { return this.InternalDecimalStyle.EditFormatMode; }
            set
            {
                if (this.InternalDecimalStyle.EditFormatMode != value)
                {
                    VerifyCustomStyle();
                    this.InternalDecimalStyle.EditFormatMode = value;
                    OnEditFormatModeChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Called when AutoDecimalPosition changes
        /// </summary>
        /// <param name="e">Event arguments</param>
        protected virtual void OnAutoDecimalPositionChanged(EventArgs e)
        {
            if (m_autoDecimalPositionChanged != null)
                m_autoDecimalPositionChanged.Invoke(this, e);
        }

        /// <summary>
        /// Event fired when AutoDecimalPosition changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when AutoDecimalPosition value changes")]
        public event EventHandler AutoDecimalPositionChanged
        {
            add { m_autoDecimalPositionChanged = SafeDelegate.CombineUnique(m_autoDecimalPositionChanged, value); }
            remove { m_autoDecimalPositionChanged = SafeDelegate.Remove(m_autoDecimalPositionChanged, value); }
        }

        /// <summary>
        /// Called when the negative color changes
        /// </summary>
        /// <param name="e">Event arguments</param>
        protected virtual void OnNegativeColorChanged(EventArgs e)
        {
            if (m_negativeColorChanged != null)
                m_negativeColorChanged.Invoke(this, e);
            Invalidate();
        }
        SafeDelegate m_negativeColorChanged;
        /// <summary>
        /// Event raised when the negative color changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the negative color changes")]
        public event EventHandler NegativeColorChanged
        {
            add { m_negativeColorChanged = SafeDelegate.CombineUnique(m_negativeColorChanged, value); }
            remove { m_negativeColorChanged = SafeDelegate.Remove(m_negativeColorChanged, value); }
        }

        /// <summary>
        /// Called when the positive color changes
        /// </summary>
        /// <param name="e">Event arguments</param>
        protected virtual void OnPositiveColorChanged(EventArgs e)
        {
            if (m_positiveColorChanged != null)
                m_positiveColorChanged.Invoke(this, e);
            Invalidate();
        }
        SafeDelegate m_positiveColorChanged;
        /// <summary>
        /// Called when the positive color changes 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the positive color changes")]
        public event EventHandler PositiveColorChanged
        {
            add { m_positiveColorChanged = SafeDelegate.CombineUnique(m_positiveColorChanged, value); }
            remove { m_positiveColorChanged = SafeDelegate.Remove(m_positiveColorChanged, value); }
        }

        /// <summary>
        /// Called when the display format mode changes 
        /// </summary>
        /// <param name="e">Event arguments</param>
        protected virtual void OnDisplayFormatModeChanged(EventArgs e)
        {
            if (m_displayFormatModeChanged != null)
                m_displayFormatModeChanged.Invoke(this, e);
            Invalidate();
        }
        SafeDelegate m_displayFormatModeChanged;
        /// <summary>
        /// Called when the display format mode changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the Display Format Mode changes")]
        public event EventHandler DisplayFormatModeChanged
        {
            add { m_displayFormatModeChanged = SafeDelegate.CombineUnique(m_displayFormatModeChanged, value); }
            remove { m_displayFormatModeChanged = SafeDelegate.Remove(m_displayFormatModeChanged, value); }
        }

        /// <summary>
        /// Called when the edit format mode changes
        /// </summary>
        /// <param name="e">Event arguments</param>
        protected virtual void OnEditFormatModeChanged(EventArgs e)
        {
            if (m_editFormatModeChanged != null)
                m_editFormatModeChanged.Invoke(this, e);
            Invalidate();
        }
        SafeDelegate m_editFormatModeChanged;
        /// <summary>
        /// Called when the edit format mode changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the Edit Format Mode changes")]
        public event EventHandler EditFormatModeChanged
        {
            add { m_editFormatModeChanged = SafeDelegate.CombineUnique(m_editFormatModeChanged, value); }
            remove { m_editFormatModeChanged = SafeDelegate.Remove(m_editFormatModeChanged, value); }
        }

        /// <summary>
        /// Override control painting to support coloring positive/negative numbers
        /// </summary>
        /// <param name="graphics">graphic object to draw on</param>
        /// <param name="clipBounds">bounding rectangle</param>
        /// <param name="cellBounds">cell area</param>
        /// <param name="rowIndex">associated row index</param>
        /// <param name="cellState">cell state</param>
        /// <param name="value">cell value</param>
        /// <param name="formattedValue">cell formatted value</param>
        /// <param name="errorText">error message</param>
        /// <param name="cellStyle">cell style</param>
        /// <param name="advancedBorderStyle">border style</param>
        /// <param name="paintParts">paint attributes</param>
        protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex, DataGridViewElementStates cellState, object value, object formattedValue, string errorText, DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
        {
            if (value != null)
            {
                decimal? val = value as decimal?;
                if (val.HasValue)
                {
                    if ((PositiveColor != Color.Empty) && (val.GetValueOrDefault() >= 0) && val.HasValue)
                    {
                        cellStyle.ForeColor = PositiveColor;
                        cellStyle.SelectionForeColor = PositiveColor;
                    }
                    else
                        if ((NegativeColor != Color.Empty) && (val.GetValueOrDefault() < 0) && val.HasValue)
                        {
                            cellStyle.ForeColor = NegativeColor;
                            cellStyle.SelectionForeColor = NegativeColor;
                        }
                }
            }

            base.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts);
        }

        /// <summary>
        /// Gets/Sets the structure holding style info for the hosted control
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        public SageDecimalEditStyle
            ExtendedDecimalStyle
        {
            get
            {
                return this.ExtendedStyle as SageDecimalEditStyle;
            }
            set
            {
                this.ExtendedStyle = value;
            }
        }

        internal SageDecimalEditStyle
            InternalDecimalStyle
        {
            get
            {
                return this.InternalStyle as SageDecimalEditStyle;
            }
            set
            {
                this.InternalStyle = value;
            }
        }

        /// <summary>
        /// Creates an extended style structure for the control. Extended style allows for customizing control/cell display settings
        /// </summary>
        /// <returns>A new <see cref="SageDecimalEditStyle"/> structure</returns>
        public override SageTextBoxStyle CreateExtendedStyle()
        {
            return new SageDecimalEditStyle();
        }

        /// <summary>
        /// Gets the parsing capabilities of the associated numeric parser
        /// </summary>
        protected override NumberStyles ParserHints
        {
            get
            {
                if (this.EditFormatMode == DecimalFormatMode.Currency)
                    return NumberStyles.Currency;
                else
                    if (this.EditFormatMode == DecimalFormatMode.Numeric)
                        return NumberStyles.Number;
                    else
                        return NumberStyles.Any;
            }
        }
    }

    /// <summary>
    /// Base class for all SageSignedIntegerEditGridCell-derived controls
    /// </summary>
    /// <typeparam name="T">The value type</typeparam>
    /// <typeparam name="C">A <see cref="SageSignedIntegerEdit{T,P}"/> control that is the edit template for this cell</typeparam>
    /// <typeparam name="P">The numeric parser class associated with <typeparamref name="T"/></typeparam>
    [ToolboxItem(false)]
    public class SageSignedIntegerEditGridCell<T, C, P> : SageNumericEditGridCell<T, C, P>, ISageSignedNumericEdit, ISageIntegerEdit
        where T : struct, IComparable<T>
        where C : SageSignedIntegerEdit<T, P>
        where P : class, ISageNumericParser<T>, new()
    {
        /// <summary>
        /// Creates a new instance of the <see cref="SageSignedIntegerEditGridCell{T,C,P}"/> class
        /// </summary>
        public SageSignedIntegerEditGridCell()
            : base()
        {
        }

        /// <summary>
        /// Gets/Sets the style structure for the control
        /// </summary>
        [Browsable(false)]
        internal SageSignedIntegerEditStyle<T>
            InternalSignedIntegerStyle
        {
            get
            {
                return this.InternalStyle as SageSignedIntegerEditStyle<T>;
            }
            set
            {
                this.InternalStyle = value;
            }
        }

        /// <summary>
        /// Gets/Sets the extended style structure for the control
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public SageSignedIntegerEditStyle<T>
            ExtendedSignedIntegerStyle
        {
            get
            {
                return this.ExtendedStyle as SageSignedIntegerEditStyle<T>;
            }
            set
            {
                this.ExtendedStyle = value;
            }
        }

        /// <summary>
        /// Gets/Sets the color used for negative number display
        /// </summary>
        [Category("Appearance"),
        Description("optional color for negative numbers")]
        public Color NegativeColor
        {
            get { return this.InternalSignedIntegerStyle.NegativeColor; }
            set
            {
                if (this.InternalSignedIntegerStyle.NegativeColor != value)
                {
                    VerifyCustomStyle();
                    this.InternalSignedIntegerStyle.NegativeColor = value;
                    OnNegativeColorChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Gets/Sets the color used for positive number display
        /// </summary>
        [Category("Appearance"),
        Description("optional color for positive numbers")]
        public Color PositiveColor
        {
            get { return this.InternalSignedIntegerStyle.PositiveColor; }
            set
            {
                if (this.InternalSignedIntegerStyle.PositiveColor != value)
                {
                    VerifyCustomStyle();
                    this.InternalSignedIntegerStyle.PositiveColor = value;
                    OnPositiveColorChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Gets/Sets the display format rules for the value displayed when the control is read-only.
        /// </summary>
        [DefaultValue(IntegerFormatMode.Numeric)]
        [Category("Appearance")]
        [RefreshPropertiesAttribute(RefreshProperties.All)]
        [Description("define which format rules to apply when displaying the value ")]
        public IntegerFormatMode
            DisplayFormatMode
        {
            get { return this.InternalSignedIntegerStyle.DisplayFormatMode; }
            set
            {
                if (this.InternalSignedIntegerStyle.DisplayFormatMode != value)
                {
                    VerifyCustomStyle();
                    this.InternalSignedIntegerStyle.DisplayFormatMode = value;
                    OnDisplayFormatModeChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Gets/Sets the display format rules for the edited value.
        /// </summary>
        [DefaultValue(IntegerFormatMode.Numeric)]
        [Category("Appearance")]
        [RefreshPropertiesAttribute(RefreshProperties.All)]
        [Description("define which format rules to apply when editing the value ")]
        public IntegerFormatMode
            EditFormatMode
        {
            get { return this.InternalSignedIntegerStyle.EditFormatMode; }
            set
            {
                if (this.InternalSignedIntegerStyle.EditFormatMode != value)
                {
                    VerifyCustomStyle();
                    this.InternalSignedIntegerStyle.EditFormatMode = value;
                    OnEditFormatModeChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Called when the negative color changes
        /// </summary>
        /// <param name="e">Event arguments</param>
        protected virtual void OnNegativeColorChanged(EventArgs e)
        {
            if (m_negativeColorChanged != null)
                m_negativeColorChanged.Invoke(this, e);
            Invalidate();
        }
        SafeDelegate m_negativeColorChanged;
        /// <summary>
        /// Event raised when the negative color changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the negative color changes")]
        public event EventHandler NegativeColorChanged
        {
            add { m_negativeColorChanged = SafeDelegate.CombineUnique(m_negativeColorChanged, value); }
            remove { m_negativeColorChanged = SafeDelegate.Remove(m_negativeColorChanged, value); }
        }

        /// <summary>
        /// Called when the positive color changes
        /// </summary>
        /// <param name="e">Event arguments</param>
        protected virtual void OnPositiveColorChanged(EventArgs e)
        {
            if (m_positiveColorChanged != null)
                m_positiveColorChanged.Invoke(this, e);
            Invalidate();
        }
        SafeDelegate m_positiveColorChanged;
        /// <summary>
        /// Called when the positive color changes 
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the positive color changes")]
        public event EventHandler PositiveColorChanged
        {
            add { m_positiveColorChanged = SafeDelegate.CombineUnique(m_positiveColorChanged, value); }
            remove { m_positiveColorChanged = SafeDelegate.Remove(m_positiveColorChanged, value); }
        }

        /// <summary>
        /// Called when the display format mode changes 
        /// </summary>
        /// <param name="e">Event arguments</param>
        protected virtual void OnDisplayFormatModeChanged(EventArgs e)
        {
            if (m_displayFormatModeChanged != null)
                m_displayFormatModeChanged.Invoke(this, e);

            Invalidate();
        }
        SafeDelegate m_displayFormatModeChanged;
        /// <summary>
        /// Called when the display format mode changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the Display Format Mode changes")]
        public event EventHandler DisplayFormatModeChanged
        {
            add { m_displayFormatModeChanged = SafeDelegate.CombineUnique(m_displayFormatModeChanged, value); }
            remove { m_displayFormatModeChanged = SafeDelegate.Remove(m_displayFormatModeChanged, value); }
        }

        /// <summary>
        /// Called when the edit format mode changes
        /// </summary>
        /// <param name="e">Event arguments</param>
        protected virtual void OnEditFormatModeChanged(EventArgs e)
        {
            if (m_editFormatModeChanged != null)
                m_editFormatModeChanged.Invoke(this, e);
            Invalidate();
        }
        SafeDelegate m_editFormatModeChanged;
        /// <summary>
        /// Called when the edit format mode changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the Edit Format Mode changes")]
        public event EventHandler EditFormatModeChanged
        {
            add { m_editFormatModeChanged = SafeDelegate.CombineUnique(m_editFormatModeChanged, value); }
            remove { m_editFormatModeChanged = SafeDelegate.Remove(m_editFormatModeChanged, value); }
        }

        /// <summary>
        /// Gets the parsing capabilities of the associated parser
        /// </summary>
        protected override NumberStyles ParserHints { get { return NumberStyles.Integer; } }

        /// <summary>
        /// Creates an extended style structure for the control. Extended style allows for customizing control/cell display settings
        /// </summary>
        /// <returns>A new <see cref="SageSignedIntegerEditStyle{T}"/> structure</returns>
        public override SageTextBoxStyle CreateExtendedStyle()
        {
            return new SageSignedIntegerEditStyle<T>();
        }
    }

    /// <summary>
    /// Represents a <see cref="SageInt16Edit"/> control that can be hosted in a datagrid <see cref="SageEditColumn"/>
    /// </summary>
    [ToolboxItem(true)]
    public class SageInt16EditGridCell
        :SageSignedIntegerEditGridCell<Int16, SageInt16Edit, SageInt16Parser>
    {
        /// <summary>
        /// Creates a new instance of the <see cref="SageInt16EditGridCell"/> class
        /// </summary>
        public SageInt16EditGridCell()
            : base()
        { }
    }

    /// <summary>
    /// Represents a <see cref="SageInt32Edit"/> control that can be hosted in a datagrid <see cref="SageEditColumn"/>
    /// </summary>
    [ToolboxItem(true)]
    public class SageInt32EditGridCell 
        :SageSignedIntegerEditGridCell<Int32, SageInt32Edit, SageInt32Parser>
    {
        /// <summary>
        /// Creates a new instance of the <see cref="SageInt32EditGridCell"/> class
        /// </summary>
        public SageInt32EditGridCell()
            : base()
        { }
    }

    /// <summary>
    /// Represents a <see cref="SageInt64Edit"/> control that can be hosted in a datagrid <see cref="SageEditColumn"/>
    /// </summary>
    [ToolboxItem(true)]
    public class SageInt64EditGridCell 
        :SageSignedIntegerEditGridCell<Int64, SageInt64Edit, SageInt64Parser>
    {
        /// <summary>
        /// Creates a new instance of the <see cref="SageInt64EditGridCell"/> class
        /// </summary>
        public SageInt64EditGridCell()
            : base()
        { }
    }

    /// <summary>
    /// Base class for all SageUnsignedIntegerEditGridCell-derived controls
    /// </summary>
    /// <typeparam name="T">The value type</typeparam>
    /// <typeparam name="C">A <see cref="SageUnsignedIntegerEdit{T,P}"/> control that is the edit template for this cell</typeparam>
    /// <typeparam name="P">The numeric parser class associated with <typeparamref name="T"/></typeparam>
    [ToolboxItem(false)]
    public class SageUnsignedIntegerEditGridCell<T, C, P> : SageNumericEditGridCell<T, C, P>, ISageIntegerEdit
        where T : struct, IComparable<T>
        where C : SageUnsignedIntegerEdit<T, P>
        where P : class, ISageNumericParser<T>, new()
    {
        /// <summary>
        /// Creates a new instance of the <see cref="SageUnsignedIntegerEditGridCell{T,C,P}"/> class
        /// </summary>
        public SageUnsignedIntegerEditGridCell()
            : base()
        {
        }

        /// <summary>
        /// Gets/Sets the style structure for the control
        /// </summary>
        [Browsable(false)]
        internal SageUnsignedIntegerEditStyle<T>
            InternalUnsignedIntegerStyle
        {
            get
            {
                return this.InternalStyle as SageUnsignedIntegerEditStyle<T>;
            }
            set
            {
                this.InternalStyle = value;
            }
        }

        /// <summary>
        /// Creates an extended style structure for the control. Extended style allows for customizing control/cell display settings
        /// </summary>
        /// <returns>A new <see cref="SageUnsignedIntegerEditStyle{T}"/> structure</returns>
        public override SageTextBoxStyle CreateExtendedStyle()
        {
            return new SageUnsignedIntegerEditStyle<T>();
        }

        /// <summary>
        /// Gets/Sets the extended style structure for the control
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public SageUnsignedIntegerEditStyle<T>
            ExtendedUnsignedIntegerStyle
        {
            get
            {
                return this.ExtendedStyle as SageUnsignedIntegerEditStyle<T>;
            }
            set
            {
                this.ExtendedStyle = value;
            }
        }

        /// <summary>
        /// Gets/Sets the display format rules for the value displayed when the control is read-only.
        /// </summary>
        [DefaultValue(IntegerFormatMode.Numeric)]
        [Category("Appearance")]
        [RefreshPropertiesAttribute(RefreshProperties.All)]
        [Description("define which format rules to apply when displaying the value ")]
        public IntegerFormatMode
            DisplayFormatMode
        {
            get { return this.InternalUnsignedIntegerStyle.DisplayFormatMode; }
            set
            {
                if (this.InternalUnsignedIntegerStyle.DisplayFormatMode != value)
                {
                    VerifyCustomStyle();
                    this.InternalUnsignedIntegerStyle.DisplayFormatMode = value;
                    OnDisplayFormatModeChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Gets/Sets the display format rules for the edited value.
        /// </summary>
        [DefaultValue(IntegerFormatMode.Numeric)]
        [Category("Appearance")]
        [RefreshPropertiesAttribute(RefreshProperties.All)]
        [Description("define which format rules to apply when editing the value ")]
        public IntegerFormatMode
            EditFormatMode
        {
            get { return this.InternalUnsignedIntegerStyle.EditFormatMode; }
            set
            {
                if (this.InternalUnsignedIntegerStyle.EditFormatMode != value)
                {
                    VerifyCustomStyle();
                    this.InternalUnsignedIntegerStyle.EditFormatMode = value;
                    OnEditFormatModeChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Gets the parsing capabilities of the associated parser
        /// </summary>
        protected override NumberStyles ParserHints { get { return NumberStyles.None; } }
        #region Event Generation

        /// <summary>
        /// Called when the display format mode changes 
        /// </summary>
        /// <param name="e">Event arguments</param>
        protected virtual void OnDisplayFormatModeChanged(EventArgs e)
        {
            if (m_displayFormatModeChanged != null)
                m_displayFormatModeChanged.Invoke(this, e);
            Invalidate();
        }
        SafeDelegate m_displayFormatModeChanged;
        /// <summary>
        /// Called when the display format mode changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the Display Format Mode changes")]
        public event EventHandler DisplayFormatModeChanged
        {
            add { m_displayFormatModeChanged = SafeDelegate.CombineUnique(m_displayFormatModeChanged, value); }
            remove { m_displayFormatModeChanged = SafeDelegate.Remove(m_displayFormatModeChanged, value); }
        }

        /// <summary>
        /// Called when the edit format mode changes
        /// </summary>
        /// <param name="e">Event arguments</param>
        protected virtual void OnEditFormatModeChanged(EventArgs e)
        {
            if (m_editFormatModeChanged != null)
                m_editFormatModeChanged.Invoke(this, e);
            Invalidate();
        }
        SafeDelegate m_editFormatModeChanged;
        /// <summary>
        /// Called when the edit format mode changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the Edit Format Mode changes")]
        public event EventHandler EditFormatModeChanged
        {
            add { m_editFormatModeChanged = SafeDelegate.CombineUnique(m_editFormatModeChanged, value); }
            remove { m_editFormatModeChanged = SafeDelegate.Remove(m_editFormatModeChanged, value); }
        }
        #endregion
    }

    /// <summary>
    /// Represents a <see cref="SageUInt16Edit"/> control that can be hosted in a datagrid <see cref="SageEditColumn"/>
    /// </summary>
    [ToolboxItem(true)]
    public class SageUInt16EditGridCell 
        :SageUnsignedIntegerEditGridCell<UInt16, SageUInt16Edit, SageUInt16Parser>
    {
        /// <summary>
        /// Creates a new instance of the <see cref="SageUInt16EditGridCell"/> class
        /// </summary>
        public SageUInt16EditGridCell()
            : base()
        { }
    }

    /// <summary>
    /// Represents a <see cref="SageUInt32Edit"/> control that can be hosted in a datagrid <see cref="SageEditColumn"/>
    /// </summary>
    [ToolboxItem(true)]
    public class SageUInt32EditGridCell 
        :SageUnsignedIntegerEditGridCell<UInt32, SageUInt32Edit, SageUInt32Parser>
    {
        /// <summary>
        /// Creates a new instance of the <see cref="SageUInt32EditGridCell"/> class
        /// </summary>
        public SageUInt32EditGridCell()
            : base()
        { }
    }

    /// <summary>
    /// Represents a <see cref="SageUInt64Edit"/> control that can be hosted in a datagrid <see cref="SageEditColumn"/>
    /// </summary>
    [ToolboxItem(true)]
    public class SageUInt64EditGridCell 
        :SageUnsignedIntegerEditGridCell<UInt64, SageUInt64Edit, SageUInt64Parser>
    {
        /// <summary>
        /// Creates a new instance of the <see cref="SageUInt64EditGridCell"/> class
        /// </summary>
        public SageUInt64EditGridCell()
            : base()
        {
        }
    }
}
