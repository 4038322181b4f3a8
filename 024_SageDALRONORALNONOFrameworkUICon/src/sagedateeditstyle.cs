using System;
using System.Windows.Forms;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// This class defines the internal state and default functionality of SageDateEdit controls
    /// that manage DateTime Values.
    /// </summary>
    public class SageDateEditStyle : SageParsedTextBoxStyle<DateTime>, ISageDateEdit
    {
        DateTimePickerFormat m_DisplayDateFormat = DateTimePickerFormat.Short;
        DateTimePickerFormat m_EditDateFormat = DateTimePickerFormat.Short;
        DateTime? m_minValue = null;
        DateTime? m_maxValue = null;

        /// <summary>
        /// Constructor
        /// </summary>
        public SageDateEditStyle()
        {
            this.ControlValidationMode |= ValidationMode.Restore;
        }

        #region ISageDateEdit interface properties
        /// <summary>
        /// Property to get or set the DateTimePickerFormat used when displaying the date
        /// </summary>
        /// <value>DateTimePickerFormat</value>
        public DateTimePickerFormat DisplayDateFormat
        {
            get { return m_DisplayDateFormat; }
            set { m_DisplayDateFormat = value; }
        }

        /// <summary>
        /// Property to get or set the DateTimePickerFormat used when editing the date
        /// </summary>
        /// <value>DateTimePickerFormat</value>
        public DateTimePickerFormat EditDateFormat
        {
            get { return m_EditDateFormat; }
            set { m_EditDateFormat = value; }
        }

        /// <summary>
        /// Property to get or set the MinDate that SageDateEdit can accept.
        /// </summary>
        /// <value>DateTime or null</value>
        /// <exception cref="ArgumentException">MinDate is greater than the current MaxDate</exception>
        public DateTime? MinDate
        {
            get { return m_minValue; }
            set
            {
                if (value != null)
                {
                    if ((MaxDate != null) && (value > MaxDate))
                    {
                        throw new ArgumentException("The value assigned is greater than the MaxDate value");
                    }
                }

                m_minValue = value;
            }
        }

        /// <summary>
        /// Property to get or set the MaxDate that SageDateEdit can accept.
        /// </summary>
        /// <value>DateTime or null</value>
        /// <exception cref="ArgumentException">MaxDate is less than the current MinDate</exception>
        public DateTime? MaxDate
        {
            get { return m_maxValue; }
            set
            {
                if (value != null)
                {
                    if ((MinDate != null) && (value < MinDate))
                    {
                        throw new ArgumentException("The value assigned is less than the MinDate value");
                    }
                }

                m_maxValue = value;
            }
        }
        #endregion

        #region ISageParser<DateTime> Interface Members
        /// <summary>
        /// Property to get or set the DisplayFormatSpecifier used by SageDateEdit
        /// </summary>
        public override string DisplayFormatSpecifier
        {
            get
            {
                string displayFormat = null;
                switch (DisplayDateFormat)
                {
                    case DateTimePickerFormat.Long:
                        displayFormat = "D";
                        break;
                    case DateTimePickerFormat.Short:
                        displayFormat = "d";
                        break;
                    case DateTimePickerFormat.Custom:
                        displayFormat = CustomDisplayFormat;
                        break;
                }

                return displayFormat;
            }
        }

        /// <summary>
        /// Property to get or set the EditFormatSpecifier used by SageDateEdit
        /// </summary>
        public override string EditFormatSpecifier
        {
            get
            {
                string editFormat = null;
                switch (EditDateFormat)
                {
                    case DateTimePickerFormat.Long:
                        editFormat = "D";
                        break;
                    case DateTimePickerFormat.Short:
                        editFormat = "d";
                        break;
                    case DateTimePickerFormat.Custom:
                        editFormat = CustomEditFormat;
                        break;
                }

                return editFormat;
            }
        }
        #endregion
    }
}
