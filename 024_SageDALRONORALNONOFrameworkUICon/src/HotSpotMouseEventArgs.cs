/*
 * Mouse event data that carries the id, type and help id of a hotspot along with the original
 * mouse button, click count, position and wheel delta. The class can be built from separate values
 * or from a CT_HotSpot, and all three hotspot values remain settable afterwards.
 */
using System;
using System.Windows.Forms;
using Resources = Sage.DALRONO.RALNONO.Framework.Common.Resources.Resources;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    public class HotSpotMouseEventArgs : MouseEventArgs
    {
        /// <summary>
        /// Initializes a new instance of the HotSpotMouseEventArgs class.
        /// </summary>
        public HotSpotMouseEventArgs(MouseEventArgs me, string hotSpotId, Enum_HotSpotType hotSpotType, string helpId)
            : base(me.Button, me.Clicks, me.X, me.Y, me.Delta)
        {
            HotSpotId = hotSpotId;
            HotSpotType = hotSpotType;
            HelpId = helpId;
        }
        /// <summary>
        /// The hotspot is dereferenced, so it must not be null; its ID, Type and HelpId are copied
        /// as they stand.
        /// </summary>
        public HotSpotMouseEventArgs(MouseEventArgs me, CT_HotSpot hotspot)
            : base(me.Button, me.Clicks, me.X, me.Y, me.Delta)
        {
            HotSpotId = hotspot.ID;
            HotSpotType = hotspot.Type;
            HelpId = hotspot.HelpId;
        }

        /// <summary>
        /// These fields are protected, so subclasses can write them directly without going through
        /// the properties.
        /// </summary>
        protected string m_hotSpotId;
        protected Enum_HotSpotType m_hotSpotType;
        protected string m_helpId;

        public string HotSpotId
        {
            get { return m_hotSpotId; }
            set { m_hotSpotId = value; }
        }
        public Enum_HotSpotType HotSpotType
        {
            get { return m_hotSpotType; }
            set { m_hotSpotType = value; }
        }
        public string HelpId
        {
            get { return m_helpId; }
            set { m_helpId = value; }
        }
    }
}
