/*
 * Declares the combo-box surface built on ISageTextBox, so any implementer also exposes that
 * interface's prompt and ControlValidationMode members.
 */
using System.Windows.Forms;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Extended methods and properties for the SageComboBoxEx control.
    /// </summary>
    public interface ISageComboBoxEx : ISageTextBox
    {
        ComboBoxStyle DropDownStyle { get; set; }
        BorderStyle BorderStyle { get; set; }
        AutoCompleteMode AutoCompleteMode { get; set; }
        bool IntegralHeight { get; set; }
        int MaxDropDownItems { get; set; }
        bool DropDownOnKeyPress { get; set; }
        bool MatchCase { get; set; }
        object DataSource { get; set; }
        bool DropShadowEnabled { get; set; }
        string DisplayMember { get; set; }
        /// <summary>
        /// Get-only, so callers change the contents through the returned collection's IList and
        /// AddRange members rather than by assigning a new collection.
        /// </summary>
        ISageObjectCollection Items { get; }
    }
}
