using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// A SageTextBox that holds a strongly-typed value of type T. The text is parsed by a parser P and
    /// shown with the edit format while the control has focus and with the display format otherwise.
    /// </summary>
    [ToolboxItem(false)]
    public abstract class SageParsedTextBox<T, P> : SageTextBox, ISageParsedTextBoxControl<T>
        where T : struct, IComparable<T>
        where P : class, ISageParser<T>, new()
    {
        private T? m_value;
        private T? m_lastGoodValue;
        private string m_shownText = string.Empty;
        private bool m_showingValue;

        private SafeDelegate m_parserChanged;
        private SafeDelegate m_editFormatProviderChanged;
        private SafeDelegate m_displayFormatProviderChanged;
        private SafeDelegate m_customEditFormatChanged;
        private SafeDelegate m_customDisplayFormatChanged;

        #region Value

        /// <summary>
        /// the value of the control, null when the control is empty
        /// </summary>
        [Category("Appearance")]
        [DefaultValue(null)]
        [Localizable(false)]
        [Description("the value of this control")]
        public T? NullableValue
        {
            get { return m_value; }
            set
            {
                m_value = value;
                m_lastGoodValue = value;
                m_showingValue = true;
                try
                {
                    Text = GetFormattedValue(CurrentFormatSpecifier, m_value, CurrentFormatProvider);
                    m_shownText = base.Text;
                }
                finally
                {
                    m_showingValue = false;
                }
            }
        }

        /// <summary>
        /// the value of the control; reading it throws when the control is empty (use NullableValue)
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public T Value
        {
            get { return NullableValue.Value; }
            set { NullableValue = value; }
        }

        public override string Text
        {
            get { return base.Text; }
            set
            {
                base.Text = value;
                if (!m_showingValue)
                {
                    T? parsed;
                    if (TryParse(value ?? string.Empty, CurrentFormatProvider, out parsed))
                    {
                        m_value = parsed;
                        m_lastGoodValue = parsed;
                        m_shownText = base.Text;
                    }
                }
            }
        }

        #endregion

        #region ISageParsedTextBox<T>

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ISageParser<T> Parser
        {
            get
            {
                if (InternalParsedEditStyle.Parser == null)
                {
                    return DefaultParser;
                }
                return InternalParsedEditStyle.Parser;
            }
            set
            {
                if (InternalParsedEditStyle.Parser != value)
                {
                    InternalParsedEditStyle.Parser = value;
                    OnParserChanged(new EventArgs());
                }
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IFormatProvider EditFormatProvider
        {
            get { return CloneProvider(InternalParsedEditStyle.EditFormatProvider ?? DefaultEditFormatProvider); }
            set
            {
                if (value != InternalParsedEditStyle.EditFormatProvider)
                {
                    CloneProvider(value);
                    InternalParsedEditStyle.EditFormatProvider = value;
                    OnEditFormatProviderChanged(new EventArgs());
                }
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IFormatProvider DisplayFormatProvider
        {
            get { return CloneProvider(InternalParsedEditStyle.DisplayFormatProvider ?? DefaultDisplayFormatProvider); }
            set
            {
                if (value != InternalParsedEditStyle.DisplayFormatProvider)
                {
                    CloneProvider(value);
                    InternalParsedEditStyle.DisplayFormatProvider = value;
                    OnDisplayFormatProviderChanged(new EventArgs());
                }
            }
        }

        [Category("Appearance")]
        [Description("custom format string to use when in display mode")]
        [Localizable(true)]
        [DefaultValue(null)]
        public string CustomDisplayFormat
        {
            get { return InternalParsedEditStyle.CustomDisplayFormat; }
            set
            {
                if (value != InternalParsedEditStyle.CustomDisplayFormat)
                {
                    InternalParsedEditStyle.CustomDisplayFormat = value;
                    OnCustomDisplayFormatChanged(new EventArgs());
                }
            }
        }

        [Category("Appearance")]
        [Description("custom format string to use when entering edit mode")]
        [Localizable(true)]
        [DefaultValue(null)]
        public string CustomEditFormat
        {
            get { return InternalParsedEditStyle.CustomEditFormat; }
            set
            {
                if (value != InternalParsedEditStyle.CustomEditFormat)
                {
                    InternalParsedEditStyle.CustomEditFormat = value;
                    OnCustomEditFormatChanged(new EventArgs());
                }
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        internal SageParsedTextBoxStyle<T> InternalParsedEditStyle
        {
            get { return InternalStyle as SageParsedTextBoxStyle<T>; }
        }

        #endregion

        #region Events

        [Category("Property Changed")]
        [Description("Event raised when the Parser property changes")]
        public event EventHandler ParserChanged
        {
            add { m_parserChanged = SafeDelegate.CombineUnique(m_parserChanged, value); }
            remove { m_parserChanged = SafeDelegate.Remove(m_parserChanged, value); }
        }
        protected virtual void OnParserChanged(EventArgs args)
        {
            if (m_parserChanged != null)
                m_parserChanged.Invoke(this, args);
            Refresh();
        }

        [Category("Property Changed")]
        [Description("Event raised when the Edit Format Provider changes")]
        public event EventHandler EditFormatProviderChanged
        {
            add { m_editFormatProviderChanged = SafeDelegate.CombineUnique(m_editFormatProviderChanged, value); }
            remove { m_editFormatProviderChanged = SafeDelegate.Remove(m_editFormatProviderChanged, value); }
        }
        protected virtual void OnEditFormatProviderChanged(EventArgs args)
        {
            if (m_editFormatProviderChanged != null)
                m_editFormatProviderChanged.Invoke(this, args);
            Refresh();
        }

        [Category("Property Changed")]
        [Description("Event raised when the Display Format Provider changes")]
        public event EventHandler DisplayFormatProviderChanged
        {
            add { m_displayFormatProviderChanged = SafeDelegate.CombineUnique(m_displayFormatProviderChanged, value); }
            remove { m_displayFormatProviderChanged = SafeDelegate.Remove(m_displayFormatProviderChanged, value); }
        }
        protected virtual void OnDisplayFormatProviderChanged(EventArgs args)
        {
            if (m_displayFormatProviderChanged != null)
                m_displayFormatProviderChanged.Invoke(this, args);
            Refresh();
        }

        [Category("Property Changed")]
        [Description("Event raised when the Custom display format changes")]
        public event EventHandler CustomDisplayFormatChanged
        {
            add { m_customDisplayFormatChanged = SafeDelegate.CombineUnique(m_customDisplayFormatChanged, value); }
            remove { m_customDisplayFormatChanged = SafeDelegate.Remove(m_customDisplayFormatChanged, value); }
        }
        protected virtual void OnCustomDisplayFormatChanged(EventArgs args)
        {
            if (m_customDisplayFormatChanged != null)
                m_customDisplayFormatChanged.Invoke(this, args);
            Refresh();
        }

        [Category("Property Changed")]
        [Description("Event raised when the Custom Edit format changes")]
        public event EventHandler CustomEditFormatChanged
        {
            add { m_customEditFormatChanged = SafeDelegate.CombineUnique(m_customEditFormatChanged, value); }
            remove { m_customEditFormatChanged = SafeDelegate.Remove(m_customEditFormatChanged, value); }
        }
        protected virtual void OnCustomEditFormatChanged(EventArgs args)
        {
            if (m_customEditFormatChanged != null)
                m_customEditFormatChanged.Invoke(this, args);
            Refresh();
        }

        #endregion

        #region Parsing and formatting

        protected abstract IFormatProvider DefaultEditFormatProvider { get; }
        protected abstract IFormatProvider DefaultDisplayFormatProvider { get; }

        protected ISageParser<T> DefaultParser
        {
            get { return new P(); }
        }

        /// <summary>
        /// the edit format provider while the control has focus, the display format provider otherwise
        /// </summary>
        protected IFormatProvider CurrentFormatProvider
        {
            get { return Focused ? EditFormatProvider : DisplayFormatProvider; }
        }

        protected string CurrentFormatSpecifier
        {
            get { return Focused ? InternalParsedEditStyle.EditFormatSpecifier : InternalParsedEditStyle.DisplayFormatSpecifier; }
        }

        protected virtual string PreParse(string value)
        {
            return value;
        }

        protected virtual T? Parse(string text, IFormatProvider formatInfo)
        {
            T? result = null;
            string value = PreParse(text);
            if (value.Length > 0)
            {
                result = Parser.Parse(value, formatInfo);
            }
            return result;
        }

        protected virtual bool TryParse(string text, IFormatProvider formatInfo, out T? value)
        {
            bool result = true;
            value = null;
            try
            {
                string newText = PreParse(text);
                if (newText.Length > 0)
                {
                    result = Parser.TryParse(newText, formatInfo, out value);
                }
            }
            catch (FormatException)
            {
                result = false;
            }
            return result;
        }

        protected string GetFormattedValue(string formatSpecifier, T? value, IFormatProvider formatInfo)
        {
            return Parser.Format(formatSpecifier, value, formatInfo);
        }

        private static IFormatProvider CloneProvider(IFormatProvider provider)
        {
            if (provider == null)
                return null;
            ICloneable clone = provider as ICloneable;
            if (clone == null)
            {
                throw new InvalidConstraintException("Format Provider must support IClonable");
            }
            return clone.Clone() as IFormatProvider;
        }

        /// <summary>
        /// Shows the value with the format of the current mode (edit or display).
        /// </summary>
        private void ShowValue()
        {
            InternalText = GetFormattedValue(CurrentFormatSpecifier, m_value, CurrentFormatProvider);
            m_shownText = base.Text;
        }

        /// <summary>
        /// Reformats the shown value unless the user has typed over it.
        /// </summary>
        public override void Refresh()
        {
            if (base.Text == m_shownText)
            {
                ShowValue();
            }
            base.Refresh();
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            if (base.Text == m_shownText)
            {
                ShowValue();
            }
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            if (base.Text == m_shownText)
            {
                ShowValue();
            }
        }

        #endregion

        #region Validation

        /// <summary>
        /// Text that does not parse is not valid input.
        /// </summary>
        protected override void OnInputValidation(InputValidationEventArgs args)
        {
            T? value;
            if (!TryParse(args.Value ?? string.Empty, CurrentFormatProvider, out value))
            {
                args.Cancel = true;
            }
            base.OnInputValidation(args);
        }

        protected override void OnValidatingPreProcess(CancelEventArgs e)
        {
            base.OnValidatingPreProcess(e);
            if (!e.Cancel)
            {
                OnValidatingParsedValue(e);
            }
        }

        /// <summary>
        /// A value that passed validation is shown formatted and becomes the last good value;
        /// restoring the last good text restores the last good value.
        /// </summary>
        public override void DoValidationRestoreExternal(CancelEventArgs e)
        {
            if (!e.Cancel)
            {
                m_lastGoodValue = m_value;
                ShowValue();
            }
            base.DoValidationRestoreExternal(e);
            if (e.Cancel && (ControlValidationMode & ValidationMode.Restore) == ValidationMode.Restore)
            {
                m_value = m_lastGoodValue;
                m_shownText = base.Text;
            }
        }

        /// <summary>
        /// Takes the parsed text as the control's value; derived controls check the value after calling this.
        /// </summary>
        protected virtual void OnValidatingParsedValue(CancelEventArgs e)
        {
            T? value;
            if (TryParse(Text, CurrentFormatProvider, out value))
            {
                m_value = value;
            }
            else
            {
                e.Cancel = true;
                YourValidationProblem = new ValidationProblemInvalidFormat(ValidationResult.ParseError, Text);
            }
        }

        #endregion
    }
}
