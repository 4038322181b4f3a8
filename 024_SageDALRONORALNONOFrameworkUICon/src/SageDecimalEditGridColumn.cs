using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
	/// <summary>
	/// Formats a column in a DataGridView control where the cells can display and edit data numerically,
	/// e.g. decimal numbers.
	/// </summary>
    [ToolboxItem(false)]
    public class SageDecimalEditGridColumn : SageNumericEditGridColumn<decimal, SageDecimalParser>, ISageDecimalEdit
    {
        #region [ ISageDecimalEdit specific ]

        #region [ c'tor ]
        protected SageDecimalEditGridColumn(DataGridViewCell newCellTemplate)
            : base(newCellTemplate) //Make the base constructor be implicitly defined.
        {
            DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
        }

        public SageDecimalEditGridColumn()
            : this(new SageDecimalEditGridCell())
        {
        }
        #endregion

        #region [ IExtended Support ]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
        Browsable(false)]
        public SageDecimalEditStyle ExtendedDecimalStyle
        {
            get
            {
                return ExtendedStyle as SageDecimalEditStyle;
            }
            set
            {
                ExtendedStyle = value;
            }
        }

        [Browsable(false)]
        internal SageDecimalEditStyle InternalDecimalStyle
        {
            get
            {
                return InternalStyle as SageDecimalEditStyle;
            }
            set
            {
                InternalStyle = value;
            }
        }

        public override SageTextBoxStyle CreateExtendedStyle()
        {
            return new SageDecimalEditStyle();
        }
        #endregion

        #region [ ISageSignedNumericEdit implementation ]
        [Description("optional color for negative numbers"), Category("Appearance")]
        public Color NegativeColor
        {
            get { return InternalDecimalStyle.NegativeColor; }
            set { if (InternalDecimalStyle.NegativeColor != value) { InternalDecimalStyle.NegativeColor = value; OnNegativeColorChanged(new EventArgs()); } }
        }

        [Description("optional color for positive numbers"),
         Category("Appearance")]
        public Color PositiveColor
        {
            get { return InternalDecimalStyle.PositiveColor; }
            set { if (InternalDecimalStyle.PositiveColor != value) { InternalDecimalStyle.PositiveColor = value; OnPositiveColorChanged(new EventArgs()); } }
        }
        #endregion

        #region [ ISageDecimalEdit implementation ]
        [Description("automatic decimal positioning"), DefaultValue((uint)0), RefreshProperties(RefreshProperties.All), Category("Appearance")]
        public virtual uint AutoDecimalPosition
        {
            get { return InternalDecimalStyle.AutoDecimalPosition; }
            set { if (InternalDecimalStyle.AutoDecimalPosition != value) { InternalDecimalStyle.AutoDecimalPosition = value; OnAutoDecimalPositionChanged(new EventArgs()); } }
        }
        #endregion

        #region [ IDecimalEdit implementation ]
        [Description("define which format rules to apply when displaying the value "), DefaultValue(DecimalFormatMode.Numeric), RefreshProperties(RefreshProperties.All), Category("Appearance")]
        public DecimalFormatMode DisplayFormatMode
        {
            get { return InternalDecimalStyle.DisplayFormatMode; }
            set { if (InternalDecimalStyle.DisplayFormatMode != value) { InternalDecimalStyle.DisplayFormatMode = value; OnDisplayFormatModeChanged(new EventArgs()); } }
        }

        [Description("define which format rules to apply when editing the value "), DefaultValue(DecimalFormatMode.Numeric), RefreshProperties(RefreshProperties.All), Category("Appearance")]
        public DecimalFormatMode EditFormatMode
        {
            get { return InternalDecimalStyle.EditFormatMode; }
            set { if (InternalDecimalStyle.EditFormatMode != value) { InternalDecimalStyle.EditFormatMode = value; OnEditFormatModeChanged(new EventArgs()); } }
        }
        #endregion

        #region [ IMulticastSuppoted ]
        #region [ AutoDecimalPositionChanged ]
        SafeDelegate m_autoDecimalPositionChanged;

        /// <summary>
        /// Called when the AutoDecimalPosition property value changes.
        /// When overriden in a derived class, call the base method so that the delegates are called as well.
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnAutoDecimalPositionChanged(EventArgs e)
        {
            SafeDelegate evt = m_autoDecimalPositionChanged;
            if (evt != null)
                evt.Invoke(new object[] { this, e });
            Invalidate();
        }

        /// <summary>
        /// Called when the AutoDecimalPosition property value changes.
        /// </summary>
        [Description("Event raised when AutoDecimalPosition value changes"), Category("Property Changed")]
        public event EventHandler AutoDecimalPositionChanged
        {
            add { m_autoDecimalPositionChanged = SafeDelegate.CombineUnique(m_autoDecimalPositionChanged, value); }
            remove { m_autoDecimalPositionChanged = SafeDelegate.Remove(m_autoDecimalPositionChanged, value); }
        }
        #endregion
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
} 
