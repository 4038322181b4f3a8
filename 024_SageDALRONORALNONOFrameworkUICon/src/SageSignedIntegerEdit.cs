using System;
using System.Windows.Forms;
using Sage.DALRONO.RALNONO.Framework.Common;
using System.Drawing;
using System.ComponentModel;
using System.Globalization;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// provides integer edit control support including basic numeric display formats.
    /// </summary>
    [Description("Sage Signed Integer Edit")]
    public class SageSignedIntegerEdit<T, P> : SageNumericEdit<T, P>, ISageSignedNumericEdit
        where T : struct, IComparable<T>
        where P : class , ISageNumericParser<T>, new()
    {

        private SafeDelegate m_negativeColorChanged;
        private SafeDelegate m_positiveColorChanged;
        private SafeDelegate m_displayFormatModeChanged;
        private SafeDelegate m_editFormatModeChanged;

        /// <summary>
        /// initializes a new instance of the <see cref="SageSignedIntegerEdit{T, P}"/> class.
        /// </summary>
        public SageSignedIntegerEdit()
        {
            this.TextAlign = HorizontalAlignment.Right;
        }

        #region properties: color 
        /// <summary>
        /// optional color for negative numbers
        /// </summary>
        [Description("optional color for negative numbers")]
        [Category("Appearance")]
        public Color NegativeColor
        {
            get
            {
                return this.InternalIntegerStyle.NegativeColor;
            }

            set
            {
                if (InternalIntegerStyle.NegativeColor != value)
                {
                    InternalIntegerStyle.NegativeColor = value;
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
                return this.InternalIntegerStyle.PositiveColor;
            }

            set
            {
                if (InternalIntegerStyle.PositiveColor != value)
                {
                    InternalIntegerStyle.PositiveColor = value;
                    this.OnPositiveColorChanged(new EventArgs());
                }
            }
        }
        #endregion

        #region properties: DisplayFormatMode 

        /// <summary>
        /// define which format rules to apply when displaying the value 
        /// </summary>
        [Description("define which format rules to apply when displaying the value ")]
        [DefaultValue(IntegerFormatMode.Unformatted)]
        [RefreshPropertiesAttribute(System.ComponentModel.RefreshProperties.All)]
        [Category("Appearance")]
        public IntegerFormatMode DisplayFormatMode
        {
            get
            {
                return InternalIntegerStyle.DisplayFormatMode;
            }
            set
            {
                if (InternalIntegerStyle.DisplayFormatMode != value)
                {
                    InternalIntegerStyle.DisplayFormatMode = value;
                    OnDisplayFormatModeChanged(new EventArgs());
                }
            }
        }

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


        #endregion

        #region properties: EditFormatMode 

        /// <summary>
        /// define which format rules to apply when editing the value 
        /// </summary>
        [Description("define which format rules to apply when editing the value ")]
        [DefaultValue(IntegerFormatMode.Unformatted)]
        [RefreshPropertiesAttribute(System.ComponentModel.RefreshProperties.All)]
        [Category("Appearance")]
        public IntegerFormatMode EditFormatMode
        {
            get
            {
                return InternalIntegerStyle.EditFormatMode;
            }
            set
            {
                if (InternalIntegerStyle.EditFormatMode != value)
                {
                    InternalIntegerStyle.EditFormatMode = value;
                    OnEditFormatModeChanged(new EventArgs());
                }
            }
        }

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

        #endregion

        /// <summary>
        /// Gets or sets the foreground color (typically the color of the text) of the control.
        /// </summary>
        public override Color ForeColor
        {
            get
            {
                Color foreColor = base.ForeColor;

                // check the combination of positive and negative first
                if ((NegativeColor != Color.Empty) || (PositiveColor != Color.Empty))
                {
                    T? number = null;
                    this.TryParse(Text, this.CurrentFormatProvider, out number);
                    if (number.HasValue)
                    {
                        if (NegativeColor != Color.Empty)
                        {
                            if (number.Value.CompareTo(default(T)) < 0)
                            {
                                foreColor = this.NegativeColor;
                                return foreColor;
                            }
                        }
                        if (PositiveColor != Color.Empty)
                        {
                            if (number.Value.CompareTo(default(T)) > 0)
                            {
                                foreColor = PositiveColor;
                            }
                        }
                    }
                }
                return foreColor;
            }

            set
            {
                base.ForeColor = value;
            }
        }

        #region events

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

        /// <summary>
        /// Event raised when the negative color changes
        /// </summary>
        [Description("Event raised when the negative color changes")]
        [Category("Property Changed")]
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

        /// <summary>
        /// Event raised when the positive color changes
        /// </summary>
        [Description("Event raised when the positive color changes")]
        [Category("Property Changed")]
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

        #endregion

        #region callouts
        /// <summary>
        /// raises the key press
        /// </summary>
        /// <param name="e">event args</param>
        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            bool valid = true;
            if (!char.IsControl(e.KeyChar))
            {
                // make sure everything else is valid
                NumberFormatInfo editNfi = this.EditFormatProvider as NumberFormatInfo;
                string text = e.KeyChar.ToString();

                // we don't want to enter anything that may break formatting.
                if (text.Equals(editNfi.NumberDecimalSeparator))
                {
                    valid = false;
                }
                else
                {
                    valid = ValidTextForInsert(text);
                }
            }

            // do not process this key.
            if (!valid)
            {
                e.Handled = true;
                SageControlUserNotificationManager.Instance.Notify(this, true, false);
            }
        }

        #endregion

        #region internal and public properties
        /// <summary>
        /// provides access to the extended style information
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),Browsable(false)]
        internal SageSignedIntegerEditStyle<T> InternalIntegerStyle
        {
            get
            {
                return this.InternalStyle as SageSignedIntegerEditStyle<T>;
            }
        }

        /// <summary>
        /// provides extended style support
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),Browsable(false)]
        public SageSignedIntegerEditStyle<T> ExtendedIntegerStyle
        {
            get
            {
                return this.ExtendedStyle as SageSignedIntegerEditStyle<T>;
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
            return new SageSignedIntegerEditStyle<T>();
        }

        #endregion

        #region extended stuff

        /// <summary>
        /// provides the combination of hints used for parsing numeric values
        /// </summary>
        /// <value></value>
        protected override NumberStyles ParserHints
        {
            get
            {
                return NumberStyles.Integer;
            }
        }

        /// <summary>
        /// removes all sign values from the string before evaluation.
        /// </summary>
        /// <param name="value">input value</param>
        /// <returns>formatted output</returns>
        protected override string  PreParse(string value)
        {
            string hold =  base.PreParse(value);
            NumberFormatInfo nfi = this.EditFormatProvider as NumberFormatInfo;
            NumberFormatInfo displayNfi = this.DisplayFormatProvider as NumberFormatInfo;
            string hold2 = hold;
            hold2 = hold2.Replace(nfi.PositiveSign, "");
            hold2 = hold2.Replace(displayNfi.PositiveSign, "");
            hold2 = hold2.Replace(nfi.NegativeSign, "");
            hold2 = hold2.Replace(displayNfi.NegativeSign, "");
            hold2 = hold2.Replace(nfi.NumberDecimalSeparator , "");
            hold2 = hold2.Replace(displayNfi.NumberDecimalSeparator, "");
            if (hold2.Length == 0)
            {
                // only signs and separators were entered.
                hold = string.Empty;
            }
            return hold;
        }

        #endregion
    }
}
