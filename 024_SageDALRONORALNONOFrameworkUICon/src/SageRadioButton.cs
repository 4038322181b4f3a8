/*
 * A radio button whose caption is drawn by a child HotSpotRegion laid over the text area, not by
 * the button itself. The constructor creates the region through the lazy HotSpotRegion property
 * and forwards its mouse events to the button's own handlers, with coordinates translated to the
 * button's client space. Text, HotSpots and MarkupText are routed through the region. Changes to
 * size, padding, margin, text, alignment or window position call PositionAndSizeRichText, which
 * places the region beside, above or below the check glyph. While WM_PAINT is handled, Text reads
 * as empty, so the base painting leaves the caption area blank for the region to cover.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Class SageRadioButton implements the classic Windows radio button,
    /// with caption auto-wrap and xhtml-ish tags to adjust fonts and colors
    /// on the fly.
    /// </summary>
    public class SageRadioButton : RadioButton, ISageHotSpotControl, ISageStatusString
    {
        /// <summary>
        /// Created by the HotSpotRegion property, which the constructor reads, so the field is
        /// non-null from construction onward. Members that use the field directly rely on this.
        /// </summary>
        private Sage.DALRONO.RALNONO.Framework.UI.Controls.HotSpotRegion m_hotspotRegion = null;
        /// <summary>
        /// Last content height reported by the region's ContentsResized event. Layout uses it as
        /// the region's height and in vertical centering, and it stays 0 until the region first
        /// reports.
        /// </summary>
        private int m_hotspotRegionHeight = 0;
        /// <summary>
        /// Raised once the system reports that focus cues should show, and never lowered in this
        /// class. OnPaint draws the focus rectangle only while it is true.
        /// </summary>
        private bool m_UICueShowFocus = false;
        /// <summary>
        /// Guards PositionAndSizeRichText against running again while a layout pass is already in
        /// progress.
        /// </summary>
        private bool m_inPositionAndSizeRichText = false;
        protected string m_statusString;
        /// <summary>
        /// True only while a WM_PAINT message is being processed; the Text getter checks it.
        /// </summary>
        protected bool m_IsPainting = false;

        public SageRadioButton()
        {
            // UserPaint together with AllPaintingInWmPaint routes all drawing through WM_PAINT and
            // OnPaint, where WndProc and the Text getter hide the base caption.
            this.SetStyle(ControlStyles.UserPaint, true);
            this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            this.HotSpotRegion.ForeColor = Color.Black;
            // An auto-sized button keeps its caption on one unwrapped line; OnAutoSizeChanged
            // keeps these two flags in step later.
            this.HotSpotRegion.Multiline = !this.AutoSize;
            this.HotSpotRegion.WordWrap = !this.AutoSize;
            // Each region mouse event is re-raised as if it happened on the button, so handlers on
            // the button also fire when the pointer is over the caption.
            this.HotSpotRegion.MouseEnter += new EventHandler(HotspotRegionMouseEnter);
            this.HotSpotRegion.MouseLeave += new EventHandler(HotspotRegionMouseLeave);
            this.HotSpotRegion.MouseClick += new MouseEventHandler(HotspotRegionMouseClick);
            this.HotSpotRegion.MouseUp += new MouseEventHandler(HotspotRegionMouseUp);
            this.HotSpotRegion.MouseDown += new MouseEventHandler(HotspotRegionMouseDown);
            this.HotSpotRegion.MouseDoubleClick += new MouseEventHandler(HotspotRegionMouseDoubleClick);
            this.HotSpotRegion.MouseHover += new EventHandler(HotspotRegionMouseHover);
            this.HotSpotRegion.MouseMove += new MouseEventHandler(HotspotRegionMouseMove);
            this.HotSpotRegion.MouseWheel += new MouseEventHandler(HotspotRegionMouseWheel);
        }

        #region Eventsinks

        private void SageRadioButtonChangeUICues(object sender, UICuesEventArgs e)
        {
            // Remember from the Windows TextEditors sample just in this form, that showFocusCues and showKeyboardCues got set on an event
            // a little while after the constructor finished and that that was indeed where the first CreateHandle call took place.
            // In that case, the intial value for UICuesEventArgs.ShowFocus was False until the OS notified the control later on that this changed.

            if (e.ShowFocus) // the initial value is "false", so that's the relevant change
                m_UICueShowFocus = true;
        }

        private void HotspotRegionMouseWheel(object sender, MouseEventArgs e)
        {
            // Region coordinates become button coordinates by going through screen space. A point
            // (5,2) in a region placed at (20,3) becomes about (25,5) on the button.
            Point hri_loc = this.PointToClient(m_hotspotRegion.PointToScreen(e.Location));
            MouseEventArgs eNew = new MouseEventArgs(e.Button, e.Clicks, hri_loc.X, hri_loc.Y, e.Delta);
            this.OnMouseWheel(eNew);
        }

        private void HotspotRegionMouseMove(object sender, MouseEventArgs e)
        {
            Point hri_loc = this.PointToClient(m_hotspotRegion.PointToScreen(e.Location));
            MouseEventArgs eNew = new MouseEventArgs(e.Button, e.Clicks, hri_loc.X, hri_loc.Y, e.Delta);
            this.OnMouseMove(eNew);
        }

        private void HotspotRegionMouseHover(object sender, EventArgs e)
        {
            // Hover, enter and leave carry no position, so their event data is passed through
            // unchanged.
            this.OnMouseHover(e);
        }

        private void HotspotRegionMouseDoubleClick(object sender, MouseEventArgs e)
        {
            Point hri_loc = this.PointToClient(m_hotspotRegion.PointToScreen(e.Location));
            MouseEventArgs eNew = new MouseEventArgs(e.Button, e.Clicks, hri_loc.X, hri_loc.Y, e.Delta);
            this.OnMouseDoubleClick(eNew);
        }

        private void HotspotRegionMouseDown(object sender, MouseEventArgs e)
        {
            Point hri_loc = this.PointToClient(m_hotspotRegion.PointToScreen(e.Location));
            MouseEventArgs eNew = new MouseEventArgs(e.Button, e.Clicks, hri_loc.X, hri_loc.Y, e.Delta);
            this.OnMouseDown(eNew);
        }

        private void HotspotRegionMouseUp(object sender, MouseEventArgs e)
        {
            Point hri_loc = this.PointToClient(m_hotspotRegion.PointToScreen(e.Location));
            MouseEventArgs eNew = new MouseEventArgs(e.Button, e.Clicks, hri_loc.X, hri_loc.Y, e.Delta);

            this.OnMouseUp(eNew);
            // After forwarding the release, a synthetic left-button move at (-999,-999), well
            // outside the client area, is sent to the button's own move handling.
            this.OnMouseMove(new MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 0, -999, -999, 0));
        }

        private void HotspotRegionMouseClick(object sender, MouseEventArgs e)
        {
            Point hri_loc = this.PointToClient(m_hotspotRegion.PointToScreen(e.Location));
            MouseEventArgs eNew = new MouseEventArgs(e.Button, e.Clicks, hri_loc.X, hri_loc.Y, e.Delta);
            // Only a point inside the button's client rectangle checks it; the click event is
            // raised either way.
            if (this.ClientRectangle.Contains(eNew.Location))
                this.Checked = true;

            this.OnMouseClick(eNew);
        }

        private void HotspotRegionMouseLeave(object sender, EventArgs e)
        {
            this.OnMouseLeave(e);
        }

        private void HotspotRegionMouseEnter(object sender, EventArgs e)
        {
            this.OnMouseEnter(e);
        }

        private void HotspotRegionContentsResized(object sender, ContentsResizedEventArgs e)
        {
            // Only the height is stored here, and it takes effect at the next layout pass.
            m_hotspotRegionHeight = e.NewRectangle.Height;
        }

        #endregion
        private class Win32
        {
            /// <summary>
            /// Window message ids handled in WndProc.
            /// </summary>
            public const int WM_WINDOWPOSCHANGED = 0x0047;
            public const int WM_PAINT = 0x000F;
        }

        /// <summary>
        /// The base Text always mirrors the region's RawText. The getter returns an empty string
        /// during WM_PAINT so the base painting draws no caption text.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override string Text
        {
            get
            {
                if (m_IsPainting == false)
                    return HotSpotRegion.RawText;
                else
                    return String.Empty;
            }
            set
            {
                // A null value is stored as an empty string, so the region never receives null.
                if (value == null)
                    value = String.Empty;

                // The region takes the incoming value first, then the base Text is set from the
                // region's RawText, and then a relayout runs through OnTextChanged.
                HotSpotRegion.Text = value;
                base.Text = HotSpotRegion.RawText;


                OnTextChanged(null);
            }
        }

        /// <summary>
        /// Font
        /// </summary>	
        public override Font Font
        {
            get
            {
                return base.Font;
            }
            // The region gets the same font, and its bounds are recomputed directly by
            // SetRtfBoundingRect, without the re-entrancy guard.
            set
            {
                base.Font = value;
                this.HotSpotRegion.Font = base.Font;
                SetRtfBoundingRect();
            }
        }
        /// <summary>
        /// specifies the textAlignment for this control 
        /// </summary>
        [RefreshProperties(RefreshProperties.All)]
        public override ContentAlignment TextAlign
        {
            get
            {
                return base.TextAlign;
            }
            // Text alignment decides both the region's horizontal alignment and its vertical
            // position, so a relayout follows.
            set
            {
                base.TextAlign = value;
                PositionAndSizeRichText();
            }
        }

        /// <summary>
        /// specifies the checkAlignment for this control 
        /// </summary>
        public ContentAlignment CheckAlign
        {
            get
            {
                return base.CheckAlign;
            }
            // This property hides the base CheckAlign rather than overriding it, so the relayout
            // happens only when it is set through this type.
            set
            {
                base.CheckAlign = value;
                PositionAndSizeRichText();
            }
        }

        /// <summary>
        /// The region can be parented and shown only once this control has a window handle, so that
        /// setup follows the base CreateHandle.
        /// </summary>
        protected override void CreateHandle()
        {
            base.CreateHandle();
            SetHotspotRegionProperties();
        }


        /// <summary>
        /// returns true if control has been changed to show we're focused
        /// </summary>
        protected override bool ShowFocusCues
        {
            get
            {
                // Returning false stops the base class from drawing its own focus cue; OnPaint
                // draws one around the caption region instead.
                return false;
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // The focus rectangle is the region's bounds grown by 1 pixel on each side: bounds
            // (20,3,100,16) give (19,2,102,18).
            if (this.Focused && m_UICueShowFocus)
            {
                Rectangle borders =          
                    Rectangle.Inflate(m_hotspotRegion.Bounds, 1, 1);
                ControlPaint.DrawFocusRectangle(e.Graphics, borders);
            }
        }

        protected override void WndProc(ref Message m)
        {
            // During WM_PAINT the flag makes Text read as empty. The region is invalidated so it
            // repaints over the freshly painted button.
            if (m.Msg == Win32.WM_PAINT)
            {
                m_IsPainting = true;
                try
                {
                    if (m_hotspotRegion != null)
                        m_hotspotRegion.Invalidate();
                    base.WndProc(ref m);
                }
                finally
                {
                    // Clearing the flag in finally means an exception during painting cannot leave
                    // Text reading as empty.
                    m_IsPainting = false;
                }
            }
            else base.WndProc(ref m);

            // After a position or size change, the region is laid out again and its background is
            // chosen by FlatStyle.
            if (m.Msg == Win32.WM_WINDOWPOSCHANGED)
            {
                base.WndProc(ref m);
                PositionAndSizeRichText();

                // With System style the region gets a solid background: white when the button is
                // transparent or disabled, otherwise the button's BackColor. Other styles give it
                // a transparent background.
                if (FlatStyle == FlatStyle.System)
                {
                    if (this.BackColor == Color.Transparent || !this.Enabled)
                    {
                        this.HotSpotRegion.BackColor = Color.White;
                    }
                    else
                    {
                        this.HotSpotRegion.BackColor = BackColor;
                    }
                }
                else
                {
                    this.HotSpotRegion.BackColor = Color.Transparent;
                }
            }


        }
        /// <summary>
        /// Margin, size, padding and text all affect the region's bounds, so each of these
        /// overrides triggers a relayout.
        /// </summary>
        protected override void OnMarginChanged(EventArgs e)
        {
            base.OnMarginChanged(e);
            PositionAndSizeRichText();
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            PositionAndSizeRichText();
        }

        protected override void OnPaddingChanged(EventArgs e)
        {
            base.OnPaddingChanged(e);
            PositionAndSizeRichText();
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            PositionAndSizeRichText();
        }

        protected override void OnBackColorChanged(EventArgs e)
        {
            base.OnBackColorChanged(e);
            // The region takes the new color now, but the next WM_WINDOWPOSCHANGED sets it again
            // according to FlatStyle.
            HotSpotRegion.BackColor = BackColor;
        }
        protected override void OnChangeUICues(UICuesEventArgs e)
        {
            // Remember from the Windows TextEditors sample just in this form, that showFocusCues and showKeyboardCues got set on an event
            // a little while after the constructor finished and that that was indeed where the first CreateHandle call took place.
            // In that case, the intial value for UICuesEventArgs.ShowFocus was False until the OS notified the control later on that this changed.

            if (e.ShowFocus) // the initial value is "false", so that's the relevant change
                m_UICueShowFocus = true;

            // Once raised, the focus-cue flag stays set even if a later notification turns focus
            // cues off.
            base.OnChangeUICues(e);
        }

        public override void Refresh()
        {
            base.Refresh();
            // The region is a separate child window, so it is refreshed explicitly after the
            // button.
            m_hotspotRegion.Refresh();
        }

        protected override void OnAutoSizeChanged(EventArgs e)
        {
            base.OnAutoSizeChanged(e);
            // With AutoSize on, the caption stays on a single line; with it off, the caption wraps
            // inside the width that layout assigns.
            HotSpotRegion.Multiline = !AutoSize;
            HotSpotRegion.WordWrap = !AutoSize;
        }

        /// <summary>
        /// specifies the set of HotSpot objects for this control
        /// </summary>
        [RefreshProperties(RefreshProperties.All)]
        [Category("Behavior")]
        [Description("The HotSpots collection describes the texts and appearances of hotspots.")]
        public HotSpotInfo[] HotSpots
        {
            get
            {
                return this.HotSpotRegion.HotSpots;
            }

            // The region takes the hotspots first. Its resulting Text is then fed back through
            // this control's Text setter, which updates the base Text and triggers a relayout.
            set
            {
                this.HotSpotRegion.HotSpots = value;
                this.Text = this.HotSpotRegion.Text;
                PositionAndSizeRichText();
            }
        }


        internal HotSpotRegion HotSpotRegion
        {
            get
            {
                // The region is built on first access. CreateControl gives it a handle straight
                // away, even before it has a parent.
                if (m_hotspotRegion == null)
                {
                    m_hotspotRegion = new HotSpotRegion();
                    m_hotspotRegion.CreateControl();
                    // Text edits made inside the region flow back to this control's Text, and
                    // content-size reports feed the stored height.
                    m_hotspotRegion.TextChanged += new System.EventHandler(m_hotspotRegion_TextChanged);
                    m_hotspotRegion.ContentsResized += new ContentsResizedEventHandler(HotspotRegionContentsResized);
                }
                return m_hotspotRegion;
            }
        }


        /// <summary>
        /// Precondition: the region exists, which holds from construction onward.
        /// </summary>
        protected void SetHotspotRegionProperties()
        {
            m_hotspotRegion.Parent = this;
            m_hotspotRegion.Font = this.Font;
            m_hotspotRegion.Show();
            // Bringing the region to the front keeps it above anything the button paints.
            m_hotspotRegion.BringToFront();
            PositionAndSizeRichText();
        }


        protected void PositionAndSizeRichText()
        {
            // The flag is cleared after the work is done, so a nested call made during the pass is
            // skipped rather than run recursively.
            if (!m_inPositionAndSizeRichText)
            {
                m_inPositionAndSizeRichText = true;
                SetRtfBoundingRect();
                m_hotspotRegion.BringToFront();
                m_inPositionAndSizeRichText = false;
            }
        }
        /// <summary>
        /// Only the vertical part of TextAlign matters for placement here; the horizontal part is
        /// handed to the region's own TextAlign.
        /// </summary>
        private void SetRtfBoundingRect()
        {

            Size glyphSize;
            int glyphMarginX;
            int glyphMarginY;
            int glyphPaddingX;
            int glyphPaddingY;
            int textMarginX;
            int minTop;


            int top;
            bool done = false;
            ContentAlignment checkAlign = this.CheckAlign;



            switch (this.TextAlign)
            {
                case ContentAlignment.TopLeft:
                case ContentAlignment.MiddleLeft:
                case ContentAlignment.BottomLeft:
                    this.HotSpotRegion.TextAlign = HorizontalAlignment.Left;
                    break;
                case ContentAlignment.TopCenter:
                case ContentAlignment.MiddleCenter:
                case ContentAlignment.BottomCenter:
                    this.HotSpotRegion.TextAlign = HorizontalAlignment.Center;
                    break;
                case ContentAlignment.TopRight:
                case ContentAlignment.MiddleRight:
                case ContentAlignment.BottomRight:
                    this.HotSpotRegion.TextAlign = HorizontalAlignment.Right;
                    break;
            }

            // The Button appearance has no check glyph, so only a 4-pixel horizontal allowance is
            // reserved. Other appearances reserve the system menu-check size.
            if (Appearance == Appearance.Button) glyphSize = new Size(4, 0);
            else glyphSize = System.Windows.Forms.SystemInformation.MenuCheckSize;

            glyphMarginX = 1;
            glyphMarginY = 3;
            glyphPaddingX = 3;
            glyphPaddingY = 4;
            textMarginX = 5;				// default Right Left Margins are not exposed
            // minTop is taken while glyphMarginX is still 1, so it stays 1 even when Flat or
            // System later zero the margins. Only the TopCenter branch recomputes it.
            minTop = glyphMarginX;
            top = minTop;
            done = false;
            checkAlign = this.CheckAlign;

            // Popup and Standard keep the default spacing above. Flat and System remove the glyph
            // margins and paddings, shrink the text gap to 2, and start top at 0.
            switch (this.FlatStyle)
            {
                case FlatStyle.Flat:
                    textMarginX = 2;
                    glyphMarginX = 0;
                    glyphMarginY = 0;
                    glyphPaddingX = 0;
                    glyphPaddingY = 0;
                    top = 0;
                    break;
                case FlatStyle.System:
                    // With System style, any centered check alignment is laid out as MiddleLeft.
                    if (
                        this.CheckAlign == ContentAlignment.MiddleCenter
                        || this.CheckAlign == ContentAlignment.TopCenter
                        || this.CheckAlign == ContentAlignment.BottomCenter)
                        checkAlign = ContentAlignment.MiddleLeft;


                    textMarginX = 2;
                    glyphMarginX = 0;
                    glyphMarginY = 0;
                    glyphPaddingX = 0;
                    glyphPaddingY = 0;
                    top = 0;
                    break;
                case FlatStyle.Popup:
                    break;
                case FlatStyle.Standard:
                    break;
            }

            // MiddleCenter is laid out as MiddleLeft for every style.
            if (checkAlign == ContentAlignment.MiddleCenter)
                checkAlign = ContentAlignment.MiddleLeft;

            switch (checkAlign)
            {
                case ContentAlignment.TopLeft:
                case ContentAlignment.BottomLeft:
                case ContentAlignment.MiddleLeft:
                    // Glyph on the left, caption to its right. Example with Standard style, a
                    // 13x13 glyph, no padding and a 150x30 button: width = 150 - (13 + 5 + 4 + 2)
                    // = 126.
                    this.HotSpotRegion.Width = this.Width
                        - (glyphSize.Width + textMarginX + glyphPaddingY + glyphMarginX * 2)
                        - (Padding.Left + Padding.Right)
                        ;

                    this.HotSpotRegion.Height = m_hotspotRegionHeight;


                    switch (this.TextAlign)
                    {
                        case ContentAlignment.TopRight:
                        case ContentAlignment.MiddleRight:
                        case ContentAlignment.BottomRight:

                            // Right-aligned text starts a further glyphMarginX to the right.
                            // Continuing the example, other alignments start at 13 + 5 + 0 = 18.
                            this.HotSpotRegion.Left = glyphSize.Width + textMarginX + glyphMarginX + Padding.Left;

                            break;
                        default:
                            this.HotSpotRegion.Left = glyphSize.Width + textMarginX + Padding.Left;

                            break;
                    }

                    switch (this.TextAlign)
                    {
                        case ContentAlignment.TopLeft:
                        case ContentAlignment.TopCenter:
                        case ContentAlignment.TopRight:
                            top = glyphMarginX + Padding.Top;
                            break;
                        case ContentAlignment.MiddleLeft:
                        case ContentAlignment.MiddleCenter:
                        case ContentAlignment.MiddleRight:
                            // Centers the region inside the padded height, then moves it up by
                            // glyphMarginX. Example: 0 + 30/2 - 16/2 - 1 = 6 for a region 16 high.
                            top = Padding.Top + ((this.Height - (Padding.Top + Padding.Bottom)) / 2) - (m_hotspotRegionHeight / 2) - glyphMarginX;
                            break;
                        case ContentAlignment.BottomLeft:
                        case ContentAlignment.BottomCenter:
                        case ContentAlignment.BottomRight:
                            // Bottom alignment leaves glyphPaddingX (3 by default, 0 for Flat and
                            // System) below the region.
                            top = this.Height - m_hotspotRegionHeight - glyphPaddingX;
                            break;
                    }

                    break;
                // Glyph above the caption: the region uses nearly the full width and is never
                // placed higher than the bottom of the glyph.
                case ContentAlignment.TopCenter:
                    {
                        this.HotSpotRegion.Width = this.Width
                            - glyphMarginY - glyphPaddingY - glyphMarginX * 2
                            - (Padding.Left + Padding.Right);

                        this.HotSpotRegion.Height = m_hotspotRegionHeight;
                        this.HotSpotRegion.Left = glyphMarginY + Padding.Left;

                        // With default spacing and a 13-pixel glyph, minTop becomes 1 + 13 + 1 =
                        // 15, so the region cannot overlap the glyph.
                        minTop = glyphMarginX + glyphSize.Height + glyphMarginX;

                        switch (this.TextAlign)
                        {
                            case ContentAlignment.TopLeft:
                            case ContentAlignment.TopCenter:
                            case ContentAlignment.TopRight:
                                top = glyphMarginX + glyphSize.Height + glyphMarginX + Padding.Top;
                                break;
                            case ContentAlignment.MiddleLeft:
                            case ContentAlignment.MiddleCenter:
                            case ContentAlignment.MiddleRight:
                                // Centers within the height left under the glyph, then shifts down
                                // by the glyph height.
                                top = Padding.Top + ((this.Height - Padding.Top - Padding.Bottom - (glyphSize.Height + glyphMarginX)) / 2) - (m_hotspotRegionHeight / 2) + glyphSize.Height;
                                break;
                            case ContentAlignment.BottomLeft:
                            case ContentAlignment.BottomCenter:
                            case ContentAlignment.BottomRight:
                                top = this.Height - m_hotspotRegionHeight - glyphPaddingX;
                                break;
                        }
                    }

                    break;
                case ContentAlignment.MiddleCenter:
                    throw new InvalidOperationException("MiddleCenter is not supported by sageCheckbox.");
                // Glyph below the caption: the width is as in TopCenter. Bottom-aligned text is
                // lifted by the glyph height plus its margin.
                case ContentAlignment.BottomCenter:
                    {
                        this.HotSpotRegion.Width = this.Width
                            - glyphMarginY - glyphPaddingY - glyphMarginX * 2
                            - (Padding.Left + Padding.Right);
                        this.HotSpotRegion.Height = m_hotspotRegionHeight;
                        this.HotSpotRegion.Left = glyphMarginY + Padding.Left;

                        switch (this.TextAlign)
                        {
                            case ContentAlignment.TopLeft:
                            case ContentAlignment.TopCenter:
                            case ContentAlignment.TopRight:
                                top = glyphMarginX + Padding.Top;
                                break;
                            case ContentAlignment.MiddleLeft:
                            case ContentAlignment.MiddleCenter:
                            case ContentAlignment.MiddleRight:
                                top = Padding.Top + ((this.Height - Padding.Top - Padding.Bottom - (glyphSize.Height + glyphMarginX)) / 2) - (m_hotspotRegionHeight / 2) - glyphMarginX;
                                break;
                            case ContentAlignment.BottomLeft:
                            case ContentAlignment.BottomCenter:
                            case ContentAlignment.BottomRight:
                                top = this.Height - m_hotspotRegionHeight - glyphPaddingX - glyphSize.Height - glyphMarginX;
                                break;
                        }
                    }

                    break;
                // Glyph on the right: the region starts near the left edge, and its width reserves
                // the same glyph allowance as the left-glyph case.
                case ContentAlignment.MiddleRight:
                case ContentAlignment.TopRight:
                case ContentAlignment.BottomRight:
                    {
                        this.HotSpotRegion.Width = this.Width - (glyphSize.Width + textMarginX + glyphPaddingY + glyphMarginX * 2)
                            - (Padding.Left + Padding.Right);
                        this.HotSpotRegion.Height = m_hotspotRegionHeight;
                        this.HotSpotRegion.Left = glyphMarginY + Padding.Left;

                        switch (this.TextAlign)
                        {
                            case ContentAlignment.TopLeft:
                            case ContentAlignment.TopCenter:
                            case ContentAlignment.TopRight:
                                top = glyphMarginX + Padding.Top;
                                break;
                            case ContentAlignment.MiddleLeft:
                            case ContentAlignment.MiddleCenter:
                            case ContentAlignment.MiddleRight:
                                top = Padding.Top + ((this.Height - (Padding.Top + Padding.Bottom)) / 2) - (m_hotspotRegionHeight / 2) - glyphMarginX;
                                break;
                            case ContentAlignment.BottomLeft:
                            case ContentAlignment.BottomCenter:
                            case ContentAlignment.BottomRight:
                                top = this.Height - m_hotspotRegionHeight - glyphPaddingX;
                                break;
                        }
                        break;
                    }
            }

            if (!done)
            {
                // Clamps the region so it never sits above minTop. Example: in a 20-high button
                // with a 30-high region and middle alignment, top = 10 - 15 - 1 = -6, which is
                // raised to 1.
                if (top < minTop)
                {
                    this.HotSpotRegion.Top = minTop;
                }
                else
                {

                    this.HotSpotRegion.Top = top;
                }
            }
        }


        /// <summary>
        /// Hidden from the property grid but marked localizable.
        /// </summary>
        [Browsable(false), Localizable(true)]
        public virtual string MarkupText
        {
            get
            {
                // When the region holds no markup, markup is built from this control's Name with
                // MakeMarkupText.
                if (m_hotspotRegion.MarkupText == null)
                    return HotSpotRegion.MakeMarkupText(this.Name);
                else
                    return m_hotspotRegion.MarkupText;
            }

            set
            {
                // Null is rejected. Otherwise the region parses the markup, and its resulting Text
                // is pushed through the Text setter, which syncs the base Text and triggers a
                // relayout.
                if (value == null) throw new ArgumentException("MarkupText cannot be null");

                m_hotspotRegion.MarkupText = value;
                Text = m_hotspotRegion.Text;

            }
        }
        protected bool ShouldSerializeMarkupText()
        {
            // By the Windows Forms ShouldSerialize convention, returning false keeps the designer
            // from writing MarkupText into generated code.
            return false;
        }

        /// <summary>
        /// The add and remove accessors attach handlers directly to the region's matching event;
        /// this control stores no handler list of its own.
        /// </summary>
        public virtual event HotSpotEventHandler HotSpotMouseEnter
        {
            add
            {
                this.HotSpotRegion.HotSpotMouseEnter += value;
            }
            remove
            {
                this.HotSpotRegion.HotSpotMouseEnter -= value;
            }
        }

        public virtual event HotSpotEventHandler HotSpotMouseLeave
        {
            add
            {
                this.HotSpotRegion.HotSpotMouseLeave += value;
            }
            remove
            {
                this.HotSpotRegion.HotSpotMouseLeave -= value;
            }
        }

        public virtual event HotSpotEventHandler HotSpotClicked
        {

            add
            {
                this.HotSpotRegion.HotSpotClicked += value;
            }
            remove
            {
                this.HotSpotRegion.HotSpotClicked -= value;

            }
        }

        #region ISagePanelStringInterface Members

        /// <summary>
        /// specifies the panelString (in conjunction with the panel string collection, the string to show in the status panel when the cursor is hovering the control 
        /// </summary>
        [DefaultValue("")]
        [Category("Behavior")]
        [Description("")]
        public string StatusString
        {
            get
            {
                return m_statusString;
            }

            set
            {
                // Stored only; nothing in this class reads it.
                m_statusString = value;
            }
        }

        #endregion

        protected void m_hotspotRegion_TextChanged(object sender, EventArgs e)
        {
            // Region-side text changes go through the Text setter, which writes the RawText back
            // to the region, updates the base Text, and triggers a relayout.
            Text = this.HotSpotRegion.RawText;
        }
    }




}
