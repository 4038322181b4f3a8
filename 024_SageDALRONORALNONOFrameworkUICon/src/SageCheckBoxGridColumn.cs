using System.Windows.Forms;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// This class acts as a default grid column type for the SageCheckBoxGridCell.
    /// </summary>
    public class SageCheckBoxGridColumn : DataGridViewCheckBoxColumn
    {

        /// <summary>
        /// Creates a new instance of the SageCheckBoxGridColumn class
        /// </summary>         
        public SageCheckBoxGridColumn() : this(new SageCheckBoxGridCell())
        { }

        /// <summary>
        /// Creates a new instance of the SageCheckBoxGridColumn class and assigns 
        /// a custom derrived SageCheckBoxGridCell as the actual cell display mechanism
        /// </summary>    
        /// <param name="cellTemplate">The SageCheckBoxGridCell instance to use for paint via the 
        /// OnPaint method of the base class</param>     
        protected SageCheckBoxGridColumn(DataGridViewCell cellTemplate) : base()
        {
            this.SortMode = DataGridViewColumnSortMode.NotSortable;
            this.CellTemplate = cellTemplate;
        }
    }
}
