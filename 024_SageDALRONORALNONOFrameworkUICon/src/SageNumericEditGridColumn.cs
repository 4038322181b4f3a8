using System;
using System.ComponentModel;
using System.Windows.Forms;
using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Formats a column in a DataGridView control where the cells display and edit numeric values
    /// between an optional minimum and maximum value.
    /// </summary>
    [ToolboxItem(false)]
    public abstract class SageNumericEditGridColumn<T, P> : SageParsedTextBoxGridColumn<T, P>, ISageNumericEdit<T>
        where T : struct, IComparable<T>
        where P : class, ISageNumericParser<T>, new()
    {
        private SafeDelegate m_minValueChanged;
        private SafeDelegate m_maxValueChanged;

        protected SageNumericEditGridColumn(DataGridViewCell newCellTemplate)
            : base(newCellTemplate)
        {
        }

        [Category("Behavior")]
        [Description("the minimum value of this control")]
        [Localizable(false)]
        [DefaultValue(null)]
        public T? MinValue
        {
            get { return InternalNumericStyle.MinValue; }
            set
            {
                if (!Nullable.Equals(InternalNumericStyle.MinValue, value))
                {
                    InternalNumericStyle.MinValue = value;
                    OnMinValueChanged(new EventArgs());
                }
            }
        }

        [Category("Behavior")]
        [Description("the maximum value of this control")]
        [Localizable(false)]
        [DefaultValue(null)]
        public T? MaxValue
        {
            get { return InternalNumericStyle.MaxValue; }
            set
            {
                if (!Nullable.Equals(InternalNumericStyle.MaxValue, value))
                {
                    InternalNumericStyle.MaxValue = value;
                    OnMaxValueChanged(new EventArgs());
                }
            }
        }

        [Category("Property Changed")]
        [Description("Event raised when the Minimum Value changes")]
        public event EventHandler MinValueChanged
        {
            add { m_minValueChanged = SafeDelegate.CombineUnique(m_minValueChanged, value); }
            remove { m_minValueChanged = SafeDelegate.Remove(m_minValueChanged, value); }
        }
        protected virtual void OnMinValueChanged(EventArgs e)
        {
            if (m_minValueChanged != null)
                m_minValueChanged.Invoke(this, e);
            Invalidate();
        }

        [Category("Property Changed")]
        [Description("Event raised when the Maximum Value changes")]
        public event EventHandler MaxValueChanged
        {
            add { m_maxValueChanged = SafeDelegate.CombineUnique(m_maxValueChanged, value); }
            remove { m_maxValueChanged = SafeDelegate.Remove(m_maxValueChanged, value); }
        }
        protected virtual void OnMaxValueChanged(EventArgs e)
        {
            if (m_maxValueChanged != null)
                m_maxValueChanged.Invoke(this, e);
            Invalidate();
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public SageNumericEditStyle<T> ExtendedNumericStyle
        {
            get { return ExtendedStyle as SageNumericEditStyle<T>; }
            set { ExtendedStyle = value; }
        }

        internal SageNumericEditStyle<T> InternalNumericStyle
        {
            get { return InternalStyle as SageNumericEditStyle<T>; }
        }

        protected override IFormatProvider DefaultDisplayFormatProvider
        {
            get { return Application.CurrentCulture.NumberFormat; }
        }

        protected override IFormatProvider DefaultEditFormatProvider
        {
            get { return Application.CurrentCulture.NumberFormat; }
        }
    }
}
