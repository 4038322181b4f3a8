using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    /// <summary>
    /// Base of the adapters of the lists: reads every record of the entity's tables into its DataSet.
    /// </summary>
    public abstract class ListDataAdapter
    {
        private List<string> m_usedCurrencyList = new List<string>();

        public abstract string FriendlyName { get; }

        public event EntityProgressUpdatedHandler ProgressUpdated;

        /// <summary>
        /// The typed DataSet that takes the entity's records.
        /// </summary>
        protected abstract DataSet GetContainerDataSet();

        /// <summary>
        /// The tables read, in the order of the DataSet's tables.
        /// </summary>
        protected abstract RepresentativeQBTables[] GetEntityIdentifiers();

        /// <summary>
        /// Called with each value read; an adapter whose entity names a currency records it.
        /// </summary>
        protected virtual void SetUsedCurrency(string columnName, string columnValue)
        {
        }

        public List<string> UsedCurrencyList
        {
            get { return m_usedCurrencyList; }
        }

        /// <summary>
        /// Reads the entity's records from the reader into the container DataSet and returns it.
        /// </summary>
        public DataSet Fill(IReader reader)
        {
            DataSet dataSet = GetContainerDataSet();
            RepresentativeQBTables[] entities = GetEntityIdentifiers();

            for (int t = 0; t < entities.Length; t++)
            {
                DataTable table = dataSet.Tables[t];
                int count = RecordAdapter.Check(reader.GetRecordCount(entities[t]));
                for (int i = 0; i < count; i++)
                {
                    string record = string.Empty;
                    RecordAdapter.Check(reader.FindRecordByPosition(entities[t], i, ref record));
                    DataRow row = RecordAdapter.AddRow(reader, record, table);

                    foreach (DataColumn column in table.Columns)
                        if (!row.IsNull(column))
                            SetUsedCurrency(column.ColumnName, Convert.ToString(row[column], CultureInfo.InvariantCulture));

                    if (ProgressUpdated != null)
                        ProgressUpdated(this, new ProgressUpdatedArgs(FriendlyName, i + 1, count));
                }
            }
            dataSet.AcceptChanges();
            return dataSet;
        }
    }
}
