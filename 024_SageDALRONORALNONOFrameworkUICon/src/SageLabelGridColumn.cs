/*
 * Defines a read-only DataGridView column that shows text and hot spots by passing its settings
 * and events to its cell template. Text, MarkupText and the three hot spot events all read from or
 * write to the template cast as SageLabelGridCell, so the column keeps no state of its own for
 * them. Sorting is turned off when the column is built.
 */
using System.Windows.Forms;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <mini-spec>
    ///   <summary>Represents a read-only column used to display text.</summary>
    /// </mini-spec>
    public class SageLabelGridColumn : DataGridViewColumn, ISageHotSpotControl
    {
        /// <summary>
        /// Uses a new SageLabelGridCell as the template; derived columns can pass their own
        /// template through the protected constructor.
        /// </summary>
        public SageLabelGridColumn()
            : this(new SageLabelGridCell()) { }

        protected SageLabelGridColumn(DataGridViewCell cellTemplate): base(cellTemplate)
        {
            SortMode = DataGridViewColumnSortMode.NotSortable;                
            // Runs after base(cellTemplate) has stored the template. If that template is not a
            // SageLabelGridCell, the cast yields null and this line throws.
            TypedCellTemplate.Text = ""; // default
        }

        /// <summary>
        /// Returns null rather than throwing when CellTemplate is another cell type, and every
        /// member below uses it without a check.
        /// </summary>
        protected SageLabelGridCell TypedCellTemplate
        { 
            get 
            { 
                return this.CellTemplate as SageLabelGridCell; 
            }
        }
        #region [ Text property ]

        /// <summary>
        /// Gets or sets the value of the Text to display.
        /// </summary>
        public string Text
        {
            get
            {
                return TypedCellTemplate.Text;
            }
            set
            {
                TypedCellTemplate.Text = value;
            }
        }
        #endregion

        #region [ MarkupText property ]

        /// <summary>
        /// Gets or sets the value of the Text inside the Markup Tags to display.
        /// </summary>
        public string MarkupText
        {
            get
            {
                return TypedCellTemplate.MarkupText;
            }
            set
            {
                TypedCellTemplate.MarkupText = value;
            }
        }
        #endregion

        #region [ HotSpot Event delegation to TypedCellTemplate ]
        /// <summary>
        /// Handlers go to whatever template object is current at the time. If CellTemplate is
        /// replaced later, handlers added earlier stay on the old template, and a remove call goes
        /// to the new one.
        /// </summary>
        public event HotSpotEventHandler HotSpotMouseEnter
        {
            add
            {
                TypedCellTemplate.HotSpotMouseEnter += value;
            }
            remove
            {
                TypedCellTemplate.HotSpotMouseEnter -= value;
            }
        }
        public event HotSpotEventHandler HotSpotMouseLeave
        {
            add
            {
                TypedCellTemplate.HotSpotMouseLeave += value;
            }
            remove
            {
                TypedCellTemplate.HotSpotMouseLeave -= value;
            }
        }
        public event HotSpotEventHandler HotSpotClicked
        {
            add
            {
                TypedCellTemplate.HotSpotClicked += value;
            }
            remove
            {
                TypedCellTemplate.HotSpotClicked -= value;
            }
        }
        #endregion
    }
}
