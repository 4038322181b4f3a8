namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Method that will handle the SageToolStripDropDown.Closed event.
    /// </summary>
    /// <param name="e"></param>
    public delegate void SageDropDownClosedEventHandler(SageDropDownClosedEventArgs e);
}
