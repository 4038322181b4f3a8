using System;
using System.Drawing;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// This class defines the internal state and default functionality of SageNumericEdit controls
    /// </summary>
    public abstract class SageNumericEditStyle<T> : SageParsedTextBoxStyle<T>, ISageNumericEdit<T>
        where T : struct, IComparable<T>
    {
        private T? m_minValue;
        private T? m_maxValue;

        #region ISageNumericEdit<T> members
        /// <summary>
        /// Property to get or set the optional minimum value for the SageNumericEdit control.
        /// </summary>
        public T? MinValue
        {
            get { return m_minValue; }
            set { m_minValue = value; }
        }

        /// <summary>
        /// Property to get or set the optional maximum value for the SageNumericEdit control.
        /// </summary>
        public T? MaxValue
        {
            get { return m_maxValue; }
            set { m_maxValue = value; }
        }
        #endregion
    }

    /// <summary>
    /// This class defines the internal state and default functionality of SageNumericEdit controls
    /// that manage signed numeric Values.
    /// </summary>
    public abstract class SageSignedNumericEditStyle<T> : SageNumericEditStyle<T>, ISageSignedNumericEdit
        where T : struct, IComparable<T>
    {
        private Color m_negativeColor = Color.Empty;
        private Color m_positiveColor = Color.Empty;

        #region ISageSignedSageNumericEdit interface properties
        /// <summary>
        /// Property to get or set the color that the control should be displaying when
        /// the value is negative.
        /// </summary>
        public Color NegativeColor
        {
            get { return m_negativeColor; }
            set { m_negativeColor = value; }
        }

        /// <summary>
        /// Property to get or set the color that the control should be displaying when
        /// the value is positive.
        /// </summary>
        public Color PositiveColor
        {
            get { return m_positiveColor; }
            set { m_positiveColor = value; }
        }
        #endregion
    }
}
