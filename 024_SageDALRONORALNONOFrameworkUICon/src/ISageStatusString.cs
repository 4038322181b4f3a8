/*
 * Declares a single read-write StatusString property for implementers to expose.
 */
using System.Windows.Forms;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls {
    public interface ISageStatusString {
        string StatusString { get; set; }
    }
}
