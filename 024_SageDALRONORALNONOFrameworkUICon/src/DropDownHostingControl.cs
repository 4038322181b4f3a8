/*
 * Hosts a single control in a borderless, drop-shadowed ToolStripDropDown popup that is sized by
 * hand rather than by AutoSize. Setting DropdownControl replaces any earlier content with one
 * zero-margin ToolStripControlHost, and the getter reads that control back from the first item.
 * AdjustSize must run after a control is set, because it reads Items[0] to size the client area.
 * Tab and Escape close the popup with the default reason, and Return closes it as ItemClicked.
 */
using System.Drawing;
using System.Windows.Forms;
using Resources = Sage.DALRONO.RALNONO.Framework.Common.Resources.Resources;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    public class DropDownHostingControl : ToolStripDropDown
    {
        /// <summary>
        /// When true, AdjustSize adds a 1-pixel margin on every side of the hosted control. It has
        /// no effect until AdjustSize is called.
        /// </summary>
        bool m_hasBorder = false;

        public DropDownHostingControl()
        {
            // Zero margin and padding, with AutoSize and scrolling off, leave the popup's size
            // entirely to AdjustSize.
            DropShadowEnabled = true;
            this.Margin = Padding.Empty;
            this.Padding = Padding.Empty;
            this.AutoSize = false;
            this.HScroll = false;
            this.VScroll = false;
            this.RenderMode = ToolStripRenderMode.Professional;
        }
        public bool HasBorder
        {
            get { return m_hasBorder; }
            set { m_hasBorder = value; }
        }
        public Control DropdownControl
        {
            get
            {
                // Items holds at most one host, since the setter clears the list before adding.
                if (Items.Count == 0)
                    return null;
                else
                    return ((ToolStripControlHost)Items[0]).Control;
            }
            set
            {
                // Layout is suspended so that clearing and re-adding the item causes a single
                // relayout.
                this.SuspendLayout();
                Items.Clear();
                if (value != null)
                {
                    value.Margin = Padding.Empty;
                    ToolStripControlHost item = new ToolStripControlHost(value);
                    // shown with the drop down (Mono's ToolStripControlHost leaves a hidden control hidden)
                    value.Visible = true;
                    item.Margin = Padding.Empty;
                    item.Padding = Padding.Empty;
                    this.Items.Add(item);
                }
                this.ResumeLayout();
            }
        }

        public void AdjustSize()
        {
            // Requires DropdownControl to have been set; with no items, Items[0] throws.
            ToolStripControlHost item = Items[0] as ToolStripControlHost;
            if (HasBorder)
            {
                item.Margin = new Padding(1);
            }
            else
            {
                item.Margin = Padding.Empty;
            }
            Control control = item.Control;
            // Client size is the control plus the host margins: a 200x150 control with HasBorder
            // true gives 202x152, and with HasBorder false gives 200x150.
            Size newSize = new Size(
                control.Size.Width + item.Margin.Left + item.Margin.Right,
                control.Size.Height + item.Margin.Top + item.Margin.Bottom);

            ClientSize = newSize;
        }

        protected override bool ProcessDialogKey(Keys keyData)
        {
            // Tab and Escape are consumed and close the popup, so focus does not move on to
            // another control.
            if (keyData == Keys.Tab || keyData == Keys.Escape)
            {
                Close();
                return true;
            }
            if (keyData == Keys.Return)
            {
                // Return reports ItemClicked as the close reason, which lets handlers tell a
                // confirmed choice apart from a dismissal.
                Close(ToolStripDropDownCloseReason.ItemClicked);
                return true;
            }
            return base.ProcessDialogKey(keyData);
        }

    }
}
