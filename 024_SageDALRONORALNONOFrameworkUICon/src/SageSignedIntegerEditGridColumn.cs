using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Formats a column in a DataGridView control where the cells can display and edit data numerically,
    /// e.g. signed integer numbers.
    /// </summary>
    /// <typeparam name="T">The type of the underlying integer number.</typeparam>
    /// <typeparam name="C">The cell type e.g. Int16Cell.</typeparam>
    /// <typeparam name="P">The parser type on the cell.</typeparam>
    [ToolboxItem(false)]
    public class SageSignedIntegerEditGridColumn<T, C, P> : SageNumericEditGridColumn<T, P>, ISageSignedNumericEdit, ISageIntegerEdit
        where C : DataGridViewCell, new()
        where P : class, ISageNumericParser<T>, new()
        where T : struct, IComparable<T>
    {
        #region [ ISageSignedIntegerEdit specific ]

        #region [ c'tor ]
        protected SageSignedIntegerEditGridColumn(DataGridViewCell newCellTemplate)
            : base(newCellTemplate) //Make the base constructor be implicitly defined.
        {
            DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
        }

        public SageSignedIntegerEditGridColumn()
            : this(new C())
        {
        }
        #endregion

        #region [ IExtended Support ]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        Browsable(false)]
        public SageSignedIntegerEditStyle<T> ExtendedSignedIntegerStyle
        {
            get
            {
                return ExtendedStyle as SageSignedIntegerEditStyle<T>;
            }
            set
            {
                ExtendedStyle = value;
            }
        }

        [Browsable(false)]
        internal SageSignedIntegerEditStyle<T> InternalSignedIntegerStyle
        {
            get
            {
                return InternalStyle as SageSignedIntegerEditStyle<T>;
            }
            set
            {
                InternalStyle = value;
            }
        }

        public override SageTextBoxStyle CreateExtendedStyle()
        {
            return new SageSignedIntegerEditStyle<T>();
        }
        #endregion

        #region [ ISageSignedNumericEdit implementation ]
        [Description("optional color for negative numbers"), Category("Appearance")]
        public Color NegativeColor
        {
            get { return InternalSignedIntegerStyle.NegativeColor; }
            set { if (InternalSignedIntegerStyle.NegativeColor != value) { InternalSignedIntegerStyle.NegativeColor = value; OnNegativeColorChanged(new EventArgs()); } }
        }

        [Description("optional color for positive numbers"),
         Category("Appearance")]
        public Color PositiveColor
        {
            get { return InternalSignedIntegerStyle.PositiveColor; }
            set { if (InternalSignedIntegerStyle.PositiveColor != value) { InternalSignedIntegerStyle.PositiveColor = value; OnPositiveColorChanged(new EventArgs()); } }
        }
        #endregion

        #region [ IIntegerEdit implementation ]
        [Description("define which format rules to apply when displaying the value "), DefaultValue(IntegerFormatMode.Numeric), RefreshProperties(RefreshProperties.All), Category("Appearance")]
        public IntegerFormatMode DisplayFormatMode
        {
            get { return InternalSignedIntegerStyle.DisplayFormatMode; }
            set { if (InternalSignedIntegerStyle.DisplayFormatMode != value) { InternalSignedIntegerStyle.DisplayFormatMode = value; OnDisplayFormatModeChanged(new EventArgs()); } }
        }

        [Description("define which format rules to apply when editing the value "), DefaultValue(IntegerFormatMode.Numeric), RefreshProperties(RefreshProperties.All), Category("Appearance")]
        public IntegerFormatMode EditFormatMode
        {
            get { return InternalSignedIntegerStyle.EditFormatMode; }
            set { if (InternalSignedIntegerStyle.EditFormatMode != value) { InternalSignedIntegerStyle.EditFormatMode = value; OnEditFormatModeChanged(new EventArgs()); } }
        }
        #endregion

        #region [ IMulticastSuppoted ]
        #region [ NegativeColorChanged ]
        SafeDelegate m_negativeColorChanged;

        /// <summary>
        /// Called when the NegativeColor property value changes.
        /// When overriden in a derived class, call the base method so that the delegates are called as well.
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnNegativeColorChanged(EventArgs e)
        {
            SafeDelegate evt = m_negativeColorChanged;
            if (evt != null)
                evt.Invoke(new object[] { this, e });
            Invalidate();
        }

        /// <summary>
        /// Called when the NegativeColor property value changes.
        /// </summary>
        [Description("Event raised when the negative color changes"), Category("Property Changed")]
        public event EventHandler NegativeColorChanged
        {
            add { m_negativeColorChanged = SafeDelegate.CombineUnique(m_negativeColorChanged, value); }
            remove { m_negativeColorChanged = SafeDelegate.Remove(m_negativeColorChanged, value); }
        }
        #endregion
        #region [ PositiveColorChanged ]
        SafeDelegate m_positiveColorChanged;

        /// <summary>
        /// Called when the PositiveColor property value changes.
        /// When overriden in a derived class, call the base method so that the delegates are called as well.
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnPositiveColorChanged(EventArgs e)
        {
            SafeDelegate evt = m_positiveColorChanged;
            if (evt != null)
                evt.Invoke(new object[] { this, e });
            Invalidate();
        }

        /// <summary>
        /// Called when the PositiveColor property value changes.
        /// </summary>
        [Description("Event raised when the positive color changes"), Category("Property Changed")]
        public event EventHandler PositiveColorChanged
        {
            add { m_positiveColorChanged = SafeDelegate.CombineUnique(m_positiveColorChanged, value); }
            remove { m_positiveColorChanged = SafeDelegate.Remove(m_positiveColorChanged, value); }
        }
        #endregion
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
    /// e.g. signed integer numbers.
    /// </summary>
    [ToolboxItem(true)]
    public class SageInt16EditGridColumn : SageSignedIntegerEditGridColumn<Int16, SageInt16EditGridCell, SageInt16Parser>
    {
        public SageInt16EditGridColumn() { }
        protected SageInt16EditGridColumn(DataGridViewCell newCellTemplate) : base(newCellTemplate) { }
    }

	/// <summary>
	/// Formats a column in a DataGridView control where the cells can display and edit data numerically,
	/// e.g. signed integer numbers.
	/// </summary>
    [ToolboxItem(true)]
    public class SageInt32EditGridColumn : SageSignedIntegerEditGridColumn<int, SageInt32EditGridCell,SageInt32Parser>
    {
        public SageInt32EditGridColumn() { }
        protected SageInt32EditGridColumn(DataGridViewCell newCellTemplate) : base(newCellTemplate) { }
    }

	/// <summary>
	/// Formats a column in a DataGridView control where the cells can display and edit data numerically,
	/// e.g. signed integer numbers.
	/// </summary>
    [ToolboxItem(true)]
    public class SageInt64EditGridColumn : SageSignedIntegerEditGridColumn<long, SageInt64EditGridCell, SageInt64Parser>
    {
        public SageInt64EditGridColumn() { }
        protected SageInt64EditGridColumn(DataGridViewCell newCellTemplate) : base(newCellTemplate) { }
    }
} 
