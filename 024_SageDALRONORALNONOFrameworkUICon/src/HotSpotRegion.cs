namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    using System;
    using System.IO;
    using System.Text;
    using System.Reflection;
    using System.Diagnostics;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Collections.Generic;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;    
    using System.ComponentModel;
    using System.Xml;
    using System.Xml.Schema;
    using Sage.DALRONO.RALNONO.Framework.Common;

	/// <summary>
	/// A specialized label control which can accept "marked up" text.
    /// XML formatted markup text will cause sections of the label text to be
    /// marked as "hotspots", which can then be directly interacted with by the 
    /// user via the mouse.
    /// 
    /// It is called a region to make it clear that it is not a standard Label or Button control.  Hovering text on this control is treated
    /// like a LinkLabel or Button control, not a label control, so it is handled like a hit region
    /// (often because it is embedded in a custom UI object like HeaderRowView or LinkColumnView)
    /// instead of by its container.
	/// </summary>
    [ToolboxItem(true)]
    public class HotSpotRegion : RichTextBox, ISageHotSpotControl
    {
        public HotSpotRegion()
        {
            SetStyle(ControlStyles.Selectable, false);
            SetStyle(ControlStyles.Opaque, true);
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            BackColor = Color.Transparent;
            InitializeComponent();
            ScrollBars = RichTextBoxScrollBars.None;
            m_disabledColor = Color.FromName(@"ButtonShadow");
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                m_currentHotspot = null;

                if (m_hotspots != null)
                {
                    foreach (HotSpotInfo hs in m_hotspots)
                    {
                        hs.Dispose();
                    }
                }

                m_hotspots = null;
            }

            base.Dispose(disposing);
        }

        public static string MakeMarkupText(string content)
        {
            return @"<SageLabelMarkup><HotSpot Type=""Text""><![CDATA[" + content + "]]></HotSpot></SageLabelMarkup>";
        }
        
        /// <summary>
        /// This is required for the Designer.
        /// It sets up a borderless, read-only, single line appearance
        /// with a transparent background.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();

            this.BackColor = System.Drawing.Color.Transparent;
            this.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.Cursor = System.Windows.Forms.Cursors.Arrow;
            this.DetectUrls = false;
            this.Margin = new System.Windows.Forms.Padding(0);
            this.Multiline = false;
            this.ReadOnly = true;
            this.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None;
            this.ShortcutsEnabled = false;
            this.TabStop = false;
            this.WordWrap = false;

            this.ResumeLayout(false);
        }


        /// <summary>
        /// Do not allow translators to localize this property
        /// Present it in a way which reflects the true state,
        /// mainly being all hotspots concatenated
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override string Text
        {
            get
            {
                return base.Text;
            }

            set
            {
                if (value == null)
                {
                    throw new ArgumentException("The Text property cannot have a null value.");
                }

                if (value != this.Text || this.HotSpots == null)
                {
                    // HotSpotRegion Text is always 1 HotSpot with Type = Text
                    base.Text = value;

                    HotSpotInfo hotspot = new HotSpotInfo();
                    hotspot.Value = value;
                    hotspot.Type = Enum_HotSpotType.Text;

                    this.HotSpots = new HotSpotInfo[] { hotspot };
                }
            }
        }


        /// <summary>
        /// Returns the "plain" text of all the hotspots.
        /// No mnemonics, and no markup.
        /// </summary>
        public string RawText
        {
            get
            {
                StringBuilder strBld = new StringBuilder();
                if (m_hotspots != null)
                {
                    foreach (HotSpotInfo info in m_hotspots)
                    {
                        strBld.Append(info.Value);
                    }
                }

                return strBld.ToString();
            }
        }


        /// <summary>
        /// Set the way text is to be justified within multi-line controls
        /// </summary>
        [RefreshProperties(RefreshProperties.All)]
        public HorizontalAlignment TextAlign
        {
            get
            {
                return this.m_textAlign;
            }

            set
            {
                if (this.m_textAlign != value)
                {
                    this.m_textAlign = value;

                    if (this.RawText.Length > 0)
                    {
                        this.UpdateHotSpots();
                    }
                }
            }
        }

        /// <summary>
        /// can disable mnemonic processing to allow use of raw & characters
        /// </summary>
        public bool UseMnemonic
        {
            get
            {
                return m_useMnemonic;
            }

            set
            {
                m_useMnemonic = value;
            }
        }

        /// <summary>
        /// Clients may set the Cursor property of the various HotSpotInfo objects to Enum_HotspotType.Text to indicate
        /// they need it to stay normal styled and not underlined.  When Refresh is called, we can recalculate this,
        /// so it refreshes whether or not the hotspot should be underlined/colored based on the mouse location.
        /// </summary>
        public override void Refresh()
        {
            this.UpdateHotSpots();
            base.Refresh();
        }


        [RefreshProperties(RefreshProperties.All)]
        public HotSpotInfo[] HotSpots
        {
            get
            {
                return this.m_hotspots;
            }

            set
            {
                if (value == null)
                {
                    this.Text = "";
                    return;
                }

                this.m_hotspots = value;
                this.UpdateHotSpots();
            }
        }


        /// <summary>
        /// This is to fix the UI when handling Mnemonics.  It parses the
        /// hotspots, builds the displayed text and records where each
        /// hotspot and the mnemonic character start.
        /// </summary>
        public void UpdateHotSpots()
        {
            if (this.IsHandleCreated && m_hotspots != null)
            {
                m_markupText = null;
                m_mnemonicCharIndex = -1;
                int charIndex = 0;
                StringBuilder newText = new StringBuilder();

                foreach (HotSpotInfo info in m_hotspots)
                {
                    int mci = -1;
                    StringBuilder displayText = new StringBuilder(ProcessAmpersandChars(info, ref mci));
                    if (mci >= 0)
                    {
                        m_mnemonicCharIndex = charIndex + mci;
                    }

                    info.CharIndex = charIndex;
                    charIndex += displayText.Length;
                    newText.Append(displayText);
                }

                base.Text = newText.ToString();
                this.UpdateLook();
            }
        }


        /// <summary>
        /// Mono's RichTextBox raises no ContentsResized; there the height of the text is reported when it changes.
        /// </summary>
        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            if (Environment.OSVersion.Platform != PlatformID.Win32NT)
            {
                OnContentsResized(new ContentsResizedEventArgs(
                    new Rectangle(0, 0, Width, GetPositionFromCharIndex(TextLength).Y + Font.Height)));
            }
        }


        /// <summary>
        /// Returns the length of the displayed text of a hotspot,
        /// after mnemonic processing.
        /// </summary>
        protected int HotSpotLength(HotSpotInfo info)
        {
            int junk = -1;
            StringBuilder displayText = new StringBuilder(ProcessAmpersandChars(info, ref junk));
            return displayText.Length;
        }


        /// <summary>
        /// This is to fix the UI when handling Mnemonics.  It applies the
        /// alignment, colors and font styles of each hotspot to the text.
        /// </summary>
        public void UpdateLook()
        {
            if (this.HotSpots != null)
            {
                this.SuspendLayout();

                this.SelectAll();

                if (TextAlign != SelectionAlignment)
                {
                    SelectionAlignment = TextAlign;
                }

                SelectionFont = Font; // base font

                bool rawText = m_hotspots.Length == 1 && m_hotspots[0].Type == Enum_HotSpotType.Text;

                foreach (HotSpotInfo hs in m_hotspots)
                {
                    SelectionStart = hs.CharIndex;
                    SelectionLength = this.HotSpotLength(hs);

                    
                    Color clr = hs.DefaultColor;
                    if (hs.Type == Enum_HotSpotType.Text && this.ForeColor != Color.Empty)
                    {
                        clr = this.ForeColor;
                    }

                    Color normalColor = GetKnownColor(hs.Color, clr);
                    if (this.Enabled)
                    {
                        SelectionColor = normalColor;
                    }
                    else
                    {
                        SelectionColor = m_disabledColor;
                    }

                    Font nextFont = this.Font;
                    FontStyle style = FontStyle.Regular;
                    if (rawText)
                    {
                        if (nextFont.Bold)
                        {
                            style |= FontStyle.Bold;
                        }

                        if (nextFont.Italic)
                        {
                            style |= FontStyle.Italic;
                        }
                    }
                    else
                    {
                        if (hs.Bold)
                        {
                            style |= FontStyle.Bold;
                        }

                        if (hs.Italic)
                        {
                            style |= FontStyle.Italic;
                        }
                    }

                    if (nextFont.Strikeout)
                    {
                        style |= FontStyle.Strikeout;
                    }

                    SelectionFont = new Font(nextFont, style);
                }

                SelectionLength = 0;
                UpdateHotspotGeometrics();
                this.ResumeLayout();
                this.Invalidate();
            }
        }

        public bool MouseOverHotspot
        {
            get
            {
                Point pt = PointToClient(Control.MousePosition);
                HotSpotInfo hotspot = HitTest(pt.X, pt.Y);
                
                bool mouseOver =  hotspot != null && hotspot.Type != Enum_HotSpotType.Text;
                return mouseOver;
            }
        }

        /// <summary>
        /// Remaining carrets can cause a glitch, so we need to hide it.
        /// since the label has focus, we should hide the caret whenever
        /// the hover state changes.
        /// </summary>
        public void HideCaret()
        {
            // hide caret for the overall control...
            // avoid what looks like a focus rect on screen
            // (user32 is Windows only; elsewhere the region, which passes its focus on, shows no caret)
            if (Environment.OSVersion.Platform == PlatformID.Win32NT)
                HotSpotRegion.Win32._HideCaret(this.Handle);
        }

        protected HotSpotInfo[] ParseMarkupText(string markupText)
        {
            HotSpotInfo[] infos = null;
            CT_SageLabelMarkup markup = DeserializeMarkupText(markupText);
            if (markup.HotSpot == null)
            {
                infos = new HotSpotInfo[0];
            }
            else
            {
                infos = new HotSpotInfo[markup.HotSpot.Length];
                
                int i = 0;
                foreach (CT_HotSpot hs in markup.HotSpot)
                {
                    infos[i++] = new HotSpotInfo(hs);
                }
            }

            return infos;
        }


        /// <summary>
        /// Mnemonics needs to be handled.  If the underlying text has "malicious"
        /// characters, remove them (but make the underlying control aware their
        /// is really "invisible" text they are interfering with).
        /// </summary>
        protected string ProcessAmpersandChars(HotSpotInfo hotspot, ref int mnemonicCharIndex)
        {
            string text = string.Empty;
            mnemonicCharIndex = -1;

            int delta = 0;
            if (hotspot != null && hotspot.Value != null)
            {
                text = hotspot.Value;
                int textLength = text.Length;
                int startIdx = 0;

                // Await changing the hotspot value to reflect the non amperand'ed version,
                // as it may break a possibly intended design.
                do
                {
                    int idx = text.IndexOf('&', startIdx);
                    if (idx < 0 || idx == textLength - 1)
                    {
                        break;
                    }

                    if (text[idx + 1] != '&')
                    {
                        // It's a mnemonic character
                        mnemonicCharIndex = idx - delta;
                        if (this.UseMnemonic)
                        {
                            text = text.Remove(idx, 1); // keep the following character which will get underlined
                        }
                    }
                    else
                    {
                        // Need to keep one of the amperstands in the displayable text,
                        // but since the index list is already calculated on the "jammed"
                        // text, adjust the processed index to plan for the removed
                        // character.
                        delta++; 
                        text = text.Remove(idx, 1);
                        startIdx = idx + 1; // startIdx will be incremented next time
                    }

                    startIdx = idx + 1;
                    textLength = text.Length;
                }
                while (startIdx < textLength);
            }

            return text;
        }


        protected CT_SageLabelMarkup DeserializeMarkupText(string markupText)
        {
            CT_SageLabelMarkup markup = null;

            Assembly currentAssembly = Assembly.GetExecutingAssembly();

            using (Stream schemaStream = currentAssembly.GetManifestResourceStream(ms_schemaResourceName))
            using (XmlReader schemaReader = XmlReader.Create(schemaStream))
            {
                XmlSchemaSet schemas = new XmlSchemaSet();
                schemas.Add(null, schemaReader);

                XmlReaderSettings settings = new XmlReaderSettings();
                settings.ValidationType = ValidationType.Schema;
                settings.Schemas = schemas;
                settings.ValidationEventHandler += new ValidationEventHandler(ValidationCallback);
            
                using (XmlReader reader = XmlReader.Create(new StringReader(markupText), settings))
                {
                    object obj = XmlSerializer.Deserialize(reader);
                    markup = obj as CT_SageLabelMarkup;
                }

                settings.ValidationEventHandler -= new ValidationEventHandler(ValidationCallback);
            }

        	return markup;
        }


        protected void ValidationCallback(object sender, ValidationEventArgs e)
        {
        }


        protected override void OnChangeUICues(UICuesEventArgs e)
        {
            base.OnChangeUICues(e);

            if (e.ChangeKeyboard)
            {
                m_UICueShowKeyboard = e.ShowKeyboard;
                this.Invalidate();
            }
        }
        

        /// <summary>
        /// This enables control over the amount of flicker. this is 
        /// accomplished by making the back color transparent
        /// and only exposing a restricted set of properties. the
        /// only one (at the moment) was the text property that
        /// would be incorrectly utilized by translators.
        /// </summary>
        protected override System.Windows.Forms.CreateParams CreateParams
        {
            get
            {                
                CreateParams cp = base.CreateParams;

                if (this.BackColor == Color.Transparent) // this is required in order for the UIControl to work properly in MGDarkBlue
                {
                    m_hasTransparentStyle = true;
                    cp.ExStyle |= 0x20;
                }
                else
                {
                    m_hasTransparentStyle = false;
                }

                return cp;
            }
        }


        /// <summary>
        /// This method controls the backcolor of the control.
        /// Very important.
        /// </summary>
        protected override void OnPaintBackground(PaintEventArgs pevent)
        {
            // do nothing
        }
       

        /// <summary>
        /// Handles mouse enter
        /// </summary>
        /// <param name="e"></param>
        protected override void OnMouseEnter(EventArgs e)
        {
 	        base.OnMouseEnter(e);
            HideCaret();
        }


        /// <summary>
        /// Need to recalculate the HotSpot geometrics now being resized
        /// </summary>
        /// <param name="e"></param>
        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);

            if (!this.Size.Equals(this.m_currentSize))
            {
                UpdateHotSpots();
                this.m_currentSize = this.Size;
            }
        }


        protected override void WndProc(ref System.Windows.Forms.Message m)
        {
            if (m.Msg == Win32.WM_SETFOCUS && !DesignMode)
            {
                // Shunt the focus to the parent
                if (Parent != null)
                {
                    Parent.Focus();
                }
                
                m.Msg = Win32.WM_KILLFOCUS;
                // ...and then let the control finish its processing
                // by letting the base control receive the WM_KILLFOCUS and deal
                // with it.
            }

            // allow time for native processing to paint the buffered text
            base.WndProc(ref m);
            
            // superimpose our underlines, as text changing may clear them.
            // this will enforce our custom color-specific hotspots.
            if (m.Msg == Win32.WM_PAINT)
            {
                DrawUnderlines();
            }
        }
        

        /// <summary>
        /// Handles font change
        /// </summary>
        /// <param name="e"></param>
        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            UpdateLook();
        }


        protected override void OnForeColorChanged(EventArgs e)
        {
            base.OnForeColorChanged(e);
            UpdateLook();
        }


        /// <summary>
        /// Update enabled state
        /// </summary>
        /// <param name="e"></param>
        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            UpdateLook();
        }

        /// <summary>
        /// Handle backcolor
        /// </summary>
        /// <param name="e"></param>
        protected override void OnBackColorChanged(System.EventArgs e)
        {
            base.OnBackColorChanged(e);
            
            if (m_hasTransparentStyle || (this.BackColor == Color.Transparent))
            {
                this.RecreateHandle();
            }
        }

        /// <summary>
        /// Handles mouse events
        /// </summary>
        /// <param name="e"></param>
        protected override void OnMouseMove(System.Windows.Forms.MouseEventArgs e)
        {
            base.OnMouseMove(e);

            HotSpotInfo hotspot = this.HitTest(e.X, e.Y);

            if (hotspot != m_currentHotspot)
            {
                // the mouse has moved off the old hotspot
                if (m_currentHotspot != null)
                {
                    m_currentHotspot.MouseIsOver = false;
                    if (m_currentHotspot.Type != Enum_HotSpotType.Text)
                    {
                        Color color = GetKnownColor(m_currentHotspot.Color, m_currentHotspot.DefaultColor);
                        ApplyTextColorsToHotspot(m_currentHotspot, color);
                    }
                }

                // the mouse has moved onto the new hotspot
                if (hotspot != null)
                {
                    hotspot.MouseIsOver = true;
                    if (hotspot.Type != Enum_HotSpotType.Text)
                    {
                        Color color = GetKnownColor(hotspot.HoverColor, hotspot.DefaultHoverColor);
                        ApplyTextColorsToHotspot(hotspot, color);
                    }
                }

                if (m_currentHotspot != null)
                {
                    HotSpotMouseEventArgs args = new HotSpotMouseEventArgs(e, m_currentHotspot);
                    OnHotSpotMouseLeave(args);
                }

                m_currentHotspot = hotspot;

                if (m_currentHotspot != null)
                {
                    HotSpotMouseEventArgs args = new HotSpotMouseEventArgs(e, m_currentHotspot);
                    OnHotSpotMouseEnter(args);
                }
                else
                {
                    Cursor = Parent.Cursor;
                }
            }
        }

       /// <summary>
        /// Handles mouse leave
        /// </summary>
        /// <param name="e"></param>
        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
 
            if (m_currentHotspot != null)
            {
                if (m_currentHotspot.Type != Enum_HotSpotType.Text)
                {
                    m_currentHotspot.MouseIsOver = false;
                    Color color = GetKnownColor(m_currentHotspot.Color, m_currentHotspot.DefaultColor);

                    ApplyTextColorsToHotspot(m_currentHotspot, color);
                }

                HotSpotMouseEventArgs args = new HotSpotMouseEventArgs(new MouseEventArgs(MouseButtons.None , 0 , 0  , 0 , 0 ), m_currentHotspot);
                OnHotSpotMouseLeave(args);
                
                m_currentHotspot = null;
            }
        }


        protected override void OnMouseClick(MouseEventArgs e)
        {
            if (m_currentHotspot != null && m_currentHotspot.Type != Enum_HotSpotType.Text &&
                m_hotSpotClickedHandler != null)
            {
                HotSpotMouseEventArgs args = new HotSpotMouseEventArgs(e, m_currentHotspot);
                OnHotSpotClicked(args);
            }
            else
            {
                base.OnMouseClick(e);
            }

            HideCaret();
        }

        protected virtual void OnHotSpotMouseEnter(HotSpotMouseEventArgs e)
        {
            switch (e.HotSpotType)
            {
                case Enum_HotSpotType.SolidUnderline:
                    this.Cursor = HotSpotDefaults.SolidHotSpotCursor;
                    break;
                case Enum_HotSpotType.DashedUnderline:
                    this.Cursor = HotSpotDefaults.DashedHotSpotCursor;
                    break;
                case Enum_HotSpotType.Text:
                    this.Cursor = Parent.Cursor;
                    break;
            }

            if (m_hotSpotMouseEnterHandler != null)
            {
                m_hotSpotMouseEnterHandler.InvokeSafe(this, e);
            }
        }


        protected virtual void OnHotSpotMouseLeave(HotSpotMouseEventArgs e)
        {
            if (m_hotSpotMouseLeaveHandler != null)
            {
                m_hotSpotMouseLeaveHandler.InvokeSafe(this, e);
            }
        }


        protected virtual void OnHotSpotClicked(HotSpotMouseEventArgs e)
        {
            if (m_hotSpotClickedHandler != null)
            {
                m_hotSpotClickedHandler.InvokeSafe(this, e);
            }
        }

        protected void DrawUnderlines()
        {
            if ( (this.IsHandleCreated && m_hotspots != null) || m_mnemonicCharIndex >= 0 )
            {
                using (Graphics g = this.CreateGraphics())
                {
                    foreach (HotSpotInfo info in m_hotspots)
                    {
                        Color color = Color.Empty;

                        if (info.MouseIsOver)
                        {
                            color = GetKnownColor(info.HoverColor, info.DefaultHoverColor);
                        }
                        else
                        {
                            color = GetKnownColor(info.Color, info.DefaultColor);
                        }

                        if (Enabled)
                        {
                            DrawUnderlineForHotspot(g, info, color);
                        }
                        else
                        {
                            DrawUnderlineForHotspot(g, info, m_disabledColor);
                        }
                    }
                    
                    // draw the mnemonic character
                    if (m_mnemonicCharIndex >= 0 && m_UICueShowKeyboard && Enabled)
                    {
                        Color color = ForeColor;
                        if (!Enabled)
                        {
                            color = m_disabledColor;
                        }

                        Point p = GetPositionFromCharIndex(m_mnemonicCharIndex);
                        int yOffset = (m_mnemonicCharIndex > -1) ? 2 : 1;
                        char c = Text[m_mnemonicCharIndex];

                        int width = Convert.ToInt32(
                            g.MeasureString(
                                c.ToString(), 
                                Font, 
                                g.MeasureString(c.ToString(), Font), 
                                StringFormat.GenericTypographic
                            ).Width
                        );

                        using (Pen p1 = new Pen(color, 1.0F))
                        {
                            int x = p.X - 1; // For the 1px wide pen
                            int y = p.Y + Font.Height - yOffset;
                            g.DrawLine(p1, x, y, x + width, y);
                        }
                    }
                }
            }
        }


        /// <summary>
        /// Resolves a color name to an actual color that can be applied to
        /// the control, falling back to the given default when no name is set.
        /// This should be the same color desired for text coloration.
        /// </summary>
        protected Color GetKnownColor(string strColor, Color defaultColor)
        {
            Color knownColor = defaultColor;

            if (strColor != null && strColor.Length > 0)
            {
                Color color = Color.FromName(strColor);
                knownColor = color;
            }

            return knownColor;
        }

        
        /// <summary>
        /// Draws an underline on the specified graphics object
        /// </summary>
        protected void DrawUnderline(Graphics g, Enum_HotSpotType type, Color color, Rectangle bounds)
        {
            if (type != Enum_HotSpotType.Text)
            {
                using (Pen p = CreatePenForUnderline(type, color))
                {
                    int y = bounds.Top + Font.Height - 1;
                    if (y >= ClientRectangle.Bottom)
                    {
                        y--;
                    }

                    g.DrawLine(p, bounds.Left, y, bounds.Right, y);
                }
            }
        }
        
        /// <summary>
        /// Creates a pen used for a hot spot underline
        /// </summary>
        /// <param name="type"></param>
        /// <param name="color"></param>
        /// <returns></returns>
        protected Pen CreatePenForUnderline(Enum_HotSpotType type, Color color)
        {
            Pen p = null;

            switch (type)
            {
                case Enum_HotSpotType.SolidUnderline:
                    p = new Pen(color, 1);
                    break;

                case Enum_HotSpotType.DashedUnderline:
                    p = new Pen(color, 1);
                    p.DashPattern = new float[] { 2, 2, 2, 2 };
                    break;
            }

            return p;
        }
        
        
        /// <summary>
        /// This truncates the area used to allow placement of strings with 
        /// different text values and for a right/single left handed nature.
        /// 
        /// It creates an array of the segments consumed by the different 
        /// markup types. This allows for the identification of the hot
        /// spot area - both from a size and location perspective.
        /// 
        /// The top variable scales the typefaces correctly.
        /// </summary>
        protected void UpdateHotspotGeometrics()
        {
            if (this.IsHandleCreated && m_hotspots != null)
            {
                int[] lineStartIndices = this.GetLinestartIndicies();

                foreach (HotSpotInfo info in m_hotspots)
                {
                    int first = info.CharIndex;
                    int final = info.CharIndex + info.Value.Length - 1;

                    if (m_mnemonicCharIndex >= first && 
                        m_mnemonicCharIndex <= final)
                    {
                        // exclude the trailing '&' which was removed from the displayed text
                        final--;
                    }

                    int startLine = GetStartLine(lineStartIndices, first);
                    int endLine = GetStartLine(lineStartIndices, final);
                    int segmentCount = 0;

                    if (info.Value.Length > 0)
                    {
                        // (if it spans more than one line, it may have trailing spaces at the end 
                        //  of the first line; then loop around for completeness)
                        segmentCount = endLine - startLine + 1;
                    }

                    HotspotSegment[] segments = new HotspotSegment[segmentCount];

                    for (int i = 0; i < segmentCount; i++)
                    {
                        int f = (i == 0) ? first : lineStartIndices[startLine + i];
                        int l = (i == segmentCount - 1) ? final : lineStartIndices[startLine + i + 1] - 1;

                        Point pf = this.GetPositionFromCharIndex(f);
                        Point pl = this.GetPositionFromCharIndex(l + ((i == segmentCount - 1) ? 1 : 0));

                        segments[i] = new HotspotSegment();
                        segments[i].CharIndex = f;
                        segments[i].Length = l - f + 1;
                        segments[i].Bounds = new Rectangle(pf.X, pf.Y, pl.X - pf.X, pl.Y - pf.Y + Font.Height);
                    }

                    info.Segments = segments;
                }
            }
        }
        
        /// <summary>
        /// Returns start index of each line in the current hotspot sequence.
        /// </summary>
        protected int[] GetLinestartIndicies()
        {
            List<int> rval = new List<int>();
            int line = 0;
            int index = 0;

            while (true)
            {
                index = this.GetFirstCharIndexFromLine(line++);

                if (index < 0)
                {
                    break;
                }

                rval.Add(index);
            }

            return rval.ToArray();
        }
        
        /// <summary>
        /// Returns the index of the line containing charIndex
        /// </summary>   
        protected static int GetStartLine(int[] lineStartIndices, int charIndex)
        {
            int rval = -1;  // really shouldn't happen

            if (charIndex >= 0)
            {
                foreach (int start in lineStartIndices)
                {
                    if (start <= charIndex)
                    {
                        rval++;
                    }
                }
            }

            return rval;
        }
       
        /// <summary>
        /// Test to see if a point lies on a hot spot
        /// </summary>
        protected HotSpotInfo HitTest(int x, int y)
        {
            HotSpotInfo hotspot = null;

            if (m_hotspots == null)
            {
                return hotspot;
            }

            foreach (HotSpotInfo info in m_hotspots)
            {
                if (info.Segments != null)
                {
                    foreach (HotspotSegment seg in info.Segments)
                    {
                        if (seg.Bounds.Contains(x, y))
                        {
                            hotspot = info;
                            break;
                        }
                    }

                    if (hotspot != null)
                    {
                        break;
                    }
                }
            }

            return hotspot;
        }
       
        /// <summary>
        /// Sets the color of the text for the specified hot spot
        /// </summary>
        protected void ApplyTextColorsToHotspot(HotSpotInfo hotspot, Color color)
        {
            SelectionStart = hotspot.CharIndex;
            SelectionLength = this.HotSpotLength(hotspot);
            SelectionColor = color;

            SelectionLength = 0;

            this.HideCaret();
        }
        
        /// <summary>
        /// Draws the underline(s) for the specified hot spot, with the left extension
        /// </summary>
        protected void DrawUnderlineForHotspot(Graphics g, HotSpotInfo hotspot, Color color)
        {
            foreach (HotspotSegment seg in hotspot.Segments)
            {
                DrawUnderline(g, hotspot.Type, color, seg.Bounds);
            }
        }


        protected string GetMarkupTextFromHotSpots()
        {
            CT_SageLabelMarkup markup = new CT_SageLabelMarkup();
            List<CT_HotSpot> hotspots = new List<CT_HotSpot>();
            
            foreach (HotSpotInfo hs in m_hotspots)
            {
                hotspots.Add(hs.ToBase());
            }
            
            markup.HotSpot = hotspots.ToArray();

            object obj = markup;
            {
                StringWriter sw = new StringWriter();
                XmlSerializer.Serialize(sw, obj);
            
                return sw.ToString();
            }
        }


        /// <summary>
        /// There appears to be a known issue in Visual Studio 2005 designer [namespace]
        /// where duplicate XmlSerializer objects from the same base type in
        /// different namespaces will cause a file locking issue when the control is
        /// loaded (issue observed in ActivityView.cs, but ecognized to affect
        /// other controls).
        /// See http://support.microsoft.com/default.aspx?scid=kb;en-us;893809
        /// 
        /// Singleton to remedy this.
        /// </summary>
        protected static System.Xml.Serialization.XmlSerializer XmlSerializer
        {
            get 
            {
                if (ms_xmlSerializer == null)
                {
                    ms_xmlSerializer = new System.Xml.Serialization.XmlSerializer(typeof(CT_SageLabelMarkup));
                }

                return ms_xmlSerializer;
            }
        }

        [Conditional("DEBUG")]
        protected static void RegisterOriginalXmlSerializerTypes()
        {
            if (IsDesignMode())
            {
                AppDomain appDomain = AppDomain.CurrentDomain;
                
                if (appDomain.GetData("CT_SageLabelMarkup") == null)
                {
                    appDomain.SetData("CT_SageLabelMarkup", typeof(CT_SageLabelMarkup));
                }

                if (appDomain.GetData("CT_HotSpot") == null)
                {
                    appDomain.SetData("CT_HotSpot", typeof(CT_HotSpot));
                }

                if (appDomain.GetData("Enum_HotSpotType") == null)
                {
                    appDomain.SetData("Enum_HotSpotType", typeof(Enum_HotSpotType));
                }
            }
        }


        protected static bool IsDesignMode()
        {
            string processName = System.Diagnostics.Process.GetCurrentProcess().ProcessName;
            bool visualStudioDesignerProcess = (processName == "devenv");
            return visualStudioDesignerProcess;
        }

        /// <summary>
        /// hidden from browsing in the properties grid, but required for translators in the NLS properties
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string MarkupText
        {
            get
            {
                if (m_markupText == null && m_hotspots != null)
                {
                    m_markupText = this.GetMarkupTextFromHotSpots();
                }

                return m_markupText;
            }

            set
            {
                if (value == null)
                {
                    throw new ArgumentNullException("MarkupText property cannot be assigned a null value");
                }
                
                if (value == string.Empty)
                {
                    m_markupText = MakeMarkupText(value);
                }
                else
                {
                    m_markupText = value;
                }

                // parse the markup text
                this.HotSpots = this.ParseMarkupText(m_markupText);
            }
        }



        public virtual event HotSpotEventHandler HotSpotMouseEnter
        {
            add
            {
                m_hotSpotMouseEnterHandler = SafeDelegate.CombineUnique(m_hotSpotMouseEnterHandler, value);
            }

            remove
            {
                m_hotSpotMouseEnterHandler = SafeDelegate.Remove(m_hotSpotMouseEnterHandler, value);
            }
        }


        public virtual event HotSpotEventHandler HotSpotMouseLeave
        {
            add
            {
                m_hotSpotMouseLeaveHandler = SafeDelegate.CombineUnique(m_hotSpotMouseLeaveHandler, value);
            }

            remove
            {
                m_hotSpotMouseLeaveHandler = SafeDelegate.Remove(m_hotSpotMouseLeaveHandler, value);
            }
        }


        public virtual event HotSpotEventHandler HotSpotClicked
        {
            add
            {
                m_hotSpotClickedHandler = SafeDelegate.CombineUnique(m_hotSpotClickedHandler, value);
            }

            remove
            {
                m_hotSpotClickedHandler = SafeDelegate.Remove(m_hotSpotClickedHandler, value);
            }
        }


        internal SafeDelegate HotSpotMouseEnterDelegate
        {
            get { return m_hotSpotMouseEnterHandler; }
            set { m_hotSpotMouseEnterHandler = value; }
        }


        internal SafeDelegate HotSpotMouseLeaveDelegate
        {
            get { return m_hotSpotMouseLeaveHandler; }
            set { m_hotSpotMouseLeaveHandler = value; }
        }


        internal SafeDelegate HotSpotMouseClickDelegate
        {
            get { return m_hotSpotClickedHandler; }
            set { m_hotSpotClickedHandler = value; }
        }


        /// <summary>
        /// The hotspots can only be laid out once a handle exists.
        /// </summary>
        /// <param name="e"></param>
        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            UpdateHotSpots();
        }


        /// <summary>
        /// Measures the displayed text with underline and the bold/italic
        /// styles used by the hotspots.
        /// </summary>
        public Size TextSize
        {
            get
            {
                Font font = this.Font;
                FontStyle style = font.Style;
                style |= FontStyle.Underline;

                if (m_hotspots != null)
                {
                    bool rawText = m_hotspots.Length == 1 && m_hotspots[0].Type == Enum_HotSpotType.Text;
                    if (!rawText)
                    {
                        style = FontStyle.Underline;
                        bool bold = false;
                        bool italic = false;

                        foreach (HotSpotInfo info in m_hotspots)
                        {
                            bold |= info.Bold;
                            italic |= info.Italic;
                            if (bold && italic)
                            {
                                break;
                            }
                        }

                        if (bold)
                        {
                            style |= FontStyle.Bold;
                        }

                        if (italic)
                        {
                            style |= FontStyle.Italic;
                        }
                    }
                }

                font = new Font(font, style);

                using (Graphics g = this.CreateGraphics())
                {
                    SizeF size = g.MeasureString(Text, font, this.Size, StringFormat.GenericDefault);
                    return size.ToSize();
                }
            }
        }


        protected string m_markupText;
        protected HotSpotInfo[] m_hotspots;
        protected HotSpotInfo m_currentHotspot;
        protected SafeDelegate m_hotSpotMouseEnterHandler;
        protected SafeDelegate m_hotSpotMouseLeaveHandler;
        protected SafeDelegate m_hotSpotClickedHandler;
        protected HorizontalAlignment m_textAlign;
        protected static System.Xml.Serialization.XmlSerializer ms_xmlSerializer;
        private bool m_UICueShowKeyboard;
        private Color m_disabledColor;
        private bool m_hasTransparentStyle;
        protected Size m_currentSize = Size.Empty;
        protected int m_mnemonicCharIndex = -1;
        protected bool m_useMnemonic = true;

        protected static readonly string ms_schemaResourceName = "Sage.DALRONO.RALNONO.Framework.UI.Controls.XML_Schemas_and_CodeGen.MarkupSchema.xsd";

        #region Native Windows calls

        private class Win32
        {
            public const int WM_SETFOCUS = 7;
            public const int WM_KILLFOCUS = 8;
            public const int WM_PRINTCLIENT = 0x318;
            public const int WM_PAINT = 0x0F;
            public const int PRF_CHECKVISIBLE = 0x00000001;
            public const int PRF_NONCLIENT = 0x00000002;
            public const int PRF_CLIENT = 0x00000004;
            public const int PRF_ERASEBKGND = 0x00000008;
            public const int PRF_CHILDREN = 0x00000010;
            public const int PRF_OWNED = 0x00000020;

            [DllImport("user32.dll", EntryPoint = "HideCaret")]
            public static extern bool _HideCaret(IntPtr hWnd);

            [DllImport("user32.dll", EntryPoint = "SendMessage")]
            public static extern int SendMessage(IntPtr hwnd, int wMsg, IntPtr wParam, IntPtr lParam);
        }

        #endregion
    }

    /// <summary>
    /// This is really just used to store information about what
    /// is clicked on.
    /// </summary>
    class HotspotSegment
    {
        public Rectangle Bounds
        {
            get { return m_bounds; }
            set { m_bounds = value; }
        }


        public int CharIndex
        {
            get { return m_charIndex; }
            set { m_charIndex = value; }
        }


        public int Length
        {
            get { return m_length; }
            set { m_length = value;}
        }


        protected Rectangle m_bounds = Rectangle.Empty;
        protected int m_charIndex = -1;
        protected int m_length = -1;
    }
}
