using System;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// This class defines the internal state and default functionality of SageNumericEdit controls
    /// that manage unsigned integer values.
    /// </summary>
    /// <typeparam name="T">Must be an unsigned value type numeric type.</typeparam>
    public class SageUnsignedIntegerEditStyle<T> : SageNumericEditStyle<T>, ISageIntegerEdit
        where T : struct, IComparable<T>
    {
        IntegerFormatMode m_displayFormatMode;
        IntegerFormatMode m_editFormatMode;

        #region ISageIntegerEdit interface properties
        /// <summary>
        /// Property to get or set the IntegerFormating mode to be used when displaying the
        /// value of the control.
        /// </summary>
        public IntegerFormatMode DisplayFormatMode
        {
            get { return m_displayFormatMode; }
            set { m_displayFormatMode = value; }
        }

        /// <summary>
        /// Property to get or set the IntegerFormatMode to be used when editing the
        /// value of the control.
        /// </summary>
        public IntegerFormatMode EditFormatMode
        {
            get { return m_editFormatMode; }
            set { m_editFormatMode = value; }
        }
        #endregion

        #region ISageParser<T> member properties
        /// <summary>
        /// Property to get the DisplayFormatSpecifier used by SageNumericEdit
        /// </summary>
        public override string DisplayFormatSpecifier
        {
            get
            {
                string displayFormat = null;
                switch (DisplayFormatMode)
                {
                    case IntegerFormatMode.Unformatted:
                        displayFormat = "F0";
                        break;
                    case IntegerFormatMode.Numeric:
                        displayFormat = "N0";
                        break;
                    case IntegerFormatMode.Custom:
                        displayFormat = CustomDisplayFormat;
                        break;
                }
                return displayFormat;
            }
        }

        /// <summary>
        /// Property to get the EditFormatSpecifier used by SageNumericEdit
        /// </summary>
        public override string EditFormatSpecifier
        {
            get
            {
                string editFormat = null;
                switch (EditFormatMode)
                {
                    case IntegerFormatMode.Unformatted:
                        editFormat = "F0";
                        break;
                    case IntegerFormatMode.Numeric:
                        editFormat = "N0";
                        break;
                    case IntegerFormatMode.Custom:
                        editFormat = CustomEditFormat;
                        break;
                }
                return editFormat;
            }
        }
        #endregion
    }
}
