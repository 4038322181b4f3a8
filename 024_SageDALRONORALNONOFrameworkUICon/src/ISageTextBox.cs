using System;
using Sage.DALRONO.RALNONO.Framework.DataTypes;
using System.Windows.Forms;
using System.Drawing;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Enumeration defining when a control shows its prompt.
    /// </summary>
    public enum PromptVisibilityStyle
    {
        /// <summary>
        /// Prompt viewable when control is not in focus.
        /// </summary>
        Unfocused,
        /// <summary>
        /// Prompt always viewable regardless of focus.
        /// </summary>
        Always,
        /// <summary>
        /// Prompt viewable only when control is in focus.
        /// </summary>
        Focused
    }
    /// <summary>
    /// A flags enum defining how a control validates its value when it is required to validate.
    /// </summary>
    [Flags]
    public enum ValidationMode
    {
        /// <summary>
        /// Do nothing, continue in the data column.
        /// </summary>
        None = 0,
        /// <summary>
        /// Flash the background of the textbox part of the control.
        /// </summary>
        Flash = 1,
        /// <summary>
        /// Play a Microsoft Windows audible alert.
        /// </summary>
        Beep = 2,
        /// <summary>
        /// Restore the last value of the control.
        /// </summary>
        Restore = 4
    }
    /// <summary>
    /// Extended methods and properties for the SageTextBox control.
    /// </summary>
    public interface ISageTextBox
    {
        /// <summary>
        /// Gets or sets the text that appears when nothing is entered into the control.
        /// </summary>
        string PromptText { get; set; }
        /// <summary>
        /// Gets or sets the visibility style for the prompt.
        /// </summary>
        PromptVisibilityStyle PromptStyle { get; set; }
        /// <summary>
        /// Gets or sets the horizontal alignment for the prompt, if any.
        /// </summary>
        HorizontalAlignment PromptAlign { get; set; }
        /// <summary>
        /// Gets or sets the prompt color for the prompt, if any.
        /// </summary>
        Color PromptColor { get; set; }
        /// <summary>
        /// Gets or sets the way the control validates its input when events occur in the control which
        /// require validation e.g. Flash, Beep, or Restore.
        /// </summary>
        ValidationMode ControlValidationMode { get; set; }
    }
}
