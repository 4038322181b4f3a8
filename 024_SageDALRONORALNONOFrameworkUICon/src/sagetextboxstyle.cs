using System;
using System.Drawing;
using System.Windows.Forms;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// This class defines the internal state and default functionality for SageTextBoxes
    /// </summary>
    /// <seealso cref="SageTextBox">SageTextBox Control</seealso>
    /// <example>Custom SageTextBoxStyle</example>
	public class SageTextBoxStyle: System.ICloneable, ISageTextBox
    {
        //***********************************************************
        // Member Variables
        //***********************************************************
		private HorizontalAlignment m_promptAlignment;
        private PromptVisibilityStyle m_promptStyle;
        private String m_promptText = String.Empty;
        private Color m_promptColor = SystemColors.GrayText;
        private ValidationMode m_validationMode = ValidationMode.Beep | ValidationMode.Flash;
        //***********************************************************
        // Public Properties
        //***********************************************************
        /// <summary>
        /// Property to get or set the optional prompt text that appears below the text entry area.
        /// </summary>
        public String PromptText
        {
            get { return m_promptText; }
            set { m_promptText = value; }
        }

        /// <summary>
        /// Property to get or set the optional PromptStyle setting.
        /// </summary>
        public PromptVisibilityStyle PromptStyle
        {
            get { return m_promptStyle; }
            set { m_promptStyle = value; }
        }

        /// <summary>
        /// Property to get or set the optional PromptAlignment setting.
        /// </summary>
        public HorizontalAlignment PromptAlign
        {
            get { return m_promptAlignment; }
            set { m_promptAlignment = value; }
        }

        /// <summary>
        /// Property to get or set the optional PromptColor for the text control.
        /// </summary>
        public Color PromptColor
        {
            get { return m_promptColor; }
            set { m_promptColor = value; }
        }

        public ValidationMode ControlValidationMode
        {
            get { return m_validationMode; }
            set { m_validationMode = value; }
        }

        //***********************************************************
        // Public Methods
        //***********************************************************
        /// <summary>
        /// Override of the ICloneable.Clone virutal interface method to allow
        /// for the creating a copy of the current instance.
        /// </summary>
        /// <returns>A clone of the current instance.</returns>
        public virtual object Clone()
		{
			return MemberwiseClone();
		}
    }
}
