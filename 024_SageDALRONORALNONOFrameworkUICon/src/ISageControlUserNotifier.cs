namespace Sage.DALRONO.RALNONO.Framework.UI.Controls {
    /// <summary>
    /// An interface implemented by view objects to alert the user to an improper value in a control.
    /// </summary>
    public interface ISageControlUserNotifier {
        /// <summary>
        /// Implementors should handle alerting the user to an improper value in the control.
        /// </summary>
        /// <param name="control">The control which requires notification.</param>
        /// <param name="useAudio">Whether or not to use audible notification.</param>
        /// <param name="useVisual">Whether or not to use visual notification.</param>
        void Notify(object control, bool useAudio, bool useVisual);
    }
}
