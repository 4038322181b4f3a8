using System.Data.Common;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// The definition of a data base record that is not valid
    /// </summary>
    internal class SimplyInvalidRecord
    {
        #region enum SimplyRecordOperation

        /// <summary>
        /// Types of operations that can be performed for an invalid record.
        /// </summary>
        public enum SimplyRecordOperation
        {
            /// <summary>
            /// Unspecified operation.
            /// </summary>
            Unspecified = 0,
            /// <summary>
            /// Remove record.
            /// </summary>
            Remove,
            /// <summary>
            /// Update record.
            /// </summary>
            Update
        }
        #endregion

        #region Member Variables
        private string m_tableName;
        private string m_description;
        private SimplyRecordOperation m_operation;
        #endregion

        #region Constructors
        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="tableName">Invalid record table name.</param>
        public SimplyInvalidRecord(string tableName)
        {
            m_tableName = tableName;
            m_description = "";
            m_operation = SimplyRecordOperation.Unspecified;
        }
        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="tableName">Invalid record table name.</param>
        /// <param name="operation">Operation to perform when fixing, e.g. remove or update.</param>
        public SimplyInvalidRecord(string tableName, SimplyRecordOperation operation)
            : this(tableName)
        {
            m_operation = operation;
        }
        #endregion

        #region Properties
        /// <summary>
        /// Gets the invalid record table name.
        /// </summary>
        public string TableName
        {
            get { return m_tableName; }
        }
        /// <summary>
        /// Gets or sets the invalid record description.
        /// </summary>
        public string Description
        {
            get { return m_description; }
            set { m_description = value; }
        }
        /// <summary>
        /// Gets or sets the type of operation to perform when fixing, e.g. remove or update.
        /// </summary>
        public SimplyRecordOperation Operation
        {
            get { return m_operation; }
            set { m_operation = value; }
        }
        #endregion
    }
}
