using System;
using System.Windows.Forms;
using System.Security;
using System.Resources;
using System.ComponentModel;
using System.Collections.Generic;

using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using System.Globalization;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// provides an unsigned generic control
    /// </summary>
    /// <typeparam name="T">base value type of the editor</typeparam>
    /// <typeparam name="P">base parser type evaluation of the editor</typeparam>
    public class SageUnsignedIntegerEdit<T, P> : SageNumericEdit<T, P>, ISageIntegerEdit
        where T : struct, IComparable<T>
        where P : class, ISageNumericParser<T>, new()
    {
        private SafeDelegate m_displayFormatModeChanged;
        private SafeDelegate m_editFormatModeChanged;

        /// <summary>
        /// initializes a new instance of the <see cref="SageUnsignedIntegerEdit{T, P}"/> class.
        /// </summary>
        public SageUnsignedIntegerEdit()
        {
            this.TextAlign = HorizontalAlignment.Right;
        }



        #region internal and public

        /// <summary>
        /// accessor for extended style information.  
        /// this member can be used externally.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),Browsable(false)]
        public SageUnsignedIntegerEditStyle<T> ExtendedUIntStyle
        {
            get
            {
                return this.ExtendedStyle as SageUnsignedIntegerEditStyle<T>;
            }
        }

        #endregion

        #region properties: DisplayFormatMode 

        /// <summary>
        /// define which format rules to apply when displaying the value 
        /// </summary>
        [DefaultValue(IntegerFormatMode.Unformatted)]
        [RefreshPropertiesAttribute(RefreshProperties.All)]
        [Category("Appearance")]
        [Description("define which format rules to apply when displaying the value " )]
        public IntegerFormatMode DisplayFormatMode
        {
            get
            {
                return InternalUIntStyle.DisplayFormatMode;
            }
            set
            {
                if (InternalUIntStyle.DisplayFormatMode != value)
                {
                    InternalUIntStyle.DisplayFormatMode = value;
                    OnDisplayFormatModeChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Event raised when the Display Format Mode changes
        /// </summary>
        [Description("Event raised when the Display Format Mode changes")]
        [Category("Property Changed")]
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
        [DefaultValue(IntegerFormatMode.Unformatted)]
        [RefreshPropertiesAttribute(RefreshProperties.All)]
        [Category("Appearance")]
        [Description("define which format rules to apply when editing the value ")]
        public IntegerFormatMode EditFormatMode
        {
            get
            {
                return InternalUIntStyle.EditFormatMode;
            }
            set
            {
                if (InternalUIntStyle.EditFormatMode != value)
                {
                    InternalUIntStyle.EditFormatMode = value;
                    OnEditFormatModeChanged(new EventArgs());
                }
            }
        }

        /// <summary>
        /// Event raised when the Edit Format Mode changes
        /// </summary>
        [Category("Property Changed")]
        [Description("Event raised when the Edit Format Mode changes")]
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

        #region extended stuff

        #region properties
        /// <summary>
        /// provides the combination of hints used for parsing numeric values
        /// </summary>
        /// <value></value>
        protected override NumberStyles ParserHints
        {
            get
            {
                return NumberStyles.None;
            }
        }


        #endregion


        #region private internal support property

        /// <summary>
        /// provides access to the extended style information
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),Browsable(false)]
        internal SageUnsignedIntegerEditStyle<T> InternalUIntStyle
        {
            get
            {
                return this.InternalStyle as SageUnsignedIntegerEditStyle<T>;
            }
        }
        #endregion

        #endregion extended stuff

        #region methods 

        /// <summary>
        /// creates a new instance of the extended style for inheriters to return
        /// proper extended attributes
        /// </summary>
        /// <returns>control style</returns>
        public override SageTextBoxStyle CreateExtendedStyle()
        {
            return new SageUnsignedIntegerEditStyle<T>();
        }

#endregion
    }

    /// <summary>
    /// provides support for 16 bit unsigned integer display and editing
    /// </summary>
    [ToolboxItem(true)]
    public class SageUInt16Edit : SageUnsignedIntegerEdit<ushort, SageUInt16Parser>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="SageUInt16Edit"/> class.
        /// </summary>
        public SageUInt16Edit()
        {
        }
    }

    /// <summary>
    /// provides support for 32 bit unsigned integer display and editing
    /// </summary>
    [ToolboxItem(true)]
    public class SageUInt32Edit : SageUnsignedIntegerEdit<uint, SageUInt32Parser>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="SageUInt32Edit"/> class.
        /// </summary>
        public SageUInt32Edit()
        {
        }
    }

    /// <summary>
    /// provides support for 64 bit unsigned integer display and editing
    /// </summary>
    [ToolboxItem(true)]
    public class SageUInt64Edit : SageUnsignedIntegerEdit<ulong, SageUInt64Parser>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="SageUInt64Edit"/> class.
        /// </summary>
        public SageUInt64Edit()
        {
        }
    }
}
