/*
 * Compares the rows of one table, named by DatabaseTable, between the source and destination XML
 * data, matching rows by primary key. Compare first finds destination rows whose key is absent
 * from the source. It then checks each source row for a missing or differing destination row. The
 * keys are recorded in three lists. Subclasses filter through the AddRecordTo overrides or change
 * equality through AreRecordsSame. CreateSchemaXmlFixer returns a SimplyTableDataFixer for these
 * results.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace Simply.Conversion.Verification
{
    abstract class SimplyTableDataComparer : SimplySchemaXmlComparer
    {
        /// <summary>
        /// Each entry is a row's primary-key values, in key-column order, as built by GetKeyValues.
        /// </summary>
        private List<object[]> m_recordsToAdd;
        private List<object[]> m_recordsToRemove;
        private List<object[]> m_recordsToModify;

        private DataTable m_srcTableData;
        private DataTable m_destTableData;

        public SimplyTableDataComparer()
        {
        }

        public abstract DbTable DatabaseTable { get; }

        public List<object[]> RecordsToAdd
        {
            get { return m_recordsToAdd; }
        }

        public List<object[]> RecordsToRemove
        {
            get { return m_recordsToRemove; }
        }

        public List<object[]> RecordsToModify
        {
            get { return m_recordsToModify; }
        }

        public DataTable SrcTableData
        {
            get { return m_srcTableData; }
        }

        public DataTable DestTableData
        {
            get { return m_destTableData; }
        }

        /// <summary>
        /// The sum of the three list counts; for example, 0 to add, 2 to remove and 1 to modify
        /// give 3, so differences exist.
        /// </summary>
        public override bool HasDifferences
        {
            get
            {
                if (!IsInitialized)
                    return false;
                int total = RecordsToAdd.Count + RecordsToRemove.Count + RecordsToModify.Count;
                return total > 0;
            }
        }

        public override bool IsValidForEngine(DbEngine dbEngine)
        {
            return DbEngineDifferences.CreateDifferences(dbEngine).CanVerifyDataTables;
        }

        public override void Initialize(SimplySchemaXml source, SimplySchemaXml destination)
        {
            base.Initialize(source, destination);

            // Both sides are looked up by the same table name.
            m_srcTableData = SrcXmlData.Tables[DatabaseTable.TableName];
            m_destTableData = DestXmlData.Tables[DatabaseTable.TableName];
            // When the destination table has no primary key, it gets one made of its own columns
            // with the same names as the source key, so Rows.Find works on both sides.
            if (DestTableData.PrimaryKey.Length == 0)
                DestTableData.PrimaryKey = Array.ConvertAll(SrcTableData.PrimaryKey, column => DestTableData.Columns[column.ColumnName]);

            // The lists are pre-sized to the row count of the side each one is filled from.
            m_recordsToRemove = (DestTableData.Rows.Count > 0) ? new List<object[]>(DestTableData.Rows.Count) : new List<object[]>();
            m_recordsToAdd = (SrcTableData.Rows.Count > 0) ? new List<object[]>(SrcTableData.Rows.Count) : new List<object[]>();
            m_recordsToModify = (SrcTableData.Rows.Count > 0) ? new List<object[]>(SrcTableData.Rows.Count) : new List<object[]>();
        }

        public override void Compare()
        {
            // An empty source table makes Compare return without recording anything.
            if (!IsInitialized || SrcTableData.Rows.Count == 0)
                return;

            // Progress units equal source rows plus destination rows, one unit per row visited by
            // the two passes.
            VerificationEngine.Instance.Progress.AddProgress(CheckerName,
                SrcTableData.Rows.Count + DestTableData.Rows.Count, false);

            GetRecordsToRemove();
            GetRecordsToAddModify();

            VerificationEngine.Instance.Progress.RemoveProgress();
        }

        public override SimplySchemaXmlFixer CreateSchemaXmlFixer(DbEngine dbEngine)
        {
            return new SimplyTableDataFixer(dbEngine);
        }

        protected virtual  void AddRecordToRemove(object[] keys)
        {
            RecordsToRemove.Add(keys);
        }

        protected virtual void AddRecordToAdd(object[] keys)
        {
            RecordsToAdd.Add(keys);
        }

        protected virtual  void AddRecordToModify(object[] keys)
        {
            RecordsToModify.Add(keys);
        }

        /// <summary>
        /// Keys of destination rows that have no source row with the same key go to
        /// AddRecordToRemove.
        /// </summary>
        protected virtual void GetRecordsToRemove()
        {
            foreach (DataRow row in DestTableData.Rows)
            {
                VerificationEngine.Instance.Progress.UpdateProgress(1);

                object [] keys = GetKeyValues(row);
                if (SrcTableData.Rows.Find(keys) == null)
                {
                    // This means the table has a row that is not in the original
                    LogManager.Instance.LogEngine.WriteRecordStatus(LogEngine.LogDbDataStatus.Extra, row.Table.TableName, keys);
                    AddRecordToRemove(keys);
                }
            }
        }

        /// <summary>
        /// For each source row: no destination row with the same key means add, and a found but
        /// unequal row means modify.
        /// </summary>
        protected virtual void GetRecordsToAddModify()
        {
            foreach(DataRow row in SrcTableData.Rows)
            {
                VerificationEngine.Instance.Progress.UpdateProgress(1);

                object [] keys = GetKeyValues(row);
                
                DataRow destRow = DestTableData.Rows.Find(keys);

                if (destRow != null)
                {
                    if (!AreRecordsSame(row, destRow))
                    {
                        LogManager.Instance.LogEngine.WriteRecordStatus(LogEngine.LogDbDataStatus.Corrupted, row.Table.TableName, keys);
                        AddRecordToModify(keys);
                    }
                }
                else
                {
                    LogManager.Instance.LogEngine.WriteRecordStatus(LogEngine.LogDbDataStatus.Missing, row.Table.TableName, keys);
                    AddRecordToAdd(keys);
                }
            }
        }

        /// <summary>
        /// Compares column by column by index, so both rows must have matching column order. Byte
        /// arrays are compared by content with SequenceEqual, because Equals on arrays compares
        /// references. Other values use Equals.
        /// </summary>
        protected virtual bool AreRecordsSame(DataRow row1, DataRow row2)
        {
            for (int n = 0; n < row1.Table.Columns.Count; n++)
            {
                byte[] bytes1 = row1[n] as byte[];
                byte[] bytes2 = row2[n] as byte[];
                if (bytes1 != null && bytes2 != null)
                {
                    if (!bytes1.SequenceEqual(bytes2))
                        return false;
                }
                else if (!row1[n].Equals(row2[n]))
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Returns null when the row's table has no primary key.
        /// </summary>
        protected virtual object[] GetKeyValues(DataRow row)
        {
            if (row.Table.PrimaryKey.Length == 0)
                return null;

            object[] keys = new object[row.Table.PrimaryKey.Length];

            for (int n = 0; n < row.Table.PrimaryKey.Length; n++)
            {
                keys[n] = row[row.Table.PrimaryKey[n]];
            }

            return keys;
        }
    }
}
