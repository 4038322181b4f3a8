using System;
using System.ComponentModel;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// This class defines the state and default functionality for SageParsedTextBox classes.
    /// </summary>

    public abstract class SageParsedTextBoxStyle<T> : SageTextBoxStyle, ISageParsedTextBox<T>
        where T : struct, IComparable<T>
    {
        private ISageParser<T> m_Parser;
        private IFormatProvider m_editFormatProvider;
        private IFormatProvider m_displayFormatProvider;
        private string m_customEditFormat;
        private string m_customDisplayFormat;

        /// <summary>
        /// Property or abstract get/set the DisplayFormatSpecifier used by SageDateEdit
        /// </summary>
        [Browsable(false)]
        public abstract string DisplayFormatSpecifier { get;}

        /// <summary>
        /// Property or abstract get/set the EditFormatSpecifier used by SageDateEdit
        /// </summary>
        [Browsable(false)]
        public abstract string EditFormatSpecifier { get;}

        #region ISageParsedTextBox<T> interface properties
        /// <summary>
        /// Property to get or set the Parser that will be used by SageNumericEdit when
        /// parsing a string for display or entry.
        /// </summary>
        [Browsable(false)]
        public ISageParser<T> Parser
        {
            get { return m_Parser; }
            set { m_Parser = value; }
        }

        /// <summary>
        /// Property to get or set the optional CustomDisplayFormat string that can be used to control the
        /// SageNumericEdit display output.
        /// </summary>
        public string CustomDisplayFormat
        {
            get { return m_customDisplayFormat; }
            set
            {
                if (value != m_customDisplayFormat)
                {
                    m_customDisplayFormat = value;
                }
            }
        }

        /// <summary>
        /// Property to get or set the optional CustomEditFormat string that can be used to control the
        /// SageNumericEidt when entering data.
        /// </summary>
        public string CustomEditFormat
        {
            get { return m_customEditFormat; }
            set
            {
                if (value != m_customEditFormat)
                {
                    m_customEditFormat = value;
                }
            }
        }

        /// <summary>
        /// Property to get or set the optional EditFormatProvider that can be used to format
        /// the output of the parser when the control does not have focus.
        /// </summary>
        public virtual IFormatProvider EditFormatProvider
        {
            get { return m_editFormatProvider; }
            set { m_editFormatProvider = value; }
        }

        /// <summary>
        /// Property to get or set the DisplayFormatProvider that can be used to format
        /// the output of the parser when the control has focus.
        /// </summary>
        public virtual IFormatProvider DisplayFormatProvider
        {
            get { return m_displayFormatProvider; }
            set { m_displayFormatProvider = value; }
        }
        #endregion
    }
}
