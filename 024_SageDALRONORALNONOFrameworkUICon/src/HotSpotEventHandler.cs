namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Method that will handle an events raised by a hot spot element.
    /// </summary>
    /// <param name="sender">The sender that raise the event.  Note that this will be the label that the hot spot is placed
    /// in and NOT the hot spot's element name.  To that, you must use args.ElementName </param>
    /// <param name="e"></param>
    public delegate void HotSpotEventHandler(object sender, HotSpotMouseEventArgs e);
}
