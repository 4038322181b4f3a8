using System;
using System.ComponentModel;
using System.Windows.Forms;
using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Formats a column in a DataGridView control where the cells can display and edit data numerically,
    /// e.g. unsigned integer numbers.
    /// </summary>
    /// <typeparam name="T">The type of the underlying integer number.</typeparam>
    /// <typeparam name="C">The cell type e.g. Int16Cell.</typeparam>
    /// <typeparam name="P">The parser type on the cell.</typeparam>
    [ToolboxItem(false)]
    public class SageUnsignedIntegerEditGridColumn<T, C, P> : SageNumericEditGridColumn<T, P>, ISageIntegerEdit
        where C : DataGridViewCell, new()
        where P : class, ISageNumericParser<T>, new()
        where T : struct, IComparable<T>
    {
        #region [ ISageUnsignedIntegerEdit specific ]

        #region [ c'tor ]
        protected SageUnsignedIntegerEditGridColumn(DataGridViewCell newCellTemplate) : base(newCellTemplate) //Make the base constructor be implicitly defined.
        {
            DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
        }

        public SageUnsignedIntegerEditGridColumn() : this(new C())
        {
        }
        #endregion

        #region [ IExtended Support ]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        Browsable(false)]
        public SageUnsignedIntegerEditStyle<T> ExtendedUnsignedIntegerStyle
        {
            get
            {
                return ExtendedStyle as SageUnsignedIntegerEditStyle<T>;
            }
            set
            {
                ExtendedStyle = value;
            }
        }

        [Browsable(false)]
        internal SageUnsignedIntegerEditStyle<T> InternalUnsignedIntegerStyle
        {
            get
            {
                return InternalStyle as SageUnsignedIntegerEditStyle<T>;
            }
            set
            {
                InternalStyle = value;
            }
        }

        public override SageTextBoxStyle CreateExtendedStyle()
        {
            return new SageUnsignedIntegerEditStyle<T>();
        }
        #endregion

        #region [ ISageIntegerEdit implementation ]
        [Description("define which format rules to apply when displaying the value "), DefaultValue(IntegerFormatMode.Numeric), RefreshProperties(RefreshProperties.All), Category("Appearance")]
        public IntegerFormatMode DisplayFormatMode
        {
            get { return InternalUnsignedIntegerStyle.DisplayFormatMode; }
            set { if (InternalUnsignedIntegerStyle.DisplayFormatMode != value) { InternalUnsignedIntegerStyle.DisplayFormatMode = value; OnDisplayFormatModeChanged(new EventArgs()); } }
        }

        [Description("define which format rules to apply when editing the value "), DefaultValue(IntegerFormatMode.Numeric), RefreshProperties(RefreshProperties.All), Category("Appearance")]
        public IntegerFormatMode EditFormatMode
        {
            get { return InternalUnsignedIntegerStyle.EditFormatMode; }
            set { if (InternalUnsignedIntegerStyle.EditFormatMode != value) { InternalUnsignedIntegerStyle.EditFormatMode = value; OnEditFormatModeChanged(new EventArgs()); } }
        }
        #endregion

        #region [ IMulticastSuppoted ]
        #region [ DisplayFormatModeChanged ]
        SafeDelegate m_displayFormatModeChanged;

        /// <summary>
        /// Called when the DisplayFormatMode property value changes.
        /// When overriden in a derived class, call the base method so that the delegates are called as well.
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnDisplayFormatModeChanged(EventArgs e)
        {
            SafeDelegate evt = m_displayFormatModeChanged;
            if (evt != null)
                evt.Invoke(new object[] { this, e });
            Invalidate();
        }

        /// <summary>
        /// Called when the DisplayFormatMode property value changes.
        /// </summary>
        [Description("Event raised when the Display Format Mode changes"), Category("Property Changed")]
        public event EventHandler DisplayFormatModeChanged
        {
            add { m_displayFormatModeChanged = SafeDelegate.CombineUnique(m_displayFormatModeChanged, value); }
            remove { m_displayFormatModeChanged = SafeDelegate.Remove(m_displayFormatModeChanged, value); }
        }
        #endregion
        #region [ EditFormatModeChanged ]
        SafeDelegate m_editFormatModeChanged;

        /// <summary>
        /// Called when the EditFormatMode property value changes.
        /// When overriden in a derived class, call the base method so that the delegates are called as well.
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnEditFormatModeChanged(EventArgs e)
        {
            SafeDelegate evt = m_editFormatModeChanged;
            if (evt != null)
                evt.Invoke(new object[] { this, e });
            Invalidate();
        }

        /// <summary>
        /// Called when the EditFormatMode property value changes.
        /// </summary>
        [Description("Event raised when the Edit Format Mode changes"), Category("Property Changed")]
        public event EventHandler EditFormatModeChanged
        {
            add { m_editFormatModeChanged = SafeDelegate.CombineUnique(m_editFormatModeChanged, value); }
            remove { m_editFormatModeChanged = SafeDelegate.Remove(m_editFormatModeChanged, value); }
        }
        #endregion
        #endregion
        #endregion
    }

    /// <summary>
    /// Formats a column in a DataGridView control where the cells can display and edit data numerically,
    /// e.g.unsigned integer numbers.
    /// </summary>
    [ToolboxItem(true)]
    public class SageUInt16EditGridColumn : SageUnsignedIntegerEditGridColumn<UInt16, SageUInt16EditGridCell, SageUInt16Parser>
    {
        public SageUInt16EditGridColumn() { }
        protected SageUInt16EditGridColumn(DataGridViewCell newCellTemplate) : base(newCellTemplate) { }
    }

	/// <summary>
	/// Formats a column in a DataGridView control where the cells can display and edit data numerically,
	/// e.g.unsigned integer numbers.
	/// </summary>
    [ToolboxItem(true)]
    public class SageUInt32EditGridColumn : SageUnsignedIntegerEditGridColumn<uint, SageUInt32EditGridCell, SageUInt32Parser>
    {
        public SageUInt32EditGridColumn() { }
        protected SageUInt32EditGridColumn(DataGridViewCell newCellTemplate) : base(newCellTemplate) { }
    }

	/// <summary>
	/// Formats a column in a DataGridView control where the cells can display and edit data numerically,
	/// e.g.unsigned integer numbers.
	/// </summary>
    [ToolboxItem(true)]
    public class SageUInt64EditGridColumn : SageUnsignedIntegerEditGridColumn<ulong, SageUInt64EditGridCell, SageUInt64Parser>
    {
        public SageUInt64EditGridColumn() { }
        protected SageUInt64EditGridColumn(DataGridViewCell newCellTemplate) : base(newCellTemplate) { }
    }
} 
