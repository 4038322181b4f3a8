using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data;
using System.ComponentModel;

using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    [ToolboxItem(false)]
    public abstract class SageParsedTextBoxGridColumn<T, P> : SageTextBoxGridColumn, ISageParsedTextBox<T>
        where T : struct, IComparable<T> 
        where P : class, ISageParser<T>, new()
    {

        private SafeDelegate m_parserChanged;
        
        private SafeDelegate m_editFormatProviderChanged;

        private SafeDelegate m_displayFormatProviderChanged;

        private SafeDelegate m_customEditFormatChanged;

        private SafeDelegate m_customDisplayFormatChanged;

        /// <summary>
        /// The parser property is used to provide a IParser that can convert from text to the actual data type
        /// </summary>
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
                    this.InternalParsedEditStyle.Parser = value;
                    OnParserChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// the format provider to control formatting while entering edit mode
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IFormatProvider EditFormatProvider
        {
            get
            {
                IFormatProvider fp = InternalParsedEditStyle.EditFormatProvider;
                if (fp == null)
                {
                   fp = DefaultEditFormatProvider;
                }

                if (fp != null)
                {
                    ICloneable clone = fp as ICloneable;
                    if (clone == null)
                    {
                        throw new InvalidConstraintException("Format Provider must support IClonable");
                    }
                    fp = clone.Clone() as IFormatProvider;
                }

                return fp;
            }
            set
            {
                if (value != EditFormatProvider)
                {
                    if (value != null && (value is ICloneable) == false)
                    {
                        throw new InvalidConstraintException("Format Provider must support IClonable");
                    }
                    this.InternalParsedEditStyle.EditFormatProvider = value;
                    OnEditFormatProviderChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// the format provider that controls how the data raw data is formatted using ToString when not in edit mode
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IFormatProvider DisplayFormatProvider
        {
            get 
            {
                IFormatProvider fp = this.InternalParsedEditStyle.DisplayFormatProvider;
                if (fp == null)
                {
                    fp = DefaultDisplayFormatProvider;
                }

                if (fp != null)
                {
                    ICloneable clone = fp as ICloneable;
                    if (clone == null)
                    {
                        throw new InvalidConstraintException("Format Provider must support IClonable");
                    }
                    fp = clone.Clone() as IFormatProvider;
                }

                return fp;
            }
            set 
            {
                if (value != DisplayFormatProvider)
                {
                    if (value != null && (value is ICloneable) == false)
                    {
                        throw new InvalidConstraintException("Format Provider must support IClonable");
                    }
                    InternalParsedEditStyle.DisplayFormatProvider = value;
                    OnDisplayFormatProviderChanged(new EventArgs());
                }
            }
        }


        /// <summary>
        /// a custom format string to use when the control is not in edit mode.  This could be a
        /// standard format string, or a custom format string.  The raw data is converted with ToString( CustomDisplayFormat )
        /// </summary>
        [Category("Appearance")]
        [Description("custom format string to use when in display mode")]
        [Localizable(true)]
        [DefaultValue(null)]
        public string CustomDisplayFormat
        {
            get 
            {
                return InternalParsedEditStyle.CustomDisplayFormat; 
            }
            set
            {
                if (value != InternalParsedEditStyle.CustomDisplayFormat)
                {
                    InternalParsedEditStyle.CustomDisplayFormat = value;
                    OnCustomDisplayFormatChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// a custom format string to use when the control is in edit mode.  This could be a
        /// standard format string, or a custom format string.  The raw data is converted with ToString( CustomEditFormat )
        /// </summary>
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
        [DefaultValue(null)]
        public SageParsedTextBoxStyle<T> ExtendedParsedEditStyle
        {
            get { return ExtendedStyle as SageParsedTextBoxStyle<T>; }
            set { ExtendedStyle = value; }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DefaultValue(null)]
        internal SageParsedTextBoxStyle<T> InternalParsedEditStyle
        {
            get { return InternalStyle as SageParsedTextBoxStyle<T>; }
            set { InternalStyle = value; }
        }

        /// <summary>
        /// raised when the display format provider changes
        /// </summary>
        protected virtual void OnDisplayFormatProviderChanged(EventArgs eventArgs)
        {
            SafeDelegate displayFormatProviderChanged = m_displayFormatProviderChanged;
            if (displayFormatProviderChanged != null)
            {
                displayFormatProviderChanged.Invoke(this, eventArgs);
            }
            Invalidate();
        }

        /// <summary>
        /// raised when the edit format provider changes
        /// </summary>
        protected virtual void OnEditFormatProviderChanged(EventArgs eventArgs)
        {
            SafeDelegate editFormatProviderChanged = m_editFormatProviderChanged;
            if (editFormatProviderChanged != null)
            {
                editFormatProviderChanged.Invoke(this, eventArgs);
            }
            Invalidate();
        }

        /// <summary>
        /// Event raised when the Edit Format Provider changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the Edit Format Provider changes")]
        protected event EventHandler EditFormatProviderChanged
        {
            add
            {
                m_editFormatProviderChanged = SafeDelegate.CombineUnique(m_editFormatProviderChanged, value);
            }
            remove
            {
                m_editFormatProviderChanged = SafeDelegate.Remove(m_editFormatProviderChanged, value);
            }
        }
        /// <summary>
        /// Event raised when the Display Format Provider changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the Display Format Provider changes")]
        protected event EventHandler DisplayFormatProviderChanged
        {
            add
            {
                m_displayFormatProviderChanged = SafeDelegate.CombineUnique(m_displayFormatProviderChanged, value);
            }
            remove
            {
                m_displayFormatProviderChanged = SafeDelegate.Remove(m_displayFormatProviderChanged, value);
            }
        }

        /// <summary>
        /// Event raised when the Parser property changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the Parser property changes")]
        public event EventHandler ParserChanged
        {
            add
            {
                m_parserChanged = SafeDelegate.CombineUnique(m_parserChanged, value);
            }
            remove
            {
                m_parserChanged = SafeDelegate.Remove(m_parserChanged, value);
            }
        }

        /// <summary>
        /// raised when the Parser property on this object changes
        /// </summary>
        protected virtual void OnParserChanged(EventArgs args)
        {
            SafeDelegate parserChanged = m_parserChanged;
            if (parserChanged != null)
            {
                parserChanged.Invoke(this, args);
            }
            Invalidate();
        }

        /// <summary>
        /// Event raised when the Custom display format changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the Custom display format changes")]
        public event EventHandler CustomDisplayFormatChanged
        {
            add
            {
                m_customDisplayFormatChanged = SafeDelegate.CombineUnique(m_customDisplayFormatChanged, value);
            }
            remove
            {
                m_customDisplayFormatChanged = SafeDelegate.Remove(m_customDisplayFormatChanged, value);
            }
        }

        /// <summary>
        /// raised when the Custom display format changes
        /// </summary>
        protected virtual void OnCustomDisplayFormatChanged(EventArgs args)
        {
            SafeDelegate customDisplayFormatChanged = m_customDisplayFormatChanged;
            if (customDisplayFormatChanged != null)
            {
                customDisplayFormatChanged.Invoke(this, args);
            }
            Invalidate();
        }

        /// <summary>
        /// Event raised when the Custom Edit format changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the Custom Edit format changes")]
        public event EventHandler CustomEditFormatChanged
        {
            add
            {
                m_customEditFormatChanged = SafeDelegate.CombineUnique(m_customEditFormatChanged, value);
            }
            remove
            {
                m_customEditFormatChanged = SafeDelegate.Remove(m_customEditFormatChanged, value);
            }
        }

        /// <summary>
        /// raised when the Custom Edit format changes
        /// </summary>
        protected virtual void OnCustomEditFormatChanged(EventArgs args)
        {
            SafeDelegate customEditFormatChanged = m_customEditFormatChanged;
            if (customEditFormatChanged != null)
            {
                customEditFormatChanged.Invoke(this, args);
            }
            Invalidate();
        }

        /// <summary>
        /// The default parser to use with the column if none is set
        /// </summary>
        protected ISageParser<T> DefaultParser
        {
            get
            {
                return new P() as ISageParser<T>;
            }
        }
        /// <summary>
        /// The default edit format to use if no edit format is set
        /// </summary>
        protected abstract IFormatProvider DefaultEditFormatProvider
        {
            get;
        }

        /// <summary>
        /// The default display format to use if no format provider is set
        /// </summary>
        protected abstract IFormatProvider DefaultDisplayFormatProvider
        {
            get;
        }

        protected SageParsedTextBoxGridColumn(DataGridViewCell newCellTemplate):base(newCellTemplate)
        {
        }
    }
}
