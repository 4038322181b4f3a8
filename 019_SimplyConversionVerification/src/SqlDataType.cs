namespace Simply.Conversion.Verification
{
	/// <summary>
	/// Provides a data type for creating operations performed in DBVerifier 
	/// using SQL statements
	/// </summary>
	internal abstract class SqlDataType
	{
		/// <summary>
		/// Constructor for SqlDataType
		/// </summary>
		public SqlDataType()
		{
		}
	}

    /// <summary>
    /// Encapsulates a column definition in a SQL statement
    /// </summary>
    internal class SqlColumnNameDataType : SqlDataType
    {
        private string m_tableName;
        private string m_columnName;

        public SqlColumnNameDataType(string columnName) : this(columnName, null)
        {
        }

        public SqlColumnNameDataType(string columnName, string tableName)
        {
            m_columnName = columnName;
            m_tableName = tableName;
        }

        public string ColumnName
        {
            get { return m_columnName; }
        }

        public string TableName
        {
            get { return m_tableName; }
        }
    }
}
