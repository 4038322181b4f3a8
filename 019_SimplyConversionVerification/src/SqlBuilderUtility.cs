using System.Collections.Generic;
using System.Data;

namespace Simply.Conversion.Verification
{
	/// <summary>
	/// Provides an interface for creating operations performed in DBVerifier 
	/// using SQL statements
	/// </summary>
	internal abstract class SqlBuilderUtility
	{
		/// <summary>
		/// Struct to store properties of a list
		/// </summary>
		protected struct ListInfo
		{
			public string m_prefix;
			public string m_suffix;
			public string m_separator;
			public int m_fieldsCount;
		}

		private string m_sqlString;
        private Stack<ListInfo> m_lists;

        /// <summary>
        /// Constructor for the SqlBuilderUtility class, calls the Reset function
        /// </summary>
		public SqlBuilderUtility()
		{
			Reset();
		}

        /// <summary>
        /// Either converts an object to an appropriate string for SQL statements or returns 
        /// the string of the object
        /// </summary>
        /// <param name="value">The object to convert</param>
        /// <returns>The appropriate string</returns>
        protected abstract string GetObjectString(object value);

        /// <summary>
        /// Clears and resets the SQL query string
        /// </summary>
		public void Reset()
		{
			m_sqlString = "";
            m_lists = new Stack<ListInfo>();
		}

        /// <summary>
        /// Appends a string with no space between the existing text and 
        /// the new text when building the SQL string
        /// </summary>
        /// <param name="str">The string to be appended</param>
		public void DirectAppendString(string str)
		{
			m_sqlString += str;
		}

        /// <summary>
        /// Appends text to the SQL query string
        /// </summary>
        /// <param name="str">The string to be appended</param>
		public void AppendString(string str)
		{
			if(m_sqlString.Length > 0)
			{
				m_sqlString += " ";
			}
			m_sqlString += str;
		}

        /// <summary>
        /// Checks the SQL query string for errors. 
        /// This function can be overridden by derived classes for testing in their own manner if necessary
        /// </summary>
        /// <returns>A boolean whether the SQL query string is valid or not</returns>
		public virtual bool VerifySqlString()
		{
			//Check for number of begins and ends of lists
			if(m_lists.Count > 0)
			{
				return false;
			}
			return true;
		}

        /// <summary>
        /// Gets the current SQL query string
        /// </summary>
        /// <returns>The SQL query string</returns>
		public string GetSqlString()
		{
			return m_sqlString;
		}

        /// <summary>
        /// Creates a list, using parentheses, comma-separated prefixes and suffixes by default
        /// </summary>
        /// <returns>A boolean of the status of creating the list</returns>
		public virtual bool BeginList()
		{
			return BeginList("(", ")", ",");
		}

        /// <summary>
        /// Creates a list using the given prefixes, suffixes and separators
        /// </summary>
        /// <param name="prefix">The string prepend to the list</param>
        /// <param name="suffix">The string appended to the list</param>
        /// <param name="seperator">The string used to separate items in the list</param>
        /// <returns>A boolean of the status of creating the list</returns>
		public bool BeginList(string prefix, string suffix, string seperator)
		{
			ListInfo info;

			info.m_prefix = string.Copy(prefix);
			info.m_suffix = string.Copy(suffix);
			info.m_separator = string.Copy(seperator);
			info.m_fieldsCount = 0;

			if(m_sqlString.Length > 0)
			{
				m_sqlString += " ";
			}
			m_sqlString += info.m_prefix;
			m_lists.Push(info);

			return true;
		}

        /// <summary>
        /// Ends a list created with the BeginList function
        /// </summary>
        /// <returns>A boolean of the status of ending the list</returns>
		public bool EndList()
		{
			if(m_lists.Count == 0)
			{
				return false;
			}
			ListInfo info = m_lists.Pop();
			m_sqlString += info.m_suffix;
			return true;
		}

        /// <summary>
        /// Adds a string to the current list
        /// </summary>
        /// <param name="value">The string to add</param>
        /// <returns>A boolean of the status of adding the string to the list</returns>
		public bool AddStringToList(string value)
		{
			if(m_lists.Count == 0)
			{
				return false;
			}

			ListInfo info = m_lists.Pop();

			//Add seperator if previous items in the list exist
			if(info.m_fieldsCount > 0)
			{
				m_sqlString += info.m_separator;
				m_sqlString += " ";
			}
			m_sqlString += value;

			info.m_fieldsCount++;
			m_lists.Push(info);

			return true;
		}

        /// <summary>
        /// Adds an object to the current list
        /// </summary>
        /// <param name="value">The object to add, gets converted to a string using GetObjectString</param>
        /// <returns>A boolean of the status of adding the object to the list</returns>
		public bool AddObjectToList(object value)
		{
			if(m_lists.Count == 0)
			{
				return false;
			}

			return AddStringToList(GetObjectString(value));
		}

        /// <summary>
        /// Adds a column name to the current list
        /// </summary>
        /// <param name="columnName">The column name</param>
        /// <returns>A boolean of the status of adding the column name to the list</returns>
		public bool AddColumnToList(string columnName)
		{
			return AddObjectToList(new SqlColumnNameDataType(columnName));
		}

        /// <summary>
        /// Adds a column name to the current list
        /// </summary>
        /// <param name="columnName">The column name</param>
        /// <returns>A boolean of the status of adding the column name to the list</returns>
        public bool AddColumnToList(SqlColumnNameDataType columnName)
		{
			return AddObjectToList(columnName);
		}

