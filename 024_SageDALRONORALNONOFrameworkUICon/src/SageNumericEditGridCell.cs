using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Globalization;

using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    public abstract class SageNumericEditGridCell<T, C, P> : SageParsedTextBoxGridCell<T, C, P>, ISageNumericEdit<T> 
        where T : struct, IComparable<T> 
        where C : SageNumericEdit<T, P>
        where P : class,ISageNumericParser<T>, new()
    {
        /// <summary>
        /// Hints as to what kind of data is valid in the NumericParser
        /// </summary>
        protected abstract NumberStyles ParserHints { get; }

        #region Constructors and Such
        /// <summary>
        /// Parameterless constructor
        /// </summary>
        public SageNumericEditGridCell()
            : base ()
        {
        }

        public override Type EditType => typeof(C);
        #endregion

        #region Public properties
        /// <summary>
        /// <see cref="MinValue"/>
        /// </summary>
        [Category("Behavior")]
        [Description("the minimum value of this control")]
        [Localizable(false)]
        [DefaultValue(null)]
        public T? MinValue
        {
            get
            {
                return InternalNumericStyle.MinValue;
            }
            set
            {
                if (!(value.HasValue && InternalNumericStyle.MinValue.HasValue && InternalNumericStyle.MinValue.Value.CompareTo(value.Value) == 0))
                {
                    VerifyCustomStyle();
                    InternalNumericStyle.MinValue = value;
                    OnMinValueChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// <see cref="MaxValue"/>
        /// </summary>
        [Category("Behavior")]
        [Description("the maximum value of this control")]
        [Localizable(false)]
        [DefaultValue(null)]
        public T? MaxValue
        {
            get
            {
                return InternalNumericStyle.MaxValue;
            }
            set
            {
                if (!(value.HasValue && InternalNumericStyle.MaxValue.HasValue && InternalNumericStyle.MaxValue.Value.CompareTo(value.Value) == 0))
                {
                    VerifyCustomStyle();
                    InternalNumericStyle.MaxValue = value;
                    OnMaxValueChanged(new EventArgs());
                }
            }
        }
        #endregion

        #region Properity changed events

        protected virtual void OnMinValueChanged(EventArgs e)
        {
            m_minValueChanged?.Invoke(new object[] { this, e });
            Invalidate();
        }

        /// <summary>
        /// Event raised when the Minimum Value changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the Minimum Value changes")]
        public event EventHandler MinValueChanged
        {
            add { m_minValueChanged = SafeDelegate.CombineUnique(m_minValueChanged, value); }
            remove { m_minValueChanged = SafeDelegate.Remove(m_minValueChanged, value); }
        }
        SafeDelegate m_minValueChanged = null;

        protected virtual void OnMaxValueChanged(EventArgs e)
        {
            m_maxValueChanged?.Invoke(new object[] { this, e });
            Invalidate();
        }

        /// <summary>
        /// Event raised when the Maximum Value changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the Maximum Value changes")]
        public event EventHandler MaxValueChanged
        {
            add { m_maxValueChanged = SafeDelegate.CombineUnique(m_maxValueChanged, value); }
            remove { m_maxValueChanged = SafeDelegate.Remove(m_maxValueChanged, value); }
        }
        SafeDelegate m_maxValueChanged = null;
        #endregion
        #region Style Handling

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public SageNumericEditStyle<T> ExtendedNumericStyle
        {
            get
            {
                return ExtendedStyle as SageNumericEditStyle<T>;
            }
            set
            {
                ExtendedStyle = value;
            }
        }

        internal SageNumericEditStyle<T> InternalNumericStyle
        {
            get
            {
                return InternalStyle as SageNumericEditStyle<T>;
            }
            set
            {
                InternalStyle = value;
            }
        }
        #endregion

        /// <summary>
        /// Provide a display format provider if one is not
        /// specified
        /// </summary>
        override protected IFormatProvider DefaultDisplayFormatProvider
        {
            get
            {
                return System.Windows.Forms.Application.CurrentCulture.NumberFormat;
            }
        }

        /// <summary>
        /// Provide an edit format provider if one is not specified
        /// </summary>
        override protected IFormatProvider DefaultEditFormatProvider
        {
            get
            {              
                return System.Windows.Forms.Application.CurrentCulture.NumberFormat;
            }
        }

        // this method needs to be overridden to handle empty string validation.
        protected override T? Parse(string text, IFormatProvider formatInfo)
        {
            T? value = null;

            // if our parser is of hte right type, use the TryParse method that we know
            if ((this.Parser is ISageNumericParser<T> numParser) && text != null)
            {
                string trim = PreParse(text);

                if (trim.Length > 0)
                {
                    value = numParser.Parse(trim, this.ParserHints, formatInfo);
                    PostParseValidation(value);
                }
            }
            else
            {
                value = base.Parse(text, formatInfo);
            }

            return value;
        }

        // this method needs to be overridden to handle empty string validation.
        protected override bool TryParse(string text, IFormatProvider formatInfo, out T? value)
        {
            bool result = true;
            value = null;

            // if our parser is of hte right type, use the TryParse method that we know
            if ((this.Parser is ISageNumericParser<T> numParser) && text != null)
            {
                try
                {
                    string trim = PreParse(text);

                    if (trim.Length > 0)
                    {
                        result = numParser.TryParse(trim, this.ParserHints, formatInfo, out value) && TryPostParseValidtion(value);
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

        // We need to override the PreParse function to handle negative signs defined
        // in internationalization override
        // we're keying off the edit format provider as these are real edit operations.
        protected override string PreParse(string value)
        {
            string result = base.PreParse(value);
            NumberFormatInfo editFormat = this.EditFormatProvider as NumberFormatInfo;
            NumberFormatInfo displayFormat = this.DisplayFormatProvider as NumberFormatInfo;

            // Since we intercept the results of the NumericParser from EditFormat, we need to remove the
            // EditFormat NumberGroupSeparator (we don't do this above as it would apply to this control and the
            // underlying NumericParsr control (the goo ball)
            result = result.Replace(editFormat.NumberGroupSeparator, "");

            // The DisplayFormat grouping separator could be different than the EditFormat grouping separator.  To make sure
            // things are right, clean this up here as-well.
            result = result.Replace(displayFormat.NumberGroupSeparator, "");

            // Since we are swapping the PositiveSign and NegativeSign, we are really defining a custom NER.  Instead of worrying
            // about integrating everything to handle these definitions, just throw an exception for these overrides.
            // eventually the NumericParser will respect the internationalization settings.
            if (this.MinValue.HasValue && this.MinValue.Value.CompareTo(default(T)) >= 0 && this.MaxValue.HasValue && this.MaxValue.Value.CompareTo(default(T)) >= 0 && result.Contains(editFormat.NegativeSign))
            {
                throw new FormatException();
            }

            if (this.MinValue.HasValue && this.MinValue.Value.CompareTo(default(T)) < 0 && this.MaxValue.HasValue && this.MaxValue.Value.CompareTo(default(T)) < 0 && result.Contains(editFormat.PositiveSign))
            {
                throw new FormatException();
            }

            return result;
        }

        #region SageTextBoxGridCell Overrides
        public override SageTextBoxStyle CreateExtendedStyle()
        {
            throw new Exception("MUST BE IMPLEMENTED BY DERIVED CLASS.");
        }
        #endregion
    }
}
