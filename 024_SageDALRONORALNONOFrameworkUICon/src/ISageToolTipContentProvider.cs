namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// An interface implemented by a tool tip content provider. Provides a method that
    /// the SageToolTip can invoke to retrieve intelligent tooltip content.
    /// </summary>
    public interface ISageToolTipContentProvider
    {
        /// <summary>
        /// Returns the description of the control that the tooltip is attempting to show.
        /// </summary>
        /// <param name="toolTipKey">A string that identifies the tooltip to show. In general, this
        /// is the name of the control.</param>
        /// <returns>A string that contains the tooltip with the name <paramref name="toolTipKey"/>.</returns>
        string GetToolTip(string toolTipKey);
    }
}
