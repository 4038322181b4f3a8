namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Values that specify why a SageToolStripDropDown is getting a value for DropDownCloseReason.
    /// </summary>
    public enum SageDropDownCloseReason
    {
        /// <summary>
        /// The drop-down was closed because focus changed from the application onto another app, 
        /// or to a non-application window.
        /// </summary>
        AppFocusChange,

        /// <summary>
        /// The drop-down was closed because the user clicked somewhere in the application, but not on this 
        /// drop-down, and that click didn't target the owner control. For example, if the user clicked 
        /// on a menu item, ToolStripDropDown.Close would be called from Click, and this value would be used.
        /// </summary>
        AppClicked,

        /// <summary>
        /// The drop-down was closed from a menu item being clicked in this ToolStripDropDown. 
        /// This applies to all tool strips, but only those that have the menu drop-down appearance, 
        /// such as ToolStripMenuItem, implement the grace timer that delays closing the drop-down for 250 ms.
        /// </summary>
        ItemClicked,

        /// <summary>
        /// The drop-down was closed from a key press. Generally, this is the Escape key.
        /// </summary>
        Keyboard,

        /// <summary>
        /// If called Close, this value is returned from DropDownCloseReason. Calling Hide 
        /// does not close the drop-down and therefore does not have an effect on this property.
        /// </summary>
        CloseCalled
    }
}
