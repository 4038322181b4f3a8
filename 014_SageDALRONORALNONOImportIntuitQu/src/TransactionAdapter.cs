using System;
using System.Collections.Generic;
using System.Data;
using Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks.Schema;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    /// <summary>
    /// Base of the adapters of the transactions: reads the transaction headers that the adapter's filter
    /// keeps into its DataSet's TranDocs, with their lines (TranLines) and links (TranLinks), and, where
    /// the adapter asks for them, the links to them from other transactions (TranLinksFrom).
    /// </summary>
    public abstract class TransactionAdapter
    {
        private DataSet m_filterDataSet;
        private string m_filterCriteria;

        public abstract string FriendlyName { get; }

        public event EntityProgressUpdatedHandler ProgressUpdated;

        /// <summary>
        /// Sets FilterDataSet, the typed DataSet that takes the transactions, and FilterCriteria, the
        /// TranDocs expression that chooses them.
        /// </summary>
        protected abstract void SetFilters();

        protected virtual bool HasTranLinksFrom
        {
            get { return false; }
        }

        protected DataSet FilterDataSet
        {
            get { return m_filterDataSet; }
            set { m_filterDataSet = value; }
        }

        protected string FilterCriteria
        {
            get { return m_filterCriteria; }
            set { m_filterCriteria = value; }
        }

        /// <summary>
        /// Reads the adapter's transactions from the reader and returns the DataSet that holds them.
        /// </summary>
        public DataSet Fill(IReader reader)
        {
            SetFilters();
            ITransactionDataSet dataSet = (ITransactionDataSet)FilterDataSet;
            DataTable docs = dataSet.TranDocsTable;

            int count = RecordAdapter.Check(reader.GetRecordCount(RepresentativeQBTables.TransactionHeaders));
            for (int i = 0; i < count; i++)
            {
                string record = string.Empty;
                RecordAdapter.Check(reader.FindRecordByPosition(RepresentativeQBTables.TransactionHeaders, i, ref record));
                RecordAdapter.AddRow(reader, record, docs);
            }

            HashSet<DataRow> kept = new HashSet<DataRow>(docs.Select(FilterCriteria));
            foreach (DataRow doc in docs.Select())
                if (!kept.Contains(doc))
                    docs.Rows.Remove(doc);

            HashSet<int> docKeys = new HashSet<int>();
            for (int i = 0; i < docs.Rows.Count; i++)
            {
                DataRow doc = docs.Rows[i];
                docKeys.Add(Convert.ToInt32(doc["Key"]));
                AddChain(reader, RepresentativeQBTables.TransactionDetails, doc["FirstTransaction"], dataSet.TranLinesTable, "NextTransaction");
                AddChain(reader, RepresentativeQBTables.TransactionLinks, doc["FirstLink"], dataSet.TranLinksTable, "NextLink");

                if (ProgressUpdated != null)
                    ProgressUpdated(this, new ProgressUpdatedArgs(FriendlyName, i + 1, docs.Rows.Count));
            }

            if (HasTranLinksFrom)
            {
                DataTable linksFrom = ((ITransactionLinkFromDataSet)FilterDataSet).TranLinksFromTable;
                int links = RecordAdapter.Check(reader.GetRecordCount(RepresentativeQBTables.TransactionLinks));
                for (int i = 0; i < links; i++)
                {
                    string record = string.Empty;
                    RecordAdapter.Check(reader.FindRecordByPosition(RepresentativeQBTables.TransactionLinks, i, ref record));
                    DataRow link = RecordAdapter.AddRow(reader, record, linksFrom);
                    if (link.IsNull("DocumentTo") || !docKeys.Contains(Convert.ToInt32(link["DocumentTo"])))
                        linksFrom.Rows.Remove(link);
                }
            }

            FilterDataSet.AcceptChanges();
            return FilterDataSet;
        }

        /// <summary>
        /// Adds the records of a chain (first key in the header, next key in each record) to the table.
        /// </summary>
        private static void AddChain(IReader reader, RepresentativeQBTables source, object firstKey, DataTable table, string nextColumn)
        {
            int key = Convert.IsDBNull(firstKey) ? 0 : Convert.ToInt32(firstKey);
            while (key > 0)
            {
                string record = string.Empty;
                RecordAdapter.Check(reader.FindRecordByKey(source, key, ref record, true));
                DataRow row = RecordAdapter.AddRow(reader, record, table);
                key = row.IsNull(nextColumn) ? 0 : Convert.ToInt32(row[nextColumn]);
            }
        }
    }
}
