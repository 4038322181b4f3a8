// Stand-in for the host accounting program's data layer (LorriTo.DataAccess.Support): a filter of a
// list's load, the WHERE condition of its table with its values as parameters.
using System.Data;
using System.Text;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.DataAccess;

namespace LorriTo.DataAccess.Support
{
    public class RowFilter : EntityFilter
    {
        private readonly string m_condition;
        private readonly object[] m_values;

        /// <summary>A condition with one ? for each value.</summary>
        public RowFilter(string condition, params object[] values)
        {
            m_condition = condition;
            m_values = values;
        }

        internal void AppendTo(IDbCommand command, StringBuilder whereText)
        {
            if (whereText.Length > 0)
            {
                whereText.Append(" AND ");
            }
            whereText.Append("(").Append(m_condition).Append(")");
            foreach (object value in m_values)
            {
                EntityDLO.AddParameter(command, "F" + command.Parameters.Count, RowColumns.ColumnType(value == null ? typeof(string) : value.GetType()), RowColumns.ToColumn(value));
            }
        }

        public override string ToString()
        {
            return m_condition;
        }
    }
}
