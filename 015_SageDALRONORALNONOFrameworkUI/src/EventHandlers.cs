namespace Sage.DALRONO.RALNONO.Framework.UI
{
    /// <summary>
    /// A delegate that specifies the subscriber signature for handling the
    /// CommandException event raised by Command/BizProc UI.
    /// </summary>
    public delegate void CommandExceptionHandler(object sender, CommandExceptionEventArgs e);

    /// <summary>
    /// A delegate that specifies the subscriber signature for handling the
    /// FormAboutToClose event raised by Views/UISession.
    /// </summary>
    /// <param name="sender">The event source (typically an IUIView or UISession instance).</param>
    public delegate void FormAboutToCloseHandler(object sender);
}
