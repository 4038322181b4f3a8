using System.Collections.Generic;
using System.Text;

namespace Sage.DALRONO.RALNONO.Framework.Common
{
    /// <summary>
    /// The is the class for creating a sort order
    /// </summary>
    public class EntitySortOrder
    {
        private List<PropertySortOrder> m_sortOrders;

        /// <summary>
        /// The default constructor; the sort orders are created on first use
        /// </summary>
        public EntitySortOrder()
        {
        }

        /// <summary>
        /// Returns the sort order criterion
        /// </summary>
        public List<PropertySortOrder> SortOrders
        {
            get
            {
                if (this.m_sortOrders == null)
                {
                    this.m_sortOrders = new List<PropertySortOrder>();
                }
                return this.m_sortOrders;
            }
        }	// 12/10/03

        /// <summary>
        /// Returns the the status of the sort criterion
        /// </summary>
        public bool HasSortOrder
        {
            get { return (this.m_sortOrders != null) && (this.m_sortOrders.Count > 0); }
        }

        /// <summary>
        /// Returns the sort order in string form
        /// </summary>
        public override string ToString()
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendFormat("{0} with sort order:", GetType().Name);

            if (!HasSortOrder)
                sb.Append(" (no sort order)");
            else
            {
                foreach (PropertySortOrder pso in this.SortOrders)
                {
                    sb.Append(" ");
                    sb.Append(pso.Property.ToString());
                    sb.Append(" ");
                    if (pso.Direction == PropertySortDirection.Ascending)
                        sb.Append("ASC");
                    else
                        sb.Append("DESC");
                }
            }
            return sb.ToString();
        }
    }
}
