/*
 * Base for checkers that find invalid records and hand them to a fixer. It keeps the DbEngine and
 * version given at construction, maps HasProblemsToFix onto the subclass's HasRecordsToFix, and
 * offers helpers: CheckForRecordsFromQuery runs a query and reports whether it returned rows,
 * passing them to the overridable LogRecordsFromQuery, and GetRecordRowFields pulls a row's
 * identifying values.
 */
using System.Collections.Generic;
using System.Data;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Defines a Simply record checker class. This is the base class of all classes that detect and fix 
    /// invalid fields, rows and records.
    /// </summary>
    internal abstract class SimplyRecordsChecker : SimplyChecker
    {
        private DbEngine m_dbEngine;
        private SimplyVersionInfo m_dbVersion;

        #region Abstract properties
        /// <summary>
        /// Gets the records that are invalid.
        /// </summary>
        /// <returns>A list of SimplyInvalidRecord objects.</returns>
        public abstract List<SimplyInvalidRecord> RecordsToFixList
        {
            get;
        }

        /// <summary>
        /// Gets a value indicating whether this checker class has records that need to be fixed.
        /// </summary>
        public abstract bool HasRecordsToFix
        {
            get;
        }
        #endregion

        #region Abstract methods
        /// <summary>
        /// Checks the records for validity.
        /// </summary>
        public abstract void CheckRecords();

        /// <summary>
        /// Returns the fixer that applies this checker's findings; the custom SQL fixer, for one,
        /// reads the checker's own record list.
        /// </summary>
        public abstract SimplyRecordsFixer CreateRecordsFixer();
        #endregion

        #region Constructor and overrides

        public SimplyRecordsChecker(DbEngine dbEngine, SimplyVersionInfo dbVersion)
        {
            m_dbEngine = dbEngine;
            m_dbVersion = dbVersion;
        }

        /// <summary>
        /// Subclasses report problems only through HasRecordsToFix.
        /// </summary>
        public override bool HasProblemsToFix
        {
            get { return HasRecordsToFix; }
        }
        #endregion

        #region Protected properties and methods

        protected DbEngine DbEngine
        {
            get { return m_dbEngine; }
        }

        protected SimplyVersionInfo DBVersion
        {
            get { return m_dbVersion; }
        }

        /// <summary>
        /// Empty by default; CheckForRecordsFromQuery calls it only when the query returned at
        /// least one row.
        /// </summary>
        protected virtual void LogRecordsFromQuery(DataTable dataTable)
        {

        }

        /// <summary>
        /// True only when the load succeeds and the result has rows; a failed load returns false
        /// without logging.
        /// </summary>
        protected bool CheckForRecordsFromQuery(string tableName, string sqlStatement)
        {
            DataSet resultset = new DataSet();
            DbTable dbTable = new DbCustomTable(tableName, sqlStatement);
            if (dbTable.AddToDataSet(this.DbEngine, resultset))
            {
                // The result is looked up by tableName, the name given to the DbCustomTable above.
                DataTable dataTable = resultset.Tables[tableName];
                if (dataTable.Rows.Count > 0)
                {
                    LogRecordsFromQuery(dataTable);
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Returns the primary key values when the row's table defines a key, otherwise every
        /// column value in column order; null if the table has no columns. E.g. a table keyed on
        /// lId yields a one-element array.
        /// </summary>
        protected static object[] GetRecordRowFields(DataRow record)
        {
            object[] fields = null;

            if (record.Table.Columns.Count > 0)
            {
                if (record.Table.PrimaryKey.Length > 0)
                {
                    fields = new object[record.Table.PrimaryKey.Length];
                    int index = 0;
                    foreach (DataColumn column in record.Table.PrimaryKey)
                    {
                        fields[index++] = record[column];
                    }
                }
                else
                {
                    fields = new object[record.Table.Columns.Count];
                    int index = 0;
                    foreach (DataColumn column in record.Table.Columns)
                    {
                        fields[index++] = record[column];
                    }
                }
            }
            return fields;
        }

        #endregion
    }
}
