namespace Sage.DALRONO.RALNONO.Framework.UI.Controls {
    /// <summary>
    /// Interface to an element that provides hotspot properties and events. 
    /// </summary>
    public interface ISageHotSpotControl {
        /// <summary>
        /// Gets or sets the markup text that the control will use to identify and provide which elements have hotspot properties.
        /// This property can be set in XSD generated code.
        /// </summary>
        string MarkupText {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets the plaintext that the control will use to display to the user with the hotspot elements styled.
        /// </summary>
        string Text {
            get;
            set;
        }

        /// <summary>
        /// Event handler for when the mouse enters the bounding rectangle of a text element that has a hotspot property assigned to it.
        /// </summary>
        event HotSpotEventHandler HotSpotMouseEnter;
        /// <summary>
        /// Event handler for when the mouse leaves the bounding rectangle of a text element that has a hotspot property assigned to it.
        /// </summary>
        event HotSpotEventHandler HotSpotMouseLeave;
        /// <summary>
        /// Event handler for when the mouse clicks a text element that has a hotspot property assigned to it.
        /// </summary>
        event HotSpotEventHandler HotSpotClicked;
    }
}
