using System.Data.Common;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// The result of a query, read into a data set under the given table name
    /// </summary>
    internal class DbCustomTable : DbTable
    {
        private string m_sqlStatement;

        public DbCustomTable(string tableName, string sqlStatement)
            : base(tableName)
        {
            m_sqlStatement = sqlStatement;
        }

        public string SqlStatement
        {
            get { return m_sqlStatement; }
        }

        public override DbDataAdapter GetDataAdapter(DbEngine dbEngine)
        {
            return dbEngine.GetDataAdapterForTable(m_tableName, m_sqlStatement);
        }
    }
}
