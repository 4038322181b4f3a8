/*
 * A Windows Forms check box whose label is drawn by a child HotSpotRegion control laid over the
 * box, so that parts of the text can act as clickable hotspots. The child is created the first
 * time the HotSpotRegion property is read, which the constructor does. It is parented and shown
 * once this control's handle exists. PositionAndSizeRichText moves and resizes it whenever text,
 * font, alignment, padding, margin, appearance, size or window position change. Mouse events
 * raised on the child are converted to this control's client coordinates and raised again here,
 * and a click that is not on a hotspot toggles Checked.
 */
namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
    using Sage.DALRONO.RALNONO.Framework.Common;

	/// <summary>
	/// Provides a Microsoft Windows SageCheckBox control.
    /// To provide a similar interface to the CheckBox I use the inheritance
    /// model, but the CheckBox holds a HotSpotRegion combined with the text
    /// to allow hotspots.
	/// </summary>
	public class SageCheckBox : CheckBox, ISageHotSpotControl, ISageStatusString
	{
		/// <summary>
		/// Window message ids that WndProc compares against.
		/// </summary>
		private class Win32
		{
			public const int WM_WINDOWPOSCHANGED = 0x0047;
			public const int WM_PAINT = 0x000F;
		}

		/// <summary>
		/// Child control that holds and draws the label. The constructor reads HotSpotRegion, which
		/// creates it, so members that use this field directly rely on construction having already
		/// run.
		/// </summary>
		private HotSpotRegion m_hotspotRegion = null;
		/// <summary>
		/// Height reported by the child's ContentsResized event, used to place the text vertically.
		/// It stays 0 until the first such event.
		/// </summary>
		private int m_hotspotRegionHeight = 0;
		/// <summary>
		/// Becomes true once a UI cue change asks to show focus, and nothing here sets it back to
		/// false. OnPaint draws the focus rectangle only while this is true.
		/// </summary>
		private bool m_UICueShowFocus = false;
		/// <summary>
		/// Guards PositionAndSizeRichText against being entered again while it is already running.
		/// </summary>
		private bool m_inPositionAndSizeRichText = false;
		protected string m_statusString = null;
        /// <summary>
        /// True only while WM_PAINT is passed to the base window procedure; the Text getter returns
        /// an empty string during that time.
        /// </summary>
        protected bool m_IsPainting = false;        

		public SageCheckBox()
		{ 
			SetStyle(ControlStyles.UserPaint, true);
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            
			// Reading HotSpotRegion here creates the child and hooks its TextChanged and
			// ContentsResized events before the mouse handlers below are attached.
			HotSpotRegion.ForeColor = Color.Black;
			// Wrapping is enabled only when AutoSize is off. OnAutoSizeChanged keeps these two
			// settings in step afterwards.
			HotSpotRegion.Multiline = !AutoSize;
			HotSpotRegion.WordWrap = !AutoSize;

			// Forward mouse events that occur in the hotspot to the checkbox
			HotSpotRegion.MouseEnter        += new EventHandler(HotspotRegionMouseEnter);
			HotSpotRegion.MouseLeave        += new EventHandler(HotspotRegionMouseLeave);
			HotSpotRegion.MouseClick        += new MouseEventHandler(HotspotRegionMouseClick);
			HotSpotRegion.MouseUp           += new MouseEventHandler(HotspotRegionMouseUp);
			HotSpotRegion.MouseDown         += new MouseEventHandler(HotspotRegionMouseDown);
			HotSpotRegion.MouseDoubleClick  += new MouseEventHandler(HotspotRegionMouseDoubleClick);
			HotSpotRegion.MouseHover        += new EventHandler(HotspotRegionMouseHover);
			HotSpotRegion.MouseMove         += new MouseEventHandler(HotspotRegionMouseMove);
			HotSpotRegion.MouseWheel        += new MouseEventHandler(HotspotRegionMouseWheel);
		}

		private void SageCheckBoxChangeUICues(object sender, UICuesEventArgs e)
		{
			if (e.ShowFocus)
				m_UICueShowFocus = true;
		}

		private void HotspotRegionMouseWheel(object sender, MouseEventArgs e)
		{
			// Converts from child to check box coordinates through screen space. For example, with
			// the child at Left 20, Top 3, the point (5,4) in the child becomes (25,7) here.
			Point p = PointToClient(m_hotspotRegion.PointToScreen(e.Location));
			MouseEventArgs ee = new MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta);

			OnMouseWheel(ee);
		}

		private void HotspotRegionMouseMove(object sender, MouseEventArgs e)
		{
			Point p = PointToClient(m_hotspotRegion.PointToScreen(e.Location));
			MouseEventArgs ee = new MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta);

			OnMouseMove(ee);
		}

		private void HotspotRegionMouseHover(object sender, EventArgs e)
		{
			OnMouseHover(e);
		}

		private void HotspotRegionMouseDoubleClick(object sender, MouseEventArgs e)
		{
			Point p = PointToClient(m_hotspotRegion.PointToScreen(e.Location));
			MouseEventArgs ee = new MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta);

			// Toggles only when the point lies inside this control and the pointer is not over a
			// hotspot. Clicking hotspot text therefore leaves Checked unchanged.
			if (ClientRectangle.Contains(ee.Location) && !m_hotspotRegion.MouseOverHotspot)
				Checked = !Checked;
			
			OnMouseDoubleClick(ee);
		}

		private void HotspotRegionMouseDown(object sender, MouseEventArgs e)
		{
			Point p = PointToClient(m_hotspotRegion.PointToScreen(e.Location));
			MouseEventArgs ee = new MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta);

			OnMouseDown(ee);
		}

		private void HotspotRegionMouseUp(object sender, MouseEventArgs e)
		{
			Point p = PointToClient(m_hotspotRegion.PointToScreen(e.Location));
			MouseEventArgs ee = new MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta);

			OnMouseUp(ee);
			// After the button-up, reports a left-button move at (-999,-999), far outside the
			// client area, to this control's mouse-move handling.
			OnMouseMove(new MouseEventArgs(MouseButtons.Left, 0, -999, -999, 0));
		}

		private void HotspotRegionMouseClick(object sender, MouseEventArgs e)
		{
			Point p = PointToClient(m_hotspotRegion.PointToScreen(e.Location));
			MouseEventArgs ee = new MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta);

			if (ClientRectangle.Contains(ee.Location) && !m_hotspotRegion.MouseOverHotspot)
				Checked = !Checked;
			
			OnMouseClick(ee);
		}

		private void HotspotRegionMouseLeave(object sender, EventArgs e)
		{
			OnMouseLeave(e);
		}

		private void HotspotRegionMouseEnter(object sender, EventArgs e)
		{
			OnMouseEnter(e);
		}

		private void HotspotRegionContentsResized(object sender, ContentsResizedEventArgs e)
		{
			// Stores the child's content height so the next layout pass can centre or bottom-align
			// the text.
			m_hotspotRegionHeight = e.NewRectangle.Height;
		}

		/// <summary>
		/// The label lives in the child, so the designer does not serialize Text. The getter
		/// returns the child's RawText, or an empty string while WM_PAINT is being handled.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override string Text
		{
			get
			{
				if(m_IsPainting)
				{
					return String.Empty;
				}
				return HotSpotRegion.RawText;
			}
			set
			{
				// A null value is stored as an empty string. The child parses the value, the base
				// keeps the child's RawText, and OnTextChanged, called with null args, then
				// re-lays out the child.
				if (value == null)
					value = String.Empty;
				
				HotSpotRegion.Text = value;
				base.Text = HotSpotRegion.RawText;

				OnTextChanged(null);
			}
		}

		public override Font Font
		{
			get
			{
				return base.Font;
			}
			set
			{
				// The font is copied to the child and the bounds are recomputed directly. This
				// bypasses the re-entry guard and the BringToFront in PositionAndSizeRichText.
				base.Font = value;
				HotSpotRegion.Font = base.Font;
				SetRtfBoundingRect();
			}
		}

		[RefreshProperties(RefreshProperties.All)]
		public override ContentAlignment TextAlign			
		{
			get
			{
				return base.TextAlign;
			}
			set
			{
				base.TextAlign = value;
				PositionAndSizeRichText();
			}
		}

		/// <summary>
		/// CheckBox.CheckAlign is not virtual, so this property hides it. The relayout runs only
		/// when the property is set through a SageCheckBox reference.
		/// </summary>
		public ContentAlignment CheckAlign
		{
			get
			{
				return base.CheckAlign;
			}
			set
			{
				base.CheckAlign = value;
				PositionAndSizeRichText();
			}
		}


		protected override void CreateHandle()
		{
			// The child can be parented only after this control's handle exists, so the base call
			// comes first.
			base.CreateHandle();

			SetHotspotRegionProperties();
		}

		/// <summary>
		/// Turns off the base focus cue. OnPaint draws its own rectangle around the child instead.
		/// </summary>
		protected override bool ShowFocusCues
		{
			get
			{
				return false;
			}
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);

			// Draw the focus rectangle if we need to
			if (Focused && m_UICueShowFocus)
			{
				// The focus rectangle is grown by one pixel on each side. For example, child
				// bounds (20,3,100,15) become (19,2,102,17).
				Rectangle r = Rectangle.Inflate(m_hotspotRegion.Bounds, 1, 1);
				ControlPaint.DrawFocusRectangle(e.Graphics, r);
			}
		}

		protected override void WndProc(ref Message m)
		{
			if (m.Msg == Win32.WM_PAINT)
			{
                //There are some rare timings where the HotSpotRegion does not update properly
                //Calls to the Text property override inside will return '' because m_IsPainting is true
                //This fixes the issue
                m_IsPainting = true;
                try
                {
                    // The child is invalidated before the base paints so it redraws together with
                    // the check box.
                    if (m_hotspotRegion != null)
                    {
                        m_hotspotRegion.Invalidate();
                    }
                    base.WndProc(ref m);
                }
                finally
                {
                    m_IsPainting = false;
                }
			}
			else
			{
				base.WndProc (ref m);
			}

			// After a move or resize, the message is handed to the base, the text is laid out
			// again and the child's background is set from FlatStyle.
			if (m.Msg == Win32.WM_WINDOWPOSCHANGED) 
			{
				base.WndProc (ref m);
				PositionAndSizeRichText();	
				if (FlatStyle == FlatStyle.System)
				{
					// With the System style, the child is opaque: white when this control is
					// transparent or disabled, otherwise this control's BackColor. Every other
					// style makes it transparent.
					if (BackColor == Color.Transparent || !Enabled)
						HotSpotRegion.BackColor = Color.White;
					else
						HotSpotRegion.BackColor = BackColor;
				}
				else
					HotSpotRegion.BackColor = Color.Transparent;
			}
		}

		protected override void OnMarginChanged(EventArgs e)
		{
			base.OnMarginChanged (e);
			PositionAndSizeRichText();
		}

		protected override void OnAppearanceChanged(EventArgs e)
		{
			base.OnAppearanceChanged (e);
			PositionAndSizeRichText();
		}

		protected override void OnResize(EventArgs e)
		{
			base.OnResize (e);
			PositionAndSizeRichText();
		}

		protected override void OnPaddingChanged(EventArgs e)
		{
			base.OnPaddingChanged (e);
			PositionAndSizeRichText();
		}

		protected override void OnTextChanged(EventArgs e)
		{
			base.OnTextChanged (e);
			PositionAndSizeRichText();
		}

		protected override void OnKeyPress(KeyPressEventArgs e)
		{
			switch (e.KeyChar)
			{
				// '+' always checks and '-' always unchecks. Both are marked handled, but the base
				// handler still runs.
				case '+': Checked = true; e.Handled = true; break;
				case '-': Checked = false; e.Handled = true; break;
			}

			base.OnKeyPress(e);
		}

		protected override void OnBackColorChanged(EventArgs e)
		{
			base.OnBackColorChanged(e);
			// Copies the colour to the child. A later WM_WINDOWPOSCHANGED can replace it according
			// to FlatStyle.
			HotSpotRegion.BackColor = BackColor;
		}

		protected override void OnChangeUICues(UICuesEventArgs e)
		{
			if (e.ShowFocus)
				m_UICueShowFocus = true;
			
			base.OnChangeUICues(e);
		}

		public override void Refresh()
		{
			base.Refresh ();
			// Refreshes the child too, because it paints separately from the base.
			m_hotspotRegion.Refresh();
		}

		protected override void OnAutoSizeChanged(EventArgs e)
		{
			base.OnAutoSizeChanged(e);
			HotSpotRegion.Multiline = !AutoSize;
			HotSpotRegion.WordWrap = !AutoSize;
		}

        
		/// <summary>
		/// The setter passes the array to the child, then copies the child's Text back through this
		/// Text setter so the base text and layout follow the new hotspots.
		/// </summary>
		[Category("Behavior")]
		[RefreshProperties(RefreshProperties.All)]
		[Description("The HotSpots collection describes the texts and appearances of hotspots.")]
		public HotSpotInfo[] HotSpots
		{
			get
			{
				return HotSpotRegion.HotSpots;
			}
			set
			{
				HotSpotRegion.HotSpots = value;
				Text = HotSpotRegion.Text;
				PositionAndSizeRichText();
			}
		}

		#region Helper methods

		internal HotSpotRegion HotSpotRegion
		{
			// Lazy creation: CreateControl creates the child's handle, and the two event
			// subscriptions happen only once, when the child is built.
			get
			{
				if(m_hotspotRegion == null)
				{
					m_hotspotRegion = new HotSpotRegion();
					m_hotspotRegion.CreateControl();
					m_hotspotRegion.TextChanged += new EventHandler(m_hotspotRegion_TextChanged);
					m_hotspotRegion.ContentsResized += new ContentsResizedEventHandler(this.HotspotRegionContentsResized);
                }

				return m_hotspotRegion;
			}

		}

		#endregion

		#region HotspotRegion Methods

		protected void SetHotspotRegionProperties()
		{
			// Making the child part of this control places it inside the check box's client area,
			// where SetRtfBoundingRect positions it.
			m_hotspotRegion.Parent = this;
			// The hotspot region need to be on the same Font as us
			m_hotspotRegion.Font = Font;
			m_hotspotRegion.Show();
		}

		/// <summary>
		/// A call made while another is running returns at once without doing anything.
		/// BringToFront keeps the child above the base painting.
		/// </summary>
		protected void PositionAndSizeRichText()
		{
			if (!m_inPositionAndSizeRichText)
			{
				m_inPositionAndSizeRichText = true;

				SetRtfBoundingRect();

				m_hotspotRegion.BringToFront();

				m_inPositionAndSizeRichText = false;
			}
		}

		/// <summary>
		/// Maps the horizontal part of TextAlign onto the child, then computes the child's width,
		/// left and top from CheckAlign, TextAlign, FlatStyle, Padding and the box size.
		/// </summary>
		private void SetRtfBoundingRect()
		{
			// Figure out which way the rich text should wrap and all that informatino
			switch(TextAlign)
			{
				case ContentAlignment.TopLeft:
				case ContentAlignment.MiddleLeft:
				case ContentAlignment.BottomLeft:
				{
					HotSpotRegion.TextAlign = HorizontalAlignment.Left;
					break;
				}
				case ContentAlignment.TopCenter:
				case ContentAlignment.MiddleCenter:
				case ContentAlignment.BottomCenter:
				{
					HotSpotRegion.TextAlign = HorizontalAlignment.Center;
					break;
				}
				case ContentAlignment.TopRight:
				case ContentAlignment.MiddleRight:
				case ContentAlignment.BottomRight:
				{
					HotSpotRegion.TextAlign = HorizontalAlignment.Right;
					break;
				}
			}
			Size checkBoxSize;
			// With button appearance, the check area counts as 4 wide and 0 high. Otherwise the
			// system menu check size is used.
			if (Appearance == Appearance.Button)
				checkBoxSize = new Size(4, 0);
			else
				checkBoxSize = SystemInformation.MenuCheckSize;

			int marginA = 1;
			int marginB = 3;
			int marginC = 3;
			int marginD = 4;
			int marginE = 5;
			// leftOffset doubles as the minimum Top applied at the end.
			int leftOffset = marginA;
			int topOffset = leftOffset;
			bool baseAlignment = false;

			// A perfect version of this code might be done with something
			// like DrawText, which would allow us to wrap and make sure the
			// text would always fit in the region, but this is good enough

			ContentAlignment checkAlign = this.CheckAlign;
			// Flat and System styles zero most margins. System also moves any centred check
			// alignment to MiddleLeft.
			switch (FlatStyle)
			{
				case FlatStyle.Flat:
				{
					marginE = 2;
					marginC = 0;
					marginD = 0;
					marginB = 0;
					topOffset = 0;
					marginA = 0;
					break;
				}
				case FlatStyle.System:
				{
					if (CheckAlign == ContentAlignment.MiddleCenter ||
						CheckAlign == ContentAlignment.TopCenter ||
						CheckAlign == ContentAlignment.BottomCenter)
						checkAlign = ContentAlignment.MiddleLeft;
				
					marginE = 2;
					marginC = 0;
					marginD = 0;
					marginB = 0;
					topOffset = 0;
					marginA = 0;
					break;
				}
			}
			// MiddleCenter is treated as MiddleLeft, so the layout below runs for it as well.
			if (checkAlign == ContentAlignment.MiddleCenter)
				checkAlign = ContentAlignment.MiddleLeft;

			switch (checkAlign)
			{
				case ContentAlignment.TopLeft:
				case ContentAlignment.MiddleLeft:
				case ContentAlignment.BottomLeft:
				{
					// Check on the left. For example, with width 150, no padding, Standard style
					// and a 13-wide check, the width is 150-(13+5+4+2)=126 and Left is 13+5=18.
					HotSpotRegion.Width = (this.Width - (checkBoxSize.Width + marginE + marginD + marginA * 2)) - (Padding.Left + Padding.Right);
					HotSpotRegion.Height = m_hotspotRegionHeight;

					switch (TextAlign)
					{
						case ContentAlignment.TopRight:
						case ContentAlignment.MiddleRight:
						case ContentAlignment.BottomRight:
						{
							// Right-aligned text starts one marginA further right than other
							// alignments.
							HotSpotRegion.Left = checkBoxSize.Width + marginE + marginA + Padding.Left;
							break;
						}
						default:
						{
							HotSpotRegion.Left = checkBoxSize.Width + marginE + Padding.Left;
							break;
						}
					}

					switch (TextAlign)
					{
						case ContentAlignment.TopLeft:
						case ContentAlignment.TopCenter:
						case ContentAlignment.TopRight:
						{
							topOffset = marginA + Padding.Top;
							break;
						}
						case ContentAlignment.MiddleLeft:
						case ContentAlignment.MiddleCenter:
						case ContentAlignment.MiddleRight:
						{
							// Centres the child in the padded height. For example, with Height 24,
							// no padding, a child 14 high and marginA 1: 24/2-7-1=4.
							topOffset = Padding.Top + (Height - (Padding.Top + Padding.Bottom)) / 2 - (m_hotspotRegionHeight / 2) - marginA;
							break;
						}
						case ContentAlignment.BottomLeft:
						case ContentAlignment.BottomCenter:
						case ContentAlignment.BottomRight:
						{
							topOffset = Height - m_hotspotRegionHeight - marginC;
							break;
						}
					}
					break;
				}

				case ContentAlignment.TopCenter:
				{
					HotSpotRegion.Width = (this.Width - (marginB + marginD + marginA * 2)) - (Padding.Left + Padding.Right);
					HotSpotRegion.Height = m_hotspotRegionHeight;
					HotSpotRegion.Left = marginB + Padding.Left;
				
					// The check sits above the text, so the minimum Top becomes the check height
					// plus a margin on each side. For example, 1+13+1=15 in the Standard style
					// with a 13-high check.
					leftOffset = marginA + checkBoxSize.Height + marginA;

					switch (TextAlign)
					{
						case ContentAlignment.TopLeft:
						case ContentAlignment.TopCenter:
						case ContentAlignment.TopRight:
						{
							topOffset = marginA + checkBoxSize.Height + marginA + Padding.Top;
							break;
						}
						case ContentAlignment.MiddleLeft:
						case ContentAlignment.MiddleCenter:
						case ContentAlignment.MiddleRight:
						{
							topOffset = Padding.Top + (Height - (Padding.Top + Padding.Bottom) - checkBoxSize.Height - marginA) / 2 - (m_hotspotRegionHeight / 2) + checkBoxSize.Height;
							break;
						}
						case ContentAlignment.BottomLeft:
						case ContentAlignment.BottomCenter:
						case ContentAlignment.BottomRight:
						{
							topOffset = Height - m_hotspotRegionHeight - marginC;
							break;
						}
					}
					break;
				}

				case ContentAlignment.MiddleCenter:
				{
					throw new InvalidOperationException("MiddleCenter is not supported by sageCheckbox.");
				}

				case ContentAlignment.BottomCenter:
				{
					// Check below the text: the text gets the full width less the margins, and its
					// bottom positions leave room for the check underneath.
					HotSpotRegion.Width = (this.Width - (marginB + marginD + marginA * 2)) - (Padding.Left + Padding.Right);
					HotSpotRegion.Height = m_hotspotRegionHeight;
					HotSpotRegion.Left = marginB + Padding.Left;
				
					switch (TextAlign)
					{
						case ContentAlignment.TopLeft:
						case ContentAlignment.TopCenter:
						case ContentAlignment.TopRight:
						{
							topOffset = marginA + Padding.Top;
							break;
						}
						case ContentAlignment.MiddleLeft:
						case ContentAlignment.MiddleCenter:
						case ContentAlignment.MiddleRight:
						{
							topOffset = Padding.Top + (Height - (Padding.Top + Padding.Bottom) - checkBoxSize.Height - marginA) / 2 - (m_hotspotRegionHeight / 2) - marginA;
							break;
						}
						case ContentAlignment.BottomLeft:
						case ContentAlignment.BottomCenter:
						case ContentAlignment.BottomRight:
						{
							topOffset = Height - m_hotspotRegionHeight - marginC - checkBoxSize.Height - marginA;
							break;
						}
					}
					break;
				}

				case ContentAlignment.TopRight:
				case ContentAlignment.MiddleRight:
				case ContentAlignment.BottomRight:
				{
					// Check on the right: the text starts at marginB from the left edge, and its
					// width is reduced by the check width.
					HotSpotRegion.Width = (this.Width - (checkBoxSize.Width + marginE + marginD + marginA * 2)) - (Padding.Left + Padding.Right);
					HotSpotRegion.Height = m_hotspotRegionHeight;
					HotSpotRegion.Left = marginB + Padding.Left;
					switch (TextAlign)
					{
						case ContentAlignment.TopLeft:
						case ContentAlignment.TopCenter:
						case ContentAlignment.TopRight:
						{
							topOffset = marginA + Padding.Top;
							break;
						}
						case ContentAlignment.MiddleLeft:
						case ContentAlignment.MiddleCenter:
						case ContentAlignment.MiddleRight:
						{
							topOffset = Padding.Top + (Height - (Padding.Top + Padding.Bottom)) / 2 - (m_hotspotRegionHeight / 2) - marginA;
							break;
						}
						case ContentAlignment.BottomLeft:
						case ContentAlignment.BottomCenter:
						case ContentAlignment.BottomRight:
						{
							topOffset = Height - m_hotspotRegionHeight - marginC;
							break;
						}
					}
					break;
				}
			}

			// We need to see if the text is going to be clipped
			if (!baseAlignment)
			{
				// Top is never less than leftOffset. For example, a middle placement that works
				// out to -2 because the child is taller than the control is raised to 1.
				if (topOffset < leftOffset)
					HotSpotRegion.Top = leftOffset;
				else
					HotSpotRegion.Top = topOffset;
			}
		}

		#endregion

		#region MarkupText Members

		/// <summary>
		/// The getter falls back to markup built from the control's Name when the child has no
		/// markup. The setter rejects null, then pushes the child's parsed Text through this Text
		/// setter.
		/// </summary>
		[Browsable(false)]
		[Localizable(true)]
		public virtual string MarkupText
		{
			get
			{
				if (m_hotspotRegion.MarkupText == null)
					return HotSpotRegion.MakeMarkupText(Name);
				else
					return m_hotspotRegion.MarkupText;
			}
			set
			{
				if (value == null)
					throw new ArgumentException("MarkupText cannot be null");
				
				m_hotspotRegion.MarkupText = value;
				Text = m_hotspotRegion.Text;
			}
		}

		protected bool ShouldSerializeMarkupText()
		{
			// Keeps the designer from writing MarkupText into generated code.
			return false;
		}

		#endregion

		#region ISageHotSpotControl Members

		public virtual event HotSpotEventHandler HotSpotMouseEnter
		{
			// The hotspot events are forwarded by attaching handlers directly to the child, so
			// senders and arguments come from the child.
			add { HotSpotRegion.HotSpotMouseEnter += value; }
			remove { HotSpotRegion.HotSpotMouseEnter -= value; }
		}

		public virtual event HotSpotEventHandler HotSpotMouseLeave
		{
			add { HotSpotRegion.HotSpotMouseLeave += value; }
			remove { HotSpotRegion.HotSpotMouseLeave -= value; }
		}

		public virtual event HotSpotEventHandler HotSpotClicked
		{
			add { HotSpotRegion.HotSpotClicked += value; }
			remove { HotSpotRegion.HotSpotClicked -= value; }
		}

		#endregion

		#region ISageStatusString Members

		[DefaultValue("")]
		[Description("")]
		[Category("Behavior")]
		public string StatusString
		{
			get{return m_statusString;}
			set{m_statusString = value;}
		}

		#endregion

        #region Events

        /// <summary>
        /// Whenever the child's text changes, its RawText is sent through the Text setter. This
        /// writes it back into the child, updates the base text and lays the child out again.
        /// </summary>
        protected void m_hotspotRegion_TextChanged(object sender, EventArgs e)
        {
            Text = HotSpotRegion.RawText;
        }

        #endregion
	}
}