        /// <summary>
        /// Adds strings to the current list
        /// </summary>
        /// <param name="values">The array of strings to add</param>
        /// <returns>A boolean of the status of adding the strings to the list</returns>
		public bool AddStringsToList(string[] values)
		{
			if(m_lists.Count == 0)
			{
				return false;
			}

			foreach(string value in values)
			{
				AddStringToList(value);
			}

			return true;
		}

        /// <summary>
        /// Adds objects to the current list
        /// </summary>
        /// <param name="values">The array of objects to add, gets converted to strings using GetObjectString</param>
        /// <returns>A boolean of the status of adding the objects to the list</returns>
		public bool AddObjectsToList(object[] values)
		{
			if(m_lists.Count == 0)
			{
				return false;
			}

			foreach(object value in values)
			{
				AddObjectToList(value);
			}

			return true;
		}

        /// <summary>
        /// Adds column names to the current list
        /// </summary>
        /// <param name="columns">The array of column names to add</param>
        /// <returns>A boolean of the status of adding the column names to the list</returns>
		public bool AddColumnsToList(SqlColumnNameDataType[] columns)
		{
			if(m_lists.Count == 0)
			{
				return false;
			}

			foreach(SqlColumnNameDataType column in columns)
			{
				AddColumnToList(column);
			}

			return true;
		}

        /// <summary>
        /// Enclosed the SQL string in parentheses by default
        /// this function can be overridden by derived classes if necessary
        /// </summary>
        /// <returns>A boolean of the status of making the sub query</returns>
		public virtual bool MakeSubQuery()
		{
			return MakeSubQuery("(", ")");
		}

        /// <summary>
        /// Encloses the SQL string in the given prefixes and suffixes
        /// </summary>
        /// <param name="prefix">The SQL string pre-text</param>
        /// <param name="suffix">The SQL string post-text</param>
        /// <returns>A boolean of the status of making the sub query</returns>
		public bool MakeSubQuery(string prefix, string suffix)
		{
			m_sqlString = prefix + m_sqlString + suffix;
			return true;
		}


        /// <summary>
        /// Converts a list of DataColumn columns to a list of SqlColumnNameDataType columns
        /// </summary>
        /// <param name="dataColumns">The array of DataColumn columns to convert</param>
        /// <param name="useTableName">A boolean of whether or not to include the columns' table names</param>
        /// <returns>The array of converted columns</returns>
		public SqlColumnNameDataType[] ConvertToColumnNameList(DataColumn[] dataColumns, bool useTableName)
		{
			if(dataColumns == null || dataColumns.Length == 0)
			{
				return null;
			}

			SqlColumnNameDataType[] columnsList = new SqlColumnNameDataType[dataColumns.Length];
			for(int idx=0; idx<dataColumns.Length; idx++)
			{
				string tableName = null;
				if(useTableName && dataColumns[idx].Table != null)
				{
					tableName = dataColumns[idx].Table.TableName;
				}
				columnsList[idx] = new SqlColumnNameDataType(dataColumns[idx].ColumnName, tableName);
			}
			return columnsList;
		}

        /// <summary>
        /// Converts a list of string column names to a list of SqlColumnNameDataType columns
        /// </summary>
        /// <param name="tableName">The table that the columns belong to</param>
        /// <param name="columnNames">The array of string column names</param>
        /// <returns>The array of converted columns</returns>
		public SqlColumnNameDataType[] ConvertToColumnNameList(string tableName, string[] columnNames)
		{
			if(columnNames == null || columnNames.Length == 0)
			{
				return null;
			}

			SqlColumnNameDataType[] columnsList = new SqlColumnNameDataType[columnNames.Length];
			for(int idx=0; idx<columnNames.Length; idx++)
			{
				columnsList[idx] = new SqlColumnNameDataType(columnNames[idx], tableName);
			}
			return columnsList;
		}


        /// <summary>
        /// Converts a string value into a SQL function format
        /// </summary>
        /// <param name="value">The string to convert</param>
        /// <returns>The converted string</returns>
		public SqlValueFunction CreateValueFunction(object value)
		{
			return new SqlValueFunction(GetObjectString(value));
		}

        /// <summary>
        /// Converts a SqlClauseBuilder object into a SQL function format
        /// </summary>
        /// <param name="clauseBuilder">The SqlClauseBuilder object to convert</param>
        /// <returns>The converted SqlClauseBuilder object</returns>
		public SqlValueFunction CreateClauseFunction(SqlClauseBuilder clauseBuilder)
		{
			return new SqlValueFunction(clauseBuilder.GetSqlClauseString());
		}

        /// <summary>
        /// Converts a strings to a singular function 
        /// </summary>
        /// <param name="functionType">The function to apply</param>
        /// <param name="operand">The operand on which the function operates</param>
        /// <returns>The singular function object</returns>
		public SqlSingularFunction CreateSingularFunction(SqlFunctionType functionType, SqlFunction operand)
		{
			return new SqlSingularFunction(functionType, operand);
		}

        /// <summary>
        /// Begins an expression function which involves an operator and two objects
        /// </summary>
        /// <param name="leftOperand">The left operand</param>
        /// <param name="operatorType">The operator to use</param>
        /// <param name="rightOperand">The right operand</param>
        /// <returns>The expression function object</returns>
		public SqlExpressionFunction CreateExpressionFunction(SqlFunction leftOperand, SqlOperatorType operatorType, SqlFunction rightOperand)
		{
			return new SqlExpressionFunction(leftOperand, operatorType, rightOperand);
		}
	}
}
