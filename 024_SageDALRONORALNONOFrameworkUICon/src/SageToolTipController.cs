/*
 * Extends ToolTip so that tooltips follow hotspots. Assigning Parent walks that control tree,
 * subscribes ControlAdded and ControlRemoved on every control and HotSpotMouseEnter on each
 * ISageHotSpotControl, and unsubscribes the previous tree. Controls added or removed later are
 * hooked or unhooked through the same walk. When the pointer enters a hotspot, the text for its
 * HelpId comes from ContentProvider and is set on the sending control through base.SetToolTip. A
 * separate per-control key string backs the designer's ToolTipKey extender property.
 */
using System.Diagnostics;
using System.Windows.Forms;
using System.ComponentModel;
using System.Collections.Generic;
using System.ComponentModel.Design;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    ///     The SageToolTipController facilitates the association of tooltips with hotspots within a ToolHelp enabled object
    /// </summary>
    [ProvideProperty("ToolTipKey", typeof(Control))]
    public class SageToolTipController : ToolTip
    {
        private Control m_parent;
        private ISageToolTipContentProvider m_contentProvider;
        /// <summary>
        /// Backs the ToolTipKey extender property and is created on first access through
        /// ToolTipKeyMap.
        /// </summary>
        private Dictionary<Control, string> m_toolTipKeyMap;
        /// <summary>
        /// Handler delegates are created once and cached, so the same instances are used to
        /// subscribe and unsubscribe.
        /// </summary>
        private ControlEventHandler m_controlAddedHandler;
        private ControlEventHandler m_controlRemovedHandler;
        private HotSpotEventHandler m_hotSpotMouseEnterHandler;
        #region Constructors
        public SageToolTipController()
            : base()
        { }
        /// <summary>
        ///     Creates the controller and wraps the controller around the parent specified
        /// </summary>
        public SageToolTipController(Control parent)
            : this()
        {
            Parent = parent;
        }
        #endregion

        #region Public Properties

        public Control Parent
        {
            get { return m_parent; }
            set
            {
                if (m_parent != value)
                {
                    // The old tree is unhooked before the new one is hooked. The traversal skips a
                    // null control, so setting Parent to null simply detaches.
                    TraverseControlsForEvents(m_parent, false);
                    TraverseControlsForEvents(value, true);
                    m_parent = value;
                }
            }
        }

        public ISageToolTipContentProvider ContentProvider
        {
            set { m_contentProvider = value; }
            get { return m_contentProvider; }
        }
        #endregion Public Properties

        #region Protected Properties
        protected ControlEventHandler ControlAddedHandler
        {
            get
            {
                if (m_controlAddedHandler == null)
                {
                    m_controlAddedHandler = new ControlEventHandler(control_ControlAdded);
                }
                return m_controlAddedHandler;
            }
        }
        protected ControlEventHandler ControlRemovedHandler
        {
            get
            {
                if (m_controlRemovedHandler == null)
                {
                    m_controlRemovedHandler = new ControlEventHandler(control_ControlRemoved);
                }
                return m_controlRemovedHandler;
            }

        }
        protected HotSpotEventHandler HotSpotMouseEnterHandler
        {
            get
            {
                if (m_hotSpotMouseEnterHandler == null)
                {
                    m_hotSpotMouseEnterHandler = new HotSpotEventHandler(toolTipControl_ToolTipChanged);
                }
                return m_hotSpotMouseEnterHandler;
            }
        }

        protected Dictionary<Control, string> ToolTipKeyMap
        {
            get
            {
                if (m_toolTipKeyMap == null)
                {
                    m_toolTipKeyMap = new Dictionary<Control, string>();
                }
                return m_toolTipKeyMap;
            }
        }
        #endregion Protected Properties


        #region Public Methods

        /// <summary>
        ///     This is an extended property of the standard ToolTip class that permits the developer to set a
        ///     key into an SageToolTipContentProvider
        /// </summary>
        [Browsable(true)]
        public string GetToolTipKey(Control control)
        {
            string toolTip = null;
            if (control != null)
            {
                // Returns null for a null control or for one that has no key set.
                if (ToolTipKeyMap.ContainsKey(control))
                {
                    toolTip = ToolTipKeyMap[control];
                }
            }
            return toolTip;
        }
        /// <summary>
        ///     Sets the tool tip source ID for the given control.
        /// </summary>
        [Browsable(true)]
        public void SetToolTipKey(Control control, string key)
        {
            if (control != null)
            {
                // Overwrites any earlier key; a null control is ignored.
                ToolTipKeyMap[control] = key;
            }
        }

        // Hides the extended ToolTip property, since they are handled by the controller in this case
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public new string GetToolTip(Control control)
        {
            // Hidden from the designer and from IntelliSense, and simply forwards to the base
            // ToolTip.
            return base.GetToolTip(control);
        }

        // Hides the extended ToolTip property, since they are handled by the controller in this case
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public new void SetToolTip(Control control, string toolTip)
        {
            base.SetToolTip(control, toolTip);
        }

        #endregion Public Methods

        #region Internal/Protected Methods

        private void control_ControlAdded(object sender, ControlEventArgs e)
        {
            // A newly added control brings its whole subtree into the subscription, and a removed
            // one takes its subtree out.
            TraverseControlsForEvents(e.Control, true);
        }

        private void control_ControlRemoved(object sender, ControlEventArgs e)
        {
            TraverseControlsForEvents(e.Control, false);
        }

        /// <summary>
        /// Recurses depth-first, children before the control itself, so every descendant is hooked
        /// or unhooked.
        /// </summary>
        protected virtual void TraverseControlsForEvents(Control control, bool isAdding)
        {
            if (control == null)
            {
                return;
            }
            foreach (Control childControl in control.Controls)
            {
                TraverseControlsForEvents(childControl, isAdding);
            }

            if (isAdding)
            {
                control.ControlAdded += ControlAddedHandler;
                control.ControlRemoved += ControlRemovedHandler;
            }
            else
            {
                control.ControlAdded -= ControlAddedHandler;
                control.ControlRemoved -= ControlRemovedHandler;
            }
            // Only controls implementing ISageHotSpotControl raise hotspot events.
            ISageHotSpotControl toolTipControl = control as ISageHotSpotControl;
            if (toolTipControl != null)
            {
                if (isAdding)
                {
                    toolTipControl.HotSpotMouseEnter += HotSpotMouseEnterHandler;
                }
                else
                {
                    toolTipControl.HotSpotMouseEnter -= HotSpotMouseEnterHandler;
                }
            }

        }

        public void toolTipControl_ToolTipChanged(object sender, HotSpotMouseEventArgs e)
        {
            // Without a HelpId or a provider, the sender's tooltip is set to null.
            string toolTip = null;
            // if the hot spot has a tooltip key and the content provider is defined then get the tooltip
            if (e.HelpId != null && ContentProvider != null)
            {
                toolTip = ContentProvider.GetToolTip(e.HelpId);
                // In builds with DEBUG defined, an empty result is replaced by a diagnostic
                // message; otherwise the empty string is set as is.
                if (toolTip.Length == 0)
                {
                    // Display the tooltip missing message only in debug mode
                    GetDebugToolTip(e, ref toolTip);
                }
            }
            // sender is cast to Control, so hotspot events must come from controls.
            base.SetToolTip((Control)sender, toolTip);
        }

        /// <summary>
        /// Conditional("DEBUG") removes calls made from code compiled without the DEBUG symbol,
        /// which leaves toolTip unchanged there.
        /// </summary>
        [Conditional("DEBUG")]
        protected void GetDebugToolTip(HotSpotMouseEventArgs e, ref string toolTip)
        {
            toolTip = "ToolTip has not been set for HotSpot: " + e.HotSpotId +
                " with ToolTipKey: " +
                e.HelpId;
            // Adds the name and title of Parent's top-level form so the missing key can be
            // located.
            toolTip += "\nForm:  " + Parent.TopLevelControl.Name;
            toolTip += "\nForm Title:  " + Parent.TopLevelControl.Text;
        }


        #endregion Internal/Protected Methods
    }
}
