using System.Drawing;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Provides signed-number properties and methods for controls which need numeric coloring coding.
    /// </summary>
    public interface ISageSignedNumericEdit
    {
        /// <summary>
        /// Sets the negative number color. Typically this value will be Color.RED.
        /// </summary>
        Color NegativeColor { get; set; }
        /// <summary>
        /// Sets the positive number color. Typically this value will be Color.BLACK.
        /// </summary>
        Color PositiveColor { get; set; }
    }
}
