/*
 * Holds a view's name, bounds and window state as a mutable record; the constructor sets all
 * three, and each property reads or replaces one field without checks.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Sage.DALRONO.RALNONO.Framework.UI
{
    public class ViewState
    {
        private string m_name;
        /// <summary>
        /// Rectangle is a struct, so this holds a copy of the caller's bounds.
        /// </summary>
        private Rectangle m_boundingRect;
        private FormWindowState m_windowState;

        public ViewState(string name, Rectangle boundingRect, FormWindowState state)
        {
            m_name = name;
            m_boundingRect = boundingRect;
            m_windowState = state;
        }

        public string Name { get { return m_name; } set { m_name = value; } }
        public Rectangle BoundingRect { get { return m_boundingRect; } set { m_boundingRect = value; } }
        public FormWindowState WindowState { get { return m_windowState; } set { m_windowState = value; } }
    }
}
