using System;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// A parsed text box for numeric values, parsed with the number styles the derived control hints
    /// and kept between an optional minimum and maximum value.
    /// </summary>
    [ToolboxItem(false)]
    public abstract class SageNumericEdit<T, P> : SageParsedTextBox<T, P>, ISageNumericEdit<T>
        where T : struct, IComparable<T>
        where P : class, ISageNumericParser<T>, new()
    {
        private SafeDelegate m_minValueChanged;
        private SafeDelegate m_maxValueChanged;

        /// <summary>
        /// Hints as to what kind of data is valid in the NumericParser
        /// </summary>
        protected abstract NumberStyles ParserHints { get; }

        #region Public properties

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
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        internal SageNumericEditStyle<T> InternalNumericStyle
        {
            get { return InternalStyle as SageNumericEditStyle<T>; }
        }

        #endregion

        #region Parsing

        protected override IFormatProvider DefaultDisplayFormatProvider
        {
            get { return Application.CurrentCulture.NumberFormat; }
        }

        protected override IFormatProvider DefaultEditFormatProvider
        {
            get { return Application.CurrentCulture.NumberFormat; }
        }

        protected override T? Parse(string text, IFormatProvider formatInfo)
        {
            T? value = null;
            ISageNumericParser<T> numParser = Parser as ISageNumericParser<T>;
            if (numParser != null && text != null)
            {
                string trim = PreParse(text);
                if (trim.Length > 0)
                {
                    value = numParser.Parse(trim, ParserHints, formatInfo);
                }
            }
            else
            {
                value = base.Parse(text, formatInfo);
            }
            return value;
        }

        protected override bool TryParse(string text, IFormatProvider formatInfo, out T? value)
        {
            bool result = true;
            value = null;
            ISageNumericParser<T> numParser = Parser as ISageNumericParser<T>;
            if (numParser != null && text != null)
            {
                try
                {
                    string trim = PreParse(text);
                    if (trim.Length > 0)
                    {
                        result = numParser.TryParse(trim, ParserHints, formatInfo, out value);
                    }
                }
                catch (FormatException)
                {
                    result = false;
                }
            }
            else
            {
                result = base.TryParse(text, formatInfo, out value);
            }
            return result;
        }

        /// <summary>
        /// removes the group separators of the edit and display formats; a sign that the range
        /// (MinValue to MaxValue) can never take is a format error.
        /// </summary>
        protected override string PreParse(string value)
        {
            string result = base.PreParse(value);
            NumberFormatInfo editFormat = EditFormatProvider as NumberFormatInfo;
            NumberFormatInfo displayFormat = DisplayFormatProvider as NumberFormatInfo;

            result = result.Replace(editFormat.NumberGroupSeparator, "");
            result = result.Replace(displayFormat.NumberGroupSeparator, "");

            if (MinValue.HasValue && MinValue.Value.CompareTo(default(T)) >= 0 && MaxValue.HasValue && MaxValue.Value.CompareTo(default(T)) >= 0 && result.Contains(editFormat.NegativeSign))
            {
                throw new FormatException();
            }
            if (MinValue.HasValue && MinValue.Value.CompareTo(default(T)) < 0 && MaxValue.HasValue && MaxValue.Value.CompareTo(default(T)) < 0 && result.Contains(editFormat.PositiveSign))
            {
                throw new FormatException();
            }
            return result;
        }

        #endregion

        #region Validation

        protected override void OnValidatingParsedValue(CancelEventArgs e)
        {
            base.OnValidatingParsedValue(e);
            if (!e.Cancel && NullableValue.HasValue)
            {
                T value = NullableValue.Value;
                if ((MinValue.HasValue && value.CompareTo(MinValue.Value) < 0) ||
                    (MaxValue.HasValue && value.CompareTo(MaxValue.Value) > 0))
                {
                    e.Cancel = true;
                    YourValidationProblem = new ValidationProblemRangeViolation<T>(
                        ValidationResult.ParseError, value, MinValue, MaxValue);
                }
            }
        }

        #endregion
    }
}
