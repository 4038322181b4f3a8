using System;
using System.Text;
using System.Security;
using System.Drawing;
using System.Resources;
using System.ComponentModel;
using System.Collections.Generic;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using System.Windows.Forms;
using System.Globalization;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    #region class SageDecimalEdit

    /// <summary>
    /// provides a text editing control for decimal values.  This class provides validation and
    /// input masking features. Either custom formats strings or built-in currency or Number formatting
    /// via the <see cref="DecimalFormatMode"/> property may be used for final edit completion.
    /// </summary>
    /// <seealso cref="decimal"/>
    [Description("Sage Decimal Edit Control")]
    public class SageDecimalEdit : SageNumericEdit<decimal, SageDecimalParser>, ISageDecimalEdit
    {
        #region ..ctor

        /// <summary>
        /// initializes a new instance of the <see cref="SageDecimalEdit"/> class.
        /// </summary>
        public SageDecimalEdit()
        {
            this.InitializeComponent();
        }

        #endregion

        #region properties

        /// <summary>
        /// Gets or sets the foreground color (typically the color of the text) of the control.
        /// </summary>
        public override Color ForeColor
        {
            get
            {
                Color foreColor = base.ForeColor;
                if ((NegativeColor != Color.Empty) || (PositiveColor != Color.Empty))
                {
                    decimal? number = null;
                    TryParse(Text, CurrentFormatProvider, out number);
                    if (number.HasValue && (NegativeColor != Color.Empty))
                    {
                        if ((number < 0) && number.HasValue)
                        {
                            foreColor = NegativeColor;
                            return foreColor;
                        }
                    }
                    if (number.HasValue && (PositiveColor != Color.Empty) && (PositiveColor != base.ForeColor))
                    {
                        foreColor = PositiveColor;
                    }
                }
                return foreColor;
            }

            set
            {
                base.ForeColor = value;
            }
        }

        /// <summary>
        /// optional color for negative numbers
        /// </summary>
        [Description("optional color for negative numbers")]
        [Category("Appearance")]
        public Color NegativeColor
        {
            get
            {
                return this.InternalDecimalStyle.NegativeColor;
            }

            set
            {
                if (InternalDecimalStyle.NegativeColor != value)
                {
                    InternalDecimalStyle.NegativeColor = value;
                    this.OnNegativeColorChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// optional color for positive numbers
        /// </summary>
        [Description("optional color for positive numbers")]
        [Category("Appearance")]
        public Color PositiveColor
        {
            get
            {
                return this.InternalDecimalStyle.PositiveColor;
            }

            set
            {
                if (InternalDecimalStyle.PositiveColor != value)
                {
                    InternalDecimalStyle.PositiveColor = value;
                    this.OnPositiveColorChanged(new EventArgs());
                }
            }
        }

        #region properties: automatic decimal pointer

        /// <summary>
        /// automatic decimal pointer placement
        /// </summary>
        /// <value>automatic decimal position</value>
        [Category("Appearance")]
        [RefreshPropertiesAttribute(System.ComponentModel.RefreshProperties.All)]
        [DefaultValue(0)]
        [Description("automatic decimal positioning")]
        public virtual uint AutoDecimalPosition
        {
            get
            {
                return this.InternalDecimalStyle.AutoDecimalPosition;
            }

            set
            {
                if (InternalDecimalStyle.AutoDecimalPosition != value)
                {
                    InternalDecimalStyle.AutoDecimalPosition = value;
                    this.OnAutoDecimalPositionChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Event raised when AutoDecimalPosition value changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when AutoDecimalPosition value changes")]
        public event EventHandler AutoDecimalPositionChanged
        {
            add
            {
                m_autoDecimalPositionChanged = SafeDelegate.CombineUnique(m_autoDecimalPositionChanged, value);
            }
            remove
            {
                m_autoDecimalPositionChanged = SafeDelegate.Remove(m_autoDecimalPositionChanged, value);
            }
        }
        private SafeDelegate m_autoDecimalPositionChanged;

        /// <summary>
        /// raises the <see cref="AutoDecimalPositionChanged"/> event
        /// </summary>
        /// <param name="e">event parameters</param>
        protected virtual void OnAutoDecimalPositionChanged(EventArgs e)
        {
            SafeDelegate invoker;
            if ((invoker = m_autoDecimalPositionChanged) != null)
            {
                invoker.Invoke(new object[] { this, e });
            }
        }

        #endregion

        #region properties: negative color 
        /// <summary>
        /// Event raised when the negative color changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the negative color changes")]
        public event EventHandler NegativeColorChanged
        {
            add
            {
                m_negativeColorChanged = SafeDelegate.CombineUnique(m_negativeColorChanged, value);
            }
            remove
            {
                m_negativeColorChanged = SafeDelegate.Remove(m_negativeColorChanged, value);
            }
        }
        private SafeDelegate m_negativeColorChanged;

        /// <summary>
        /// raises the negative color changed event
        /// </summary>
        /// <param name="e">event args</param>
        protected virtual void OnNegativeColorChanged(EventArgs e)
        {
            Invalidate();
            SafeDelegate invoker;
            if ((invoker = m_negativeColorChanged) != null)
            {
                invoker.Invoke(new object[] { this, e });
            }
            Refresh();
        }


        #endregion

        #region properties: positive color 
        /// <summary>
        /// Event raised when the positive color changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the positive color changes")]
        public event EventHandler PositiveColorChanged
        {
            add
            {
                m_positiveColorChanged = SafeDelegate.CombineUnique(m_positiveColorChanged, value);
            }
            remove
            {
                m_positiveColorChanged = SafeDelegate.Remove(m_positiveColorChanged, value);
            }
        }
        private SafeDelegate m_positiveColorChanged;

        /// <summary>
        /// raises the positive color event
        /// </summary>
        /// <param name="e">event args</param>
        protected virtual void OnPositiveColorChanged(EventArgs e)
        {
            Invalidate();
            SafeDelegate invoker;
            if ((invoker = m_positiveColorChanged) != null)
            {
                invoker.Invoke(new object[] { this, e });
            }
            Refresh();
        }

        #endregion
                
        #region properties: DisplayFormatMode 

        /// <summary>
        /// Event raised when the Display Format Mode changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the Display Format Mode changes")]
        public event EventHandler DisplayFormatModeChanged
        {
            add
            {
                m_displayFormatModeChanged = SafeDelegate.CombineUnique(m_displayFormatModeChanged, value);
            }
            remove
            {
                m_displayFormatModeChanged = SafeDelegate.Remove(m_displayFormatModeChanged, value);
            }
        }
        private SafeDelegate m_displayFormatModeChanged;

        /// <summary>
        /// raises the display format mode changed event.
        /// </summary>
        /// <param name="e">arguments</param>
        protected virtual void OnDisplayFormatModeChanged(EventArgs e)
        {
            SafeDelegate invoker;
            if ((invoker = m_displayFormatModeChanged) != null)
            {
                invoker.Invoke(new object[] { this, e });
            }
            Refresh();
        }

        /// <summary>
        /// define which format rules to apply when displaying the value 
        /// </summary>
        [DefaultValue(DecimalFormatMode.Numeric)]
        [Category("Appearance")]
        [Description("define which format rules to apply when displaying the value " )]
        [RefreshPropertiesAttribute(RefreshProperties.All)]
        public DecimalFormatMode DisplayFormatMode
        {
            get
            {
                return InternalDecimalStyle.DisplayFormatMode;
            }
            set
            {
                if (InternalDecimalStyle.DisplayFormatMode != value)
                {
                    InternalDecimalStyle.DisplayFormatMode = value;
                    OnDisplayFormatModeChanged(new EventArgs());
                }
            }
        }


        #endregion

        #region properties: EditFormatMode 

        /// <summary>
        /// Event raised when the Edit Format Mode changes
        /// </summary>
        [Description("Event raised when the Edit Format Mode changes")]
        [Category("Property Changed")]
        public event EventHandler EditFormatModeChanged
        {
            add
            {
                m_editFormatModeChanged = SafeDelegate.CombineUnique(m_editFormatModeChanged, value);
            }
            remove
            {
                m_editFormatModeChanged = SafeDelegate.Remove(m_editFormatModeChanged, value);
            }
        }
        private SafeDelegate m_editFormatModeChanged;

        /// <summary>
        /// raises the edit format mode changed event.
        /// </summary>
        /// <param name="e">arguments</param>
        protected virtual void OnEditFormatModeChanged(EventArgs e)
        {
            SafeDelegate invoker;
            if ((invoker = m_editFormatModeChanged) != null)
            {
                invoker.Invoke(new object[] { this, e });
            }
            Refresh();
        }

        /// <summary>
        /// define which format rules to apply when editing the value 
        /// </summary>
        [RefreshPropertiesAttribute(RefreshProperties.All)]
        [DefaultValue(DecimalFormatMode.Numeric)]
        [Category("Appearance")]
        [Description("define which format rules to apply when editing the value " )]
        public DecimalFormatMode EditFormatMode
        {
            get
            {
                return InternalDecimalStyle.EditFormatMode;
            }
            set
            {
                if (InternalDecimalStyle.EditFormatMode != value)
                {
                    InternalDecimalStyle.EditFormatMode = value;
                    OnEditFormatModeChanged(new EventArgs());
                }
            }
        }


        #endregion

        #endregion

        #region callouts

        /// <summary>
        /// handles <see cref="EditFormat"/> manipulation of the user input.
        /// </summary>
        /// <param name="value">input value</param>
        /// <returns>formatted output</returns>
        protected override string PreParse(string value)
        {
            string hold= base.PreParse(value);

            NumberFormatInfo editNfi = this.EditFormatProvider as NumberFormatInfo;
            NumberFormatInfo displayNfi = this.DisplayFormatProvider as NumberFormatInfo;

            // remove currency signs during manual edit and add them when needed
            hold= hold.Replace(displayNfi.CurrencySymbol, "");
            hold = hold.Replace(editNfi.CurrencyGroupSeparator, "");
            hold = hold.Replace(displayNfi.CurrencyGroupSeparator, "");

            // remove groups and ignore if all that is left are signs.
            string hold2 = hold;
            hold2 = hold2.Replace(editNfi.PositiveSign, "");
            hold2 = hold2.Replace(displayNfi.PositiveSign, "");
            hold2 = hold2.Replace(editNfi.NegativeSign , "");
            hold2 = hold2.Replace(displayNfi.NegativeSign, "");
            hold2 = hold2.Replace(editNfi.NumberDecimalSeparator, "");
            hold2 = hold2.Replace(displayNfi.NumberDecimalSeparator, "");
            if (hold2.Length == 0)
            {
                // we are done trashing it, only signs and group separators are allowed here.
                hold = string.Empty;
            }

            // add auto decimal positioning, is enabled and decimal not present.
            if (AutoDecimalPosition > 0 && hold != null && hold.Length > 0)
            {
                string nds = editNfi.NumberDecimalSeparator;
                if (!hold.Contains(nds))
                {
                    int i = 0;
                    for (; i < hold.Length && !char.IsNumber(hold[i]); i++) ;
                    StringBuilder builder = new StringBuilder(hold);
                    while (builder.Length <= AutoDecimalPosition)
                        builder = builder.Insert(i, "0");
                    builder = builder.Insert((int)(builder.Length - AutoDecimalPosition),nds);

                    hold = builder.ToString();
                }

            }
            
            return hold;
        }


        /// <summary>
        /// This method is virtual - it is called when the control is 
        /// losing the input focus.  The base class don't use it, but 
        /// it's here because maybe a derived class will.
        /// </summary>
        /// <param name="e">
        /// This event doesn't have anything important in it.
        /// </param>
        protected override void OnLostFocus(System.EventArgs e)
        {
            base.OnLostFocus(e);
        }





        /// <summary>
        /// provides the combination of number styles, should not be used to return a 
        /// combination of incompatible flags.
        /// </summary>
        /// <value></value>
        protected override System.Globalization.NumberStyles ParserHints
        {
            get
            {
                if (EditFormatMode ==  DecimalFormatMode.Currency)
                {
                    // currency support.
                    return ( NumberStyles.Currency );
                }
                else if (this.EditFormatMode == DecimalFormatMode.Numeric)
                {
                    // number support.
                    return (NumberStyles.Number);
                }
                else
                {
                    // accept any style.
                    return (NumberStyles.Any);
                }
            }
        }
        #endregion

        #region internal and public properties
        /// <summary>
        /// provides extended style support
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),Browsable(false)]
        public SageDecimalEditStyle ExtendedDecimalStyle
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

        /// <summary>
        /// access to the extended style information.  This accessor must be used only in the specific
        /// <see cref="N:SageTextBoxStyle(type)"/> implementers.  Use <see cref="ExtendedDecimalStyle"/> to
        /// handle access for externals including <see cref="PropertyGrid"/> and the designer. 
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),Browsable(false)]
        internal SageDecimalEditStyle InternalDecimalStyle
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



        #endregion        

        #region methods 

        /// <summary>
        /// creates a new instance of the extended style for inheriters to return
        /// proper extended attributes
        /// </summary>
        /// <returns>control style</returns>
        public override SageTextBoxStyle CreateExtendedStyle()
        {
            return new SageDecimalEditStyle();
        }

        #endregion
        #region misc

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.TextAlign = HorizontalAlignment.Right;
            this.ResumeLayout(false);
        }


        #endregion
    }
    #endregion
}
