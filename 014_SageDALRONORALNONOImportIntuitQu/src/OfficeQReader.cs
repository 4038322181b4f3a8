using System;
using Sage.DALRONO.RALNONO.Framework.DataTypes;
using Interop.OfficeQ;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    /// <summary>
    /// This reader conducts the behavior in the way the DatalocReader expects it to, by using 
    ///    "DatablocBehaviorBaseliner" to syncronize the data between two different data collections
    ///    to show appearance of data in the order the user wanted.
    ///     e.g., to redirect addresses that are two different file.
    /// </summary>
    public class OfficeQReader : DalronexReader
    {
        private Interop.OfficeQ.IReader m_reader;
        private DalronexBehaviorBaseliner m_baseliner;

        #region Constructors

        public OfficeQReader() { }
        public OfficeQReader(string applicationName) : base(applicationName) 
        {
            Initialize();
            SetOptions(GetDefaultOptions());
        }

        #endregion
        
        #region Overriden
        /// <summary>
        /// Initialize the Reader
        /// </summary>
        protected virtual void Initialize()
        {
            m_reader = new ReaderClass();
            m_baseliner = new OfficeQBehaviorBaseliner(this);
        }
        /// <summary>
        /// Set Options in the reader.
        /// </summary>
        /// <param name="options">options is a string representation of all combining options.See OfficeQ reader documentation for options details</param>
        /// <returns>Returns the value from reader.SetOptions </returns>
        public override int SetOptions(string options)
        {
            return m_reader.SetOptions(ref options);
        }
        /// <summary>
        /// This method loads the data file into the reader
        /// </summary>
        /// <param name="path">Full path of the file that's being read</param>
        /// <param name="options">Options. See class reader documentation for options details</param>
        /// <returns>This method returns the return value from the underlying reader.</returns>
        public override int CacheDatabase(string path, string options)
        {
            SetOptions(AddToDefaultOptions(options));
            
            int returnResult = m_reader.ReadFile(ref path, ref options);
            return returnResult;
        }
        /// <summary>
        /// Gets the total number of record in this register.
        /// </summary>
        /// <param name="tableIdentifier">Required to get the count for specified table.</param>
        /// <returns>Returns the total number of records in the specified table/register</returns>
        public override int GetRecordCount(RepresentativeQBTables tableIdentifier)
        {
            return m_reader.RecordCount((int)tableIdentifier);
        }
        /// <summary>
        /// Given the table and a key value it returns index and record.
        /// </summary>
        /// <param name="tableIdentifier">Table that need's to be explored to find the record </param>
        /// <param name="key">a key value of type integer. for example a CustomerID or InvoiceID </param>
        /// <param name="record">Internal representative of record</param>
        /// <param name="doBaseLine">flag to determine if the data is to be baselined before it is returned.</param>
        /// <returns>Index where the record was found</returns>
        public override int FindRecordByKey(RepresentativeQBTables tableIdentifier, int key, ref string record, bool doBaseLine)
        {
            int index = m_reader.RecordK((int)tableIdentifier, key, ref record);
            if (doBaseLine)
                m_baseliner.BaselineData(tableIdentifier, ref record);

            return index;
        }
        /// <summary>
        /// For a given table and index of record, returns the record.
        /// </summary>
        /// <param name="tableIdentifier">Table that needs to be explored</param>
        /// <param name="index">Position of the item/record in this table</param>
        /// <param name="record">Representative of the record we found at the given index.</param>
        /// <returns>Returns the position of record - should match with the value passed in as index.</returns>
        public override int FindRecordByPosition(RepresentativeQBTables tableIdentifier, int index, ref string record)
        {
            int position = m_reader.RecordN((int)tableIdentifier, index, ref record);
            m_baseliner.BaselineData(tableIdentifier, ref record);

            return position;
        }
        /// <summary>
        /// Returns the value of the column from given record.
        /// </summary>
        /// <param name="record">Represenatation of Record</param>
        /// <param name="column">Name of the column.</param>
        /// <returns></returns>
        public override string GetColumnValue(string record, string column)
        {
            return m_reader.FieldV(ref record, ref column);
        }
        /// <summary>
        /// To get diagonostics from the underlying reader
        /// </summary>
        /// <param name="operation">Operation to get the diagonostics information for.</param>
        /// <returns>Diagnostic information as delmimited string representation.</returns>
        public override string Diagnose(string operation)
        {
            return m_reader.Diag(ref operation);
        }
        /// <summary>
        /// Gets the total number for elements for the column that ends in _n.
        /// </summary>
        /// <param name="column">Column name</param>
        /// <returns>Returns count of elements for the column</returns>
        public override int GetColumnArrayCount(string column)
        {
            return m_reader.FieldACount(ref column);
        }
        /// <summary>
        /// Gets the value for the index'th element in an array in a field column
        /// </summary>
        /// <param name="column">Column that end's in _n</param>
        /// <param name="index">Index of a field column</param>
        /// <returns></returns>
        public override string GetColumnArrayValue(string column, int index)
        {
            return m_reader.FieldAV(ref column, index);
        }
        /// <summary>
        ///  Returns true. This is because OfficeQ is 2007 and above. And above are all capable of payroll (local) code
        /// </summary>
        public override bool IsPayrollDataAvailable
        {
            get
            {
                return true;
            }
        }
        public override bool IsDataAvaliable(RepresentativeQBTables entity)
        {
            return m_reader.RecordCount((int)entity) > 0;
        }
        /// <summary>
        /// Disposes the OfficeQ reader.
        /// </summary>
        public override void Dispose()
        {
            m_reader.Done();
            m_reader = null;
        }
        /// <summary>
        /// Gets the reader name on which this code is running.
        /// </summary>
        public override string ReaderName
        {
            get { return @"OfficeQ"; }
        }
        #endregion        
    }
}
