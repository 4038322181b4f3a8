using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// A table of the database, read whole into a data set
    /// </summary>
    internal class DbTable
    {
        protected string m_tableName;

        public DbTable(string tableName)
        {
            m_tableName = tableName;
        }

        public string TableName
        {
            get { return m_tableName; }
        }

        /// <summary>
        /// Adapter that reads the table and writes the changes made to it
        /// </summary>
        public virtual DbDataAdapter GetDataAdapter(DbEngine dbEngine)
        {
            return dbEngine.GetDataAdapterForTable(m_tableName);
        }

        /// <summary>
        /// Reads the table into the data set with its keys, under its table name. A database error is thrown to the caller.
        /// </summary>
        public virtual bool AddToDataSet(DbEngine dbEngine, DataSet dataSet)
        {
            DbDataAdapter adapter = GetDataAdapter(dbEngine);
            if (adapter == null)
            {
                return false;
            }
            adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey;
            adapter.Fill(dataSet, m_tableName);
            return dataSet.Tables.Contains(m_tableName);
        }

        public bool DoesTableExist(DbEngine dbEngine)
        {
            List<string> tables = dbEngine.GetTableList();
            return (tables != null) && tables.Exists(delegate(string name) { return string.Equals(name, m_tableName, StringComparison.OrdinalIgnoreCase); });
        }
    }
}
