/*
 * Lists the control events on which a binding may validate and push its value; None is the zero
 * default.
 */
namespace Sage.DALRONO.RALNONO.Framework.UI.Binding
{
    /// <summary>
    /// ValidateAndPushEvent enumeration.
    /// </summary>
    public enum ValidateAndPushEvent
    {
	    None,
        Validating,
        Leave,
        LostFocus,
        TextChanged,
        SelectionChanged,
        Click,
        CheckedChanged,
        SelectionChangeCommited
    }
}
