/*
 * Event data for a closed drop-down; it carries the close reason, fixed at construction.
 */
using System;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    public class SageDropDownClosedEventArgs : EventArgs
    {
        private SageDropDownCloseReason m_reason;

        public SageDropDownClosedEventArgs(SageDropDownCloseReason reason)
        {
            m_reason = reason;
        }

        public SageDropDownCloseReason CloseReason
        {
            get { return m_reason; }
        }
    }
}
