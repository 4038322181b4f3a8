using System;


namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// This class defines the internal state and default functionality of SageNumericEdit controls
    /// that manage Decimal Values.
    /// </summary>
    public class SageDecimalEditStyle : SageSignedNumericEditStyle<decimal>, ISageDecimalEdit
    {
        uint m_autoDecimalPosition = 0;
        DecimalFormatMode m_displayFormatMode;
        DecimalFormatMode m_editFormatMode;

        #region ISageDecimalEdit interface properties
        /// <summary>
        /// Property to get or set the number of decimal positions that will be
        /// reported as the caller enters whole numbers.
        /// </summary>
        public uint AutoDecimalPosition
        {
            get { return m_autoDecimalPosition; }
            set { m_autoDecimalPosition = value; }
        }

        /// <summary>
        /// Property to get or set the DecimalFormatMode used when displaying the value.
        /// </summary>
        public DecimalFormatMode DisplayFormatMode
        {
            get { return m_displayFormatMode; }
            set { m_displayFormatMode = value; }
        }

        /// <summary>
        /// Property to get or set the DecimalFormatMode used while editing a value.
        /// </summary>
        public DecimalFormatMode EditFormatMode
        {
            get { return m_editFormatMode; }
            set { m_editFormatMode = value; }
        }
        #endregion

        #region ISageParser<decimal> member properties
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
                    case DecimalFormatMode.Currency:
                        displayFormat = "C";
                        break;
                    case DecimalFormatMode.Numeric:
                        displayFormat = "N";
                        break;
                    case DecimalFormatMode.Custom:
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
                    case DecimalFormatMode.Currency:
                        editFormat = "C";
                        break;
                    case DecimalFormatMode.Numeric:
                        editFormat = "N";
                        break;
                    case DecimalFormatMode.Custom:
                        editFormat = CustomEditFormat;
                        break;
                }
                return editFormat;
            }
        }
        #endregion
    }
}
