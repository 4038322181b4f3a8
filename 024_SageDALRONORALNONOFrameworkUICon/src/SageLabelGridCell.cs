/*
 * A grid link cell that lays a HotSpotRegion control over its own bounds on the grid and routes
 * its text, markup and hotspot events through that control. The region is created lazily on first
 * access and added to the grid's Controls on the first paint while the cell is displayed. After
 * that, every displayed paint moves it to the cell and restyles it from the cell's inherited
 * style. Cloning builds a fresh region for the copy, and detaching the cell from its grid clears
 * the region's parent.
 */
using System.Windows.Forms;
using System.Drawing;
using Sage.DALRONO.RALNONO.Framework.Common;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// Represents a <see cref="SageLabel"/> control that can be hosted in a datagrid <see cref="SageLabelColumn"/>
    /// </summary>
    public class SageLabelGridCell : DataGridViewLinkCell, ISageHotSpotControl
    {
        /// <summary>
        /// Creates a new instance of the <see cref="SageLabelGridCell"/> class
        /// </summary>
        public SageLabelGridCell() : base() { }

        /// <summary>
        /// Creates a shallow copy of this cell
        /// </summary>
        /// <returns>A new instance of the cell</returns>
        public override object Clone()
        {
            // The base clone does not carry the region over, so the copy gets its own one below.
            SageLabelGridCell newCell = base.Clone() as SageLabelGridCell;

            // Testing the field instead of the property keeps a clone of a never-used cell from
            // creating a region.
            if (m_hotspotRegion != null)
            {
                newCell.HotSpotRegion = new HotSpotRegion();
                if (MarkupText != null)
                    newCell.MarkupText = MarkupText;
                // The delegates are copied by reference, so the clone's hotspots call the same
                // handlers as the original's.
                newCell.HotSpotRegion.HotSpotMouseEnterDelegate = HotSpotRegion.HotSpotMouseEnterDelegate;
                newCell.HotSpotRegion.HotSpotMouseLeaveDelegate = HotSpotRegion.HotSpotMouseLeaveDelegate;
                newCell.HotSpotRegion.HotSpotMouseClickDelegate = HotSpotRegion.HotSpotMouseClickDelegate;
            }
            return newCell;
        }

        /// <remarks/>
        protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex, DataGridViewElementStates cellState, object value, object formattedValue, string errorText, DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
        {
            base.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts);
            // Cells that are not displayed skip this step, so their overlay stays wherever it was
            // last placed.
            if (Displayed)
            {
                // Suspending layout batches the position, size and style changes;
                // ResumeLayout(false) then skips an immediate layout pass.
                HotSpotRegion.SuspendLayout();
                // The parent check makes sure the region is added to the grid's Controls only on
                // the first displayed paint.
                if (HotSpotRegion.Parent == null)
                {
                    DataGridView.Controls.Add(HotSpotRegion);
                    HotSpotRegion.Parent = DataGridView;
                }
                ApplyCellStyles();
                Rectangle Position = cellBounds;
                HotSpotRegion.Location = new Point(Position.X, Position.Y);
                // A 100x20 cell gets a 99x19 region at its top-left corner, which leaves the
                // cell's last pixel column and row uncovered.
                HotSpotRegion.Size = new Size(Position.Width-1, Position.Height-1);
                HotSpotRegion.ResumeLayout(false);
            }
        }

        /// <remarks/>
        protected override void OnDataGridViewChanged()
        {
            base.OnDataGridViewChanged();
            // Once the cell leaves its grid, the overlay is unparented so it no longer belongs to
            // the old grid.
            if (m_hotspotRegion != null && DataGridView == null)
                m_hotspotRegion.Parent = null;
        }

        internal HotSpotRegion HotSpotRegion
        {
            get
            {
                // Any use of Text, MarkupText, the events or a displayed paint creates the region
                // through this getter.
                if (m_hotspotRegion == null)
                {
                    m_hotspotRegion = new HotSpotRegion();
                }
                return m_hotspotRegion;
            }
            set
            {
                m_hotspotRegion = value;
            }
        }
        private HotSpotRegion m_hotspotRegion = null;

        /// <remarks/>
        protected void ApplyCellStyles()
        {
            DataGridViewCellStyle cellStyle = null;
            if (this.HasStyle)
            {
                cellStyle = this.InheritedStyle;
            }
            else
            {
                cellStyle = this.InheritedStyle;
            }
            // The style is copied on every displayed paint, so a changed cell style reaches the
            // overlay at the next repaint.
            HotSpotRegion.BackColor = cellStyle.BackColor;
            HotSpotRegion.ForeColor = cellStyle.ForeColor;
            HotSpotRegion.Font = cellStyle.Font;
            // Only the horizontal part of the alignment is mapped. NotSet or any other value
            // leaves SelectionAlignment unchanged.
            switch (cellStyle.Alignment)
            {
                case DataGridViewContentAlignment.BottomCenter:
                case DataGridViewContentAlignment.MiddleCenter:
                case DataGridViewContentAlignment.TopCenter:
                    HotSpotRegion.SelectionAlignment = HorizontalAlignment.Center;
                    break;
                case DataGridViewContentAlignment.BottomLeft:
                case DataGridViewContentAlignment.MiddleLeft:
                case DataGridViewContentAlignment.TopLeft:
                    HotSpotRegion.SelectionAlignment = HorizontalAlignment.Left;
                    break;
                case DataGridViewContentAlignment.BottomRight:
                case DataGridViewContentAlignment.MiddleRight:
                case DataGridViewContentAlignment.TopRight:
                    HotSpotRegion.SelectionAlignment = HorizontalAlignment.Right;
                    break;
            }
        }


        /// <remarks/>
        public string Text
        {
            get
            {
                return this.HotSpotRegion.Text;
            }
            set
            {
                this.HotSpotRegion.Text = value;
            }
        }
        /// <remarks/>
        public string MarkupText
        {
            get
            {
                return this.HotSpotRegion.MarkupText;
            }
            set
            {
                this.HotSpotRegion.MarkupText = value;
            }
        }
        /// <remarks/>
        public event HotSpotEventHandler HotSpotMouseEnter
        {
            add
            {
                // The handlers are stored on the region, not on the cell, and adding one creates
                // the region if it does not yet exist.
                this.HotSpotRegion.HotSpotMouseEnter += value;
            }
            remove
            {
                this.HotSpotRegion.HotSpotMouseEnter -= value;
            }
        }
        /// <remarks/>
        public event HotSpotEventHandler HotSpotMouseLeave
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
        /// <remarks/>
        public event HotSpotEventHandler HotSpotClicked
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
    }
}
