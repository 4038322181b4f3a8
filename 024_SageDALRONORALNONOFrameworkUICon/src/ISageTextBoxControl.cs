namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Extended methods and properties for the SageTextBoxControl control.
    /// </summary>
    public interface ISageTextBoxControl : ISageTextBox
    {
        /// <summary>
        /// Gets or sets the textbox style for the textbox.
        /// </summary>
        SageTextBoxStyle ExtendedStyle { get; set; }
    }
}
