namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Method that will handle the SageToolStripDropDown.Closing event.
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    public delegate void SageDropDownClosingEventHandler(object sender, SageDropDownClosingEventArgs e);
}
