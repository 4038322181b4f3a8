/*
 * Draws a small drop-down button that shows only a downward arrow and no text. Mouse and
 * enabled-state events set a ComboBoxState, and each change invalidates the button. OnPaint uses
 * the visual-style ComboBoxRenderer for FlatStyle.Standard when styles are supported, and
 * otherwise paints its own border and arrow for that state. Text is always empty, ForeColor is
 * forced to ControlText, and focus is passed to the parent.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms.VisualStyles;
using System.Windows.Forms;
using System.Drawing;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    [ToolboxItem(false)]
    public class SageDropDownButton : Button
    {
        /// <summary>
        /// Arrow height in rows for FlatStyle.Standard; other styles use one row fewer.
        /// </summary>
        private const int nArrowSize = 4;

        public SageDropDownButton()
        {
            InitializeComponent();
        }

        protected ComboBoxState State
        {
            get { return m_state; }
            set
            {
                // Only a real state change triggers a repaint.
                if (m_state != value)
                {
                    m_state = value;
                    Invalidate();
                }
            }
        }

        private ComboBoxState m_state = ComboBoxState.Normal;

        #region Protected Methods Overrides

        [Browsable(true)]
        [ReadOnly(true)]
        [Description("SageDropDownButton.Text property is ignored.")]
        public override string Text
        {
            get
            {
                // The getter always returns an empty string and the setter discards the value, so
                // no caption is stored or drawn.
                return "";
            }
            set
            {
            }
        }

        protected override void OnPaint(PaintEventArgs pe)
        {
            // The themed renderer is used only for Standard style. Flat and Popup, or systems
            // without visual styles, fall back to the hand-drawn background and arrow.
            if (System.Windows.Forms.ComboBoxRenderer.IsSupported && FlatStyle == FlatStyle.Standard)
            {
                Rectangle r = this.ClientRectangle;
                System.Windows.Forms.ComboBoxRenderer.DrawDropDownButton(pe.Graphics, r, State);
            }
            else
            {
                DrawButtonBackground(pe.Graphics);
                DrawButtonFace(pe.Graphics);
            }
        }
         

        private void DrawButtonBackground(System.Drawing.Graphics g)
        {
            Rectangle client = this.ClientRectangle;
            // The rectangle is one pixel smaller than the client area, so lines on its Right and
            // Bottom land on the last visible column and row. For the default 17x21 size it spans
            // 0..16 by 0..20.
            Rectangle rect = new Rectangle(client.X, this.ClientRectangle.Y, this.ClientRectangle.Width - 1, this.ClientRectangle.Height - 1);
            
            //Standard button background
            g.FillRectangle(System.Drawing.SystemBrushes.ButtonFace, this.ClientRectangle);

            //If the button should have a borders, draw borders
            switch ( this.FlatStyle)
            {
                case FlatStyle.Standard:
                    {
                        // Normal, Hot and Disabled get a raised 3D edge: dark and shadow lines on
                        // the bottom-right, highlight and light lines on the top-left. Pressed
                        // gets a single flat shadow rectangle instead.
                        if (State == ComboBoxState.Normal || State == ComboBoxState.Disabled || State == ComboBoxState.Hot)
                        {
                            g.DrawLines(System.Drawing.SystemPens.ControlDarkDark, new Point[] {
                            new Point(rect.Right, rect.Top),
                            new Point(rect.Right, rect.Bottom),
                            new Point(rect.Left, rect.Bottom)} );

                            g.DrawLines(System.Drawing.SystemPens.ButtonShadow, new Point[] {
                            new Point(rect.Right - 1, rect.Top + 1),
                            new Point(rect.Right - 1,rect.Bottom-1),
                            new Point(rect.Left + 1, rect.Bottom-1)} );

                            g.DrawLines(System.Drawing.SystemPens.ButtonHighlight, new Point[] {
                            new Point(rect.Left + 1, rect.Bottom - 2),
                            new Point(rect.Left + 1, rect.Top + 1),
                            new Point(rect.Right - 2, rect.Top + 1)} );

                            g.DrawLines(System.Drawing.SystemPens.ControlLight, new Point[] {
                            new Point(rect.Left, rect.Bottom - 1),
                            new Point(rect.Left, rect.Top),
                            new Point(rect.Right - 1, rect.Top)} );
                        }
                        else if (State == ComboBoxState.Pressed)
                        {
                            g.DrawRectangle(System.Drawing.SystemPens.ButtonShadow, rect);


                        }
                        break;
                    }
                case FlatStyle.Popup:
                    {
                        if (State != ComboBoxState.Disabled)
                        {
                            // Popup draws a Window-coloured line along the top, right and bottom
                            // edges. Flat falls to the default case and gets no border.
                            g.DrawLines(System.Drawing.SystemPens.Window, new Point[] {
                            new Point(rect.Left, rect.Top),
                            new Point(rect.Right, rect.Top),
                            new Point(rect.Right, rect.Bottom),
                            new Point(rect.Left, rect.Bottom) });
                        }
                        break;
                    }
                default:
                    {
                        break;
                    }
            }
            
        }

        private void DrawButtonFace(System.Drawing.Graphics g)
        {
            Color clr = this.ForeColor;
            // Example for 17x21: the arrow tip sits at (7.5, 11.5). When pressed in a non-Flat
            // style it moves one pixel right and down to (8.5, 12.5) so it looks pushed in.
            PointF anchorPoint = new PointF( (this.Size.Width) / 2.0F - 1.0F, (this.Size.Height) / 2.0F +1);
            if (State == ComboBoxState.Pressed)
            {
                if (this.FlatStyle != FlatStyle.Flat)
                {
                    anchorPoint = new PointF((this.Size.Width) / 2.0F, (this.Size.Height) / 2.0F + 2);
                }
            }
            else if (State == ComboBoxState.Disabled)
            {
                clr = System.Drawing.SystemColors.GrayText;
            }


            // A disabled Standard button first draws a highlight-coloured copy one pixel
            // down-right, so the gray arrow on top looks etched. This path is reached only when
            // the themed renderer is not used.
            if (State == ComboBoxState.Disabled && this.FlatStyle == FlatStyle.Standard)
            {

                Color shadowClr = System.Drawing.SystemColors.ButtonHighlight;
                DrawArrowDown(g, shadowClr, new PointF(anchorPoint.X + 1, anchorPoint.Y + 1));
            }
            DrawArrowDown(g, clr, anchorPoint);
        }

        private void DrawArrowDown(System.Drawing.Graphics g, Color clr, PointF anchorPoint)
        {

            // Builds the arrow upward from its tip: a short line at the anchor, then rows 2i
            // pixels wide sitting i pixels above it. Standard (size 4) gives rows of width 2, 4
            // and 6; other styles stop at 4.
            int arrowSize = this.FlatStyle == FlatStyle.Standard ? nArrowSize : (nArrowSize - 1);
            Pen p = new Pen(clr);
            g.DrawLine(p, anchorPoint, new PointF(anchorPoint.X, anchorPoint.Y - 1));

            for (int i = 1; i < arrowSize; i++)
            {
                g.DrawLine(p, new PointF(anchorPoint.X - i, anchorPoint.Y- i),
                    new PointF(anchorPoint.X + i, anchorPoint.Y- i));
            }
            p.Dispose();
        }

        // To guarantee that text like Localized Text and SageLabelContent don't make their way to the
        // SageDropDownButton we intercept them here and throw them away
        protected override void OnTextChanged(EventArgs e)
        {
            // base.OnTextChanged is not called, so TextChanged is never raised for this button.
            if (Text.Length > 0)
            {
                Text = "";
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            // Pressed lasts until mouse up, which returns to Normal even if the pointer is still
            // over the button. Enter and hover set Hot.
            State = ComboBoxState.Pressed;
        }
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            State = ComboBoxState.Normal;
        }
        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);
            State = ComboBoxState.Hot;
        }
        protected override void OnMouseHover(EventArgs e)
        {
            base.OnMouseHover(e);
            State = ComboBoxState.Hot;
        }
        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            State = ComboBoxState.Normal;
        }
        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            // Enabling always returns the button to Normal; disabling shows Disabled.
            State = Enabled ? ComboBoxState.Normal : ComboBoxState.Disabled;
        }
        #endregion

        protected override void OnGotFocus(EventArgs e)
        {
            // Focus is handed to the parent, and base.OnGotFocus is not called, so the GotFocus
            // event is not raised for the button.
            if (this.Parent != null)
            {
                this.Parent.Focus();
            }
        }

        public override System.Drawing.Color ForeColor
        {
            set
            {
                // Whatever colour is assigned, the base ForeColor is set to ControlText.
                base.ForeColor = System.Drawing.SystemColors.ControlText;
            }
        }

        /// <summary>
        /// Sets the default 17x21 size and GrowAndShrink autosizing.
        /// </summary>
        private void InitializeComponent()
        {
            SuspendLayout();
            AutoSizeMode = AutoSizeMode.GrowAndShrink;
            ForeColor = System.Drawing.SystemColors.ControlText;
            Size = new Size(17, 21);
            ResumeLayout(false);
        }
    }
}
