/*
 * A Windows Forms label that hosts a child HotSpotRegion control, which shows marked-up text with
 * hotspots, while the label keeps the plain raw text. The HotSpotRegion property creates the child
 * on first use and adds it to the label's Controls. It forwards the child's hotspot events to the
 * label's own events and re-raises the child's mouse events as the label's mouse events. Label
 * property changes are copied onto the child, and SetRtfBoundingRect sizes and places it
 * vertically by TextAlign. During WM_PAINT the label reports empty Text and a ForeColor equal to
 * BackColor.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System;
using Sage.DALRONO.RALNONO.Framework.Common;
using System.IO;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    public class SageLabel : Label, ISageHotSpotControl, ISageStatusString
    {
        #region Class Data

        #region class Win32
        /// <summary>
        /// Message ids that WndProc compares against m.Msg.
        /// </summary>
        private class Win32
        {
            public const Int32 WM_PAINT = 0x000F;
            public const Int32 WM_WINDOWPOSCHANGED = 0x0047;
        }

        #endregion
        /// <summary>
        /// Backing field for the HotSpotRegion property; null until that property is first read,
        /// and set back to null by Dispose.
        /// </summary>
        private HotSpotRegion m_hotspotRegion;
        protected string m_statusString;
        /// <summary>
        /// True only while base.WndProc handles WM_PAINT; the Text and ForeColor getters read it so
        /// the base label paints empty text in the background color.
        /// </summary>
        protected bool m_IsPainting = false;

        /// <summary>
        /// Handler lists for the three public hotspot events, built with SafeDelegate.CombineUnique
        /// and raised with InvokeSafe.
        /// </summary>
        protected SafeDelegate m_hotSpotMouseEnterHandler;
        protected SafeDelegate m_hotSpotMouseLeaveHandler;
        protected SafeDelegate m_hotSpotClickedHandler;

        #endregion

        #region Constructors

        public SageLabel()
        {
            // Reading HotSpotRegion here creates and attaches the child control; multiline and
            // word wrap are on only while AutoSize is off.
            HotSpotRegion.Multiline = !AutoSize;
            HotSpotRegion.WordWrap = !AutoSize;
        }
        #endregion

        #region Public Functions
        /// <summary>
        /// Reads the whole file at the given path into MarkupText, which also refreshes Text; a
        /// missing file throws from the StreamReader constructor.
        /// </summary>
        public void LoadMarkUpTextFrom(string url)
        {
            using (StreamReader reader = new StreamReader(url))
            {
                MarkupText = reader.ReadToEnd();
            }
        }
        #endregion

        #region Public Properties

        [Description("The HotSpots collection describes the texts and appearances of hotspots.")]
        [Category("Behavior")]
        [RefreshProperties(RefreshProperties.All)]
        public HotSpotInfo[] HotSpots
        {
            get { return HotSpotRegion.HotSpots; }
            // Replacing the hotspots changes the region's text, so Text is reassigned to keep the
            // label's stored raw text in step.
            set { HotSpotRegion.HotSpots = value; Text = HotSpotRegion.Text; }
        }
        
        [Browsable(false)]
        [Localizable(true)]
        
        public virtual string MarkupText 
        { 
            get 
            {
                // With no markup assigned yet, the getter returns markup that the region builds
                // from the control's Name.
                if (HotSpotRegion.MarkupText == null)
                    return HotSpotRegion.MakeMarkupText(this.Name);

                return HotSpotRegion.MarkupText;
            } 
            set 
            { 
                // Unlike the Text setter, which turns null into an empty string, a null markup is
                // rejected.
                if(value == null) 
                    throw new System.ArgumentException("MarkupText cannot be null");
 
                HotSpotRegion.MarkupText = value; 
                Text = HotSpotRegion.Text;
            } 
        }

        protected bool ShouldSerializeMarkupText()
        {
            // Return false, Visual Studio will generate initial value with
            // InitializeComponent(see #595).
            return false;
        }

        #endregion

        #region Events
        public virtual event HotSpotEventHandler HotSpotMouseEnter
        {
            add { m_hotSpotMouseEnterHandler = SafeDelegate.CombineUnique(m_hotSpotMouseEnterHandler, value); }
            remove { m_hotSpotMouseEnterHandler = SafeDelegate.Remove(m_hotSpotMouseEnterHandler, value); }
        }

        public virtual event HotSpotEventHandler HotSpotMouseLeave
        {
            add { m_hotSpotMouseLeaveHandler = SafeDelegate.CombineUnique(m_hotSpotMouseLeaveHandler, value); }
            remove { m_hotSpotMouseLeaveHandler = SafeDelegate.Remove(m_hotSpotMouseLeaveHandler, value); }
        }

        public virtual event HotSpotEventHandler HotSpotClicked
        {
            add { m_hotSpotClickedHandler = SafeDelegate.CombineUnique(m_hotSpotClickedHandler, value); }
            remove { m_hotSpotClickedHandler = SafeDelegate.Remove(m_hotSpotClickedHandler, value); }
        }

        [DefaultValue(""),
        Description(""),
        Category("Behavior")]
        public string StatusString
        {
            get { return this.m_statusString; }
            set { this.m_statusString = value; }
        }
        #endregion

        #region Control Overrides

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override string Text
        {
            get 
            {
                // Outside painting, the label's text is the region's RawText; during WM_PAINT it
                // is empty, so the base label draws no text of its own.
                if (!m_IsPainting)
                    return HotSpotRegion.RawText;

                return string.Empty;
            }
            set
            {
                // The comparison with RawText ends the round trip from
                // m_hotspotRegion_TextChanged: when that handler assigns RawText back, the values
                // are equal and nothing else runs.
                if (value == null)
                    value = string.Empty;

                if (value != HotSpotRegion.RawText)
                {
                    // The region gets the new text first, and base.Text then stores the region's
                    // RawText; OnTextChanged is raised with null event args.
                    HotSpotRegion.Text = value;
                    base.Text = HotSpotRegion.RawText;
                    OnTextChanged(null);
                }
            }
        }

        // Windows is sensitive about this property, so we need to propagate
        // our changes to HotSpotRegion
        new public bool UseMnemonic
        {
            get
            {
                return base.UseMnemonic;
            }
            set
            {
                // Because this property hides the base one with new, only writes through a
                // SageLabel reference reach the region.
                base.UseMnemonic = value;
                HotSpotRegion.UseMnemonic = value;
            }
        }
   
        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            // Keeps the region's Enabled state equal to the label's, read after the base handler
            // has run.
            HotSpotRegion.Enabled = Enabled;
        }
  
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Removes the same nine handlers that the HotSpotRegion getter adds, then disposes
                // the child before base.Dispose runs.
                if (m_hotspotRegion != null)
                {
                    m_hotspotRegion.HotSpotClicked -= new HotSpotEventHandler(m_hotspotRegion_HotSpotClicked);
                    m_hotspotRegion.HotSpotMouseEnter -= new HotSpotEventHandler(m_hotspotRegion_HotSpotMouseEnter);
                    m_hotspotRegion.HotSpotMouseLeave -= new HotSpotEventHandler(m_hotspotRegion_HotSpotMouseLeave);
                    m_hotspotRegion.TextChanged -= new EventHandler(m_hotspotRegion_TextChanged);
                    m_hotspotRegion.MouseEnter -= new EventHandler(m_hotspotRegion_MouseEnter);
                    m_hotspotRegion.MouseHover -= new EventHandler(m_hotspotRegion_MouseHover); 
                    m_hotspotRegion.MouseLeave -= new EventHandler(m_hotspotRegion_MouseLeave); 
                    m_hotspotRegion.MouseDown -= new MouseEventHandler(m_hotspotRegion_MouseDown); 
                    m_hotspotRegion.MouseUp -= new MouseEventHandler(m_hotspotRegion_MouseUp); 
                    
                    m_hotspotRegion.Dispose();
                    m_hotspotRegion = null;
                }
            }
            base.Dispose(disposing);
        }

        protected override void CreateHandle()
        {
            base.CreateHandle();
            // Once the window exists, the current font, cursor, color and mnemonic setting are
            // pushed to the region.
            SetHotspotRegionProperties();
        }

        protected override void OnBackColorChanged(EventArgs e)
        {
            base.OnBackColorChanged(e);
            HotSpotRegion.BackColor = BackColor;
        }

        protected override void OnForeColorChanged(EventArgs e)
        {
            base.OnForeColorChanged(e);
            HotSpotRegion.ForeColor = ForeColor;
        }

        protected override void OnCursorChanged(EventArgs e)
        {
            base.OnCursorChanged(e);
            HotSpotRegion.Cursor = Cursor;
        }

        protected override void OnTextAlignChanged(EventArgs e)
        {
            base.OnTextAlignChanged(e);
            // Alignment changes can move the region, so its bounds are recomputed.
            SetRtfBoundingRect();
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            SetRtfBoundingRect();
        }

        protected override void OnAutoSizeChanged(EventArgs e)
        {
            base.OnAutoSizeChanged(e);
            HotSpotRegion.Multiline = !AutoSize;
            HotSpotRegion.WordWrap = !AutoSize;
        }

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged (e);
            // The font is pushed before SetRtfBoundingRect, which reads the region's TextSize.
            HotSpotRegion.Font = Font;
            SetRtfBoundingRect();
        }

        public override Color ForeColor
        {
            get
            {
                // Returning BackColor while painting makes any text the base label draws match the
                // background.
                if (m_IsPainting)
                    return BackColor;

                return base.ForeColor;
            }
            set
            {
                base.ForeColor = value;
            }
        }

        protected override void WndProc(ref Message m)
        {
            switch(m.Msg)
            {
                // The region is invalidated so it repaints along with the label, and the finally
                // block clears the painting flag even if base handling throws.
                case Win32.WM_PAINT:
                    m_IsPainting = true;
                    try
                    {
                        if (m_hotspotRegion != null)
                            m_hotspotRegion.Invalidate();

                        base.WndProc(ref m);
                    }
                    finally
                    {
                        m_IsPainting = false;
                    }
                    break;
                
                default:
                    base.WndProc(ref m);
                    break;
            }

            // This check runs after the switch, so a WM_WINDOWPOSCHANGED message has already been
            // through base.WndProc in the default case before it is passed to base.WndProc again
            // here.
            if (m.Msg == Win32.WM_WINDOWPOSCHANGED)
            {
                // Let .NET do whatever with this message
                base.WndProc(ref m);

                // Then sync our Rtf bounding rect with the size of this label.
                SetRtfBoundingRect();

                // In the System flat style the background color needs 
                // to be set.
                if (FlatStyle == FlatStyle.System)
                {
                    // With the System flat style, a transparent or disabled label gives the region
                    // a white background; other flat styles make the region transparent.
                    if (BackColor == Color.Transparent || Enabled == false)
                        HotSpotRegion.BackColor = Color.White;
                    else
                        HotSpotRegion.BackColor = BackColor;
                }
                else
                {
                    HotSpotRegion.BackColor = Color.Transparent;
                }
            }
        }

        public override void Refresh()
        {
            base.Refresh ();
            // The region is refreshed only if it already exists, so Refresh never creates it.
            if (m_hotspotRegion != null)
                m_hotspotRegion.Refresh();
        }
        #endregion
   
        #region Private Functions
        internal HotSpotRegion HotSpotRegion
        {
            get
            {
                // The region is created lazily, so any member that reads this property, including
                // the constructor, causes it to be built and attached to the label.
                if (m_hotspotRegion == null)
                {
                    m_hotspotRegion = new HotSpotRegion();
                    Controls.Add(m_hotspotRegion);

                    // get anchored to the thing (if we get resized).
                    m_hotspotRegion.Anchor = AnchorStyles.Left | AnchorStyles.Right;

                    // hook up to the new hotspot region
                    m_hotspotRegion.HotSpotClicked += new HotSpotEventHandler(m_hotspotRegion_HotSpotClicked);
                    m_hotspotRegion.HotSpotMouseEnter += new HotSpotEventHandler(m_hotspotRegion_HotSpotMouseEnter);
                    m_hotspotRegion.HotSpotMouseLeave += new HotSpotEventHandler(m_hotspotRegion_HotSpotMouseLeave);
                    m_hotspotRegion.TextChanged += new EventHandler(m_hotspotRegion_TextChanged);
                    m_hotspotRegion.MouseEnter += new EventHandler(m_hotspotRegion_MouseEnter); 
                    m_hotspotRegion.MouseHover += new EventHandler(m_hotspotRegion_MouseHover); 
                    m_hotspotRegion.MouseLeave += new EventHandler(m_hotspotRegion_MouseLeave); 
                    m_hotspotRegion.MouseDown += new MouseEventHandler(m_hotspotRegion_MouseDown); 
                    m_hotspotRegion.MouseUp += new MouseEventHandler(m_hotspotRegion_MouseUp); 
                }
                return m_hotspotRegion;
            }
        }


        protected void SetHotspotRegionProperties()
        {
            // Layout is suspended while the region's properties are set, and Show and BringToFront
            // place the region above the label's own drawing.
            HotSpotRegion.SuspendLayout();
            HotSpotRegion.Font       = this.Font;
            HotSpotRegion.Cursor     = this.Cursor;
            // base.ForeColor is used because this.ForeColor returns BackColor while painting.
            HotSpotRegion.ForeColor  = base.ForeColor;
            HotSpotRegion.UseMnemonic= this.UseMnemonic;
            HotSpotRegion.ResumeLayout();
            HotSpotRegion.Show();
            HotSpotRegion.BringToFront();
        }
  
        private void SetRtfBoundingRect()
        {
            SuspendLayout();

            // Only the horizontal part of TextAlign is passed to the region; the vertical part is
            // applied through the region's position below.
            switch(this.TextAlign)
            {
                case ContentAlignment.TopLeft:
                case ContentAlignment.MiddleLeft:
                case ContentAlignment.BottomLeft:
                    HotSpotRegion.TextAlign = HorizontalAlignment.Left;
                    break;

                case ContentAlignment.TopCenter:
                case ContentAlignment.MiddleCenter:
                case ContentAlignment.BottomCenter:
                    HotSpotRegion.TextAlign = HorizontalAlignment.Center;
                    break;

                case ContentAlignment.TopRight:
                case ContentAlignment.MiddleRight:
                case ContentAlignment.BottomRight:
                    HotSpotRegion.TextAlign = HorizontalAlignment.Right;
                    break;
            }


            int rightSide = 0;

            // the HotSpotRegion always takes up all of the width client area
            HotSpotRegion.Width = ClientSize.Width;
            HotSpotRegion.Height = ClientSize.Height;

            // but, depending on alignment, we need to see how smaller to make it
            Size minSize = HotSpotRegion.TextSize;
            HotSpotRegion.Height = minSize.Height;
            // rightSide is the space left below the text, which the switch uses as a vertical
            // offset: with client height 40 and text height 16 it is 24, giving y=0 for Top, 24
            // for Bottom and 12 for Middle. It is negative when the text is taller than the client
            // area; for example, height 10 and text 16 give -6, so Middle gets y=-3.
            rightSide = this.ClientSize.Height - minSize.Height;

            switch(this.TextAlign)
            {
                case ContentAlignment.TopLeft:
                case ContentAlignment.TopCenter:
                case ContentAlignment.TopRight:
                    HotSpotRegion.Location = 
                        new Point(HotSpotRegion.Location.X, 0);
                break;

                case ContentAlignment.BottomLeft:
                case ContentAlignment.BottomCenter:
                case ContentAlignment.BottomRight:
                    HotSpotRegion.Location = 
                        new Point(HotSpotRegion.Location.X, rightSide);
                break;

                case ContentAlignment.MiddleLeft:
                case ContentAlignment.MiddleCenter:
                case ContentAlignment.MiddleRight:
                    // Integer division rounds the offset toward zero: a rightSide of 25 gives
                    // y=12.
                    HotSpotRegion.Location = 
                        new Point(HotSpotRegion.Location.X, rightSide/2);
                break;
            }
            ResumeLayout();
        }

        /// <summary>
        /// Sets the label's cursor by hotspot type, then raises HotSpotMouseEnter with the label as
        /// sender. Hotspot types not named here leave the cursor unchanged, and the Text type takes
        /// the parent's cursor.
        /// </summary>
        protected virtual void OnHotSpotMouseEnter(HotSpotMouseEventArgs e)
        {
            switch (e.HotSpotType)
            {
                case Enum_HotSpotType.SolidUnderline:
                    Cursor = HotSpotDefaults.SolidHotSpotCursor;
                    break;
                case Enum_HotSpotType.DashedUnderline:
                    Cursor = HotSpotDefaults.DashedHotSpotCursor;
                    break;
                case Enum_HotSpotType.Text:
                    this.Cursor = this.Parent.Cursor;
                    break;
            }

            if (m_hotSpotMouseEnterHandler != null)
                m_hotSpotMouseEnterHandler.InvokeSafe(new object[] { this, e });
        }

        protected virtual void OnHotSpotMouseLeave(HotSpotMouseEventArgs e)
        {
            // Handlers receive the label as the sender, not the HotSpotRegion that raised the
            // original event.
            if (m_hotSpotMouseLeaveHandler != null)
                m_hotSpotMouseLeaveHandler.InvokeSafe(new object[] { this, e });
        }

        protected virtual void OnHotSpotClicked(HotSpotMouseEventArgs e)
        {
            if (m_hotSpotClickedHandler != null)
                m_hotSpotClickedHandler.InvokeSafe(new object[] { this, e });
        }
    
        /// <summary>
        /// The three hotspot handlers route the region's events through the overridable On methods,
        /// so subclasses can intercept them.
        /// </summary>
        protected void m_hotspotRegion_HotSpotMouseLeave(object sender, HotSpotMouseEventArgs e)
        {
            OnHotSpotMouseLeave(e);
        }

        protected void m_hotspotRegion_HotSpotClicked(object sender, HotSpotMouseEventArgs e)
        {
            OnHotSpotClicked(e);
        }

        protected void m_hotspotRegion_HotSpotMouseEnter(object sender, HotSpotMouseEventArgs e)
        {
            OnHotSpotMouseEnter(e);
        }

        protected void m_hotspotRegion_TextChanged(object sender, EventArgs e)
        {
            // Pulls the region's new raw text back through the Text setter; since the values
            // match, that setter does nothing further.
            Text = HotSpotRegion.RawText;
        }

        /// <summary>
        /// The five mouse handlers re-raise the child's events as the label's own, so code that
        /// listens on the label still sees mouse activity over the region that covers it.
        /// </summary>
        private void m_hotspotRegion_MouseUp(object sender, MouseEventArgs e)
        {
            OnMouseUp(e);
        }

        private void m_hotspotRegion_MouseDown(object sender, MouseEventArgs e)
        {
            OnMouseDown(e);
        }

        private void m_hotspotRegion_MouseLeave(object sender, EventArgs e)
        {
            OnMouseLeave(e);
        }

        private void m_hotspotRegion_MouseHover(object sender, EventArgs e)
        {
            OnMouseHover(e);
        }

        private void m_hotspotRegion_MouseEnter(object sender, EventArgs e)
        {
            OnMouseEnter(e);
        }
        #endregion
    }
}
