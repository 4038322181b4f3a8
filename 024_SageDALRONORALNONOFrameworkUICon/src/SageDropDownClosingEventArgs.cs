/*
 * Cancelable event data for a drop-down that is about to close; handlers can read the reason and
 * set Cancel.
 */
using System.ComponentModel;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    public class SageDropDownClosingEventArgs : CancelEventArgs
    {
        private SageDropDownCloseReason m_reason;

        public SageDropDownClosingEventArgs(SageDropDownCloseReason reason)
        {
            m_reason = reason;
        }

        public SageDropDownCloseReason CloseReason
        {
            get { return m_reason; }
        }
    }
}
