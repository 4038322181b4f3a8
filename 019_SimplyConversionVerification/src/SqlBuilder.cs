using System;
using System.Collections.Generic;
using System.Data;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Base class for creating operations performed in DBVerifier 
    /// using SQL statements
    /// </summary>
    internal abstract class SqlBuilder
    {
	    /// <summary>
	    /// The type of joins that can be created
	    /// </summary>
	    public enum JoinTypes
		{
			JoinType_Left,
			JoinType_Right,
			JoinType_Inner
		};

        private SqlBuilderUtility m_sqlBuilderUtility;
        private bool m_makeSubQueries;

        /// <summary>
        /// Create an object for producing SQL statements
        /// </summary>
        public SqlBuilder()
        {
            m_sqlBuilderUtility = CreateSqlBuilderUtility();
            m_makeSubQueries = false;
        }

        /// <summary>
        /// Exposes the underlying object of a class for converting objects into strings used by SQL 
        /// statements
        /// </summary>
        public SqlBuilderUtility SqlBuilderUtility
        {
            get { return m_sqlBuilderUtility; }
        }
        
        /// <summary>
        /// Gets or sets the make sub-queries flag
        /// </summary>
        protected bool MakeSubQueries
        {
            get { return m_makeSubQueries; }
            set { m_makeSubQueries = value; }
        }

        /// <summary>
        /// Build a SQL statement for adding a unique constraint to a table
        /// </summary>
        /// <param name="tableName">Name of the table</param>
        /// <param name="constraint">The constraint to add to the table</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public abstract string BuildAddConstraintSqlString(string tableName, UniqueConstraint constraint);

        /// <summary>
        /// Build a SQL statement for deleting a unique constraint to a table
        /// </summary>
        /// <param name="tableName">Name of the table</param>
        /// <param name="constraintName">The name of the constraint to remove</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public abstract string BuildDropConstraintSqlString(string tableName, string constraintName);

        /// <summary>
        /// Build a SQL statement for removing and adding a unique constraint to a table
        /// </summary>
        /// <param name="tableName">Name of the table</param>
        /// <param name="constraint">The constraint to remove then add to the table</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public abstract string BuildModifyConstraintSqlString(string tableName, UniqueConstraint constraint);

        /// <summary>
        /// Build a SQL statement for adding a column to a table, optionally inserting it after some other 
        /// column
        /// </summary>
        /// <param name="tableName">The name of the table</param>
        /// <param name="column">The DataColumn object to add to the table</param>
        /// <param name="insertAfter">The name of a columnin the table to insert the new column after</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public abstract string BuildAddColumnSqlString(string tableName, DataColumn column, string insertAfter);

        /// <summary>
        /// Build a SQL statement for removing a column to a table
        /// </summary>
        /// <param name="tableName">The name of the table</param>
        /// <param name="columnName">The name of the column to remove from the table</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public abstract string BuildDropColumnSqlString(string tableName, string columnName);

        /// <summary>
        /// Build a SQL statement for modifying a column to a table
        /// </summary>
        /// <param name="tableName">The name of the table</param>
        /// <param name="column">A DataColumn object with the definition of the column that is to be modified</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public abstract string BuildModifyColumnSqlString(string tableName, DataColumn column);

        /// <summary>
        /// Creates an object for converting generic objects into strings used in SQL statements
        /// </summary>
        /// <returns>A class instance of SqlBuilderUtility</returns>
        public abstract SqlBuilderUtility CreateSqlBuilderUtility();

        /// <summary>
        /// Get the string used by SQL statements to represent a data type based on a DataType object
        /// </summary>
        /// <param name="column">DataType object</param>
        /// <returns>A string representing the data type</returns>
        protected abstract string GetDataTypeString(DataColumn column);


        /// <summary>
        /// Build a SQL statement for creating a table with given columns
        /// </summary>
        /// <param name="table">The table from which to determine the information for the SQL statement</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string BuildCreateTableSqlString(DataTable table)
        {
            SqlBuilderUtility.Reset();
            SqlBuilderUtility.AppendString(string.Format("CREATE TABLE {0}", table.TableName));
            if (table.Columns.Count > 0)
            {
                SqlBuilderUtility.BeginList();
                foreach (DataColumn column in table.Columns)
                {
                    SqlBuilderUtility.AddStringToList(GetColumnInfoString(column));
                }
                SqlBuilderUtility.EndList();
            }
            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement for dropping a table 
        /// </summary>
        /// <param name="tableName">The name of the table to drop</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string BuildDropTableSqlString(string tableName)
        {
            SqlBuilderUtility.Reset();
            SqlBuilderUtility.AppendString(string.Format("DROP TABLE {0}", tableName));
            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement for copying an existing table to a new table. This new table may have index
        /// uniqueness constraints and different column properties.
        /// </summary>
        /// <param name="srcTableName">The name of the table to copy from</param>
        /// <param name="newTableName">The name of the table to copy to</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public virtual string BuildCopyTableSqlString(string srcTableName, string newTableName)
        {
            SqlBuilderUtility.Reset();
            SqlBuilderUtility.AppendString(string.Format("SELECT * INTO {0} FROM {1}", newTableName, srcTableName));
            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement for renaming existing table 
        /// </summary>
        /// <param name="tableName">The name of the table to rename</param>
        /// <param name="renameTo">The new name of the table</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public virtual string BuildRenameTableSqlString(string tableName, string renameTo)
        {
            SqlBuilderUtility.Reset();
            SqlBuilderUtility.AppendString(string.Format("ALTER TABLE {0} RENAME TO {1}", tableName, renameTo));
            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement for copy all the contents of a table to another table. This routines uses the 
        /// same column name and only copies the matching column names from each table, plus the columns
        /// given in the column map.
        /// </summary>
        /// <param name="srcTable">The table to copy from</param>
        /// <param name="destTable">The table to copy to</param>
        /// <param name="columnsMap">
        /// A map Keys and Values correspoding to column names 
        /// in the source and destination tables respectively
        /// </param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string BuildCopyTableValuesSqlString(
            DataTable srcTable,
            DataTable destTable,
            Dictionary<string, string> columnsMap)
        {
            SqlBuilderUtility.Reset();

            if (srcTable.Columns.Count <= 0)
            {
                return SqlBuilderUtility.GetSqlString();
            }

            //Create a queue of all the matching column names between the two tables
            Queue<string> matchingColumnsQueue = new Queue<string>(srcTable.Columns.Count);
            foreach (DataColumn column in srcTable.Columns)
            {
                if (destTable.Columns.Contains(column.ColumnName))
                {
                    matchingColumnsQueue.Enqueue(column.ColumnName);
                }
            }

            if (matchingColumnsQueue.Count <= 0)
            {
                if (columnsMap == null || columnsMap.Count <= 0)
                {
                    // There is no matching column names
                    // There is no column map
                    return SqlBuilderUtility.GetSqlString();
                }
            }

            //Create a queue of all the remaining destination tables columns that are 
            //not-null and not matched by the source table or the column map
            Queue<string> remainingDestColumnsQueue = new Queue<string>(destTable.Columns.Count);
            foreach (DataColumn column in destTable.Columns)
            {
                //If it didn't match a column in srcTable
                if (!matchingColumnsQueue.Contains(column.ColumnName))
                {
                    if (columnsMap == null || !columnsMap.ContainsValue(column.ColumnName))
                    {
                        //If the column is unique it has to match to a column in the source 
                        //table 
                        if(column.Unique)
                        {
                            return SqlBuilderUtility.GetSqlString();
                        }
                        //If the column cannot be empty, add it to the list 
                        if (!column.AllowDBNull)
                        {
                            remainingDestColumnsQueue.Enqueue(column.ColumnName);
                        }
                    }
                }
            }

            SqlBuilderUtility.AppendString(string.Format("INSERT INTO {0}", destTable.TableName));
            //Create the destination table columns that match between the tables list
            SqlBuilderUtility.BeginList();
            foreach (string columnName in matchingColumnsQueue)
            {
                SqlBuilderUtility.AddColumnToList(columnName);
            }
            if (columnsMap != null)
            {
                foreach (string columnName in columnsMap.Values)
                {
                    SqlBuilderUtility.AddColumnToList(columnName);
                }
            }

            //Create the destination tables remaining not-null columns list
            foreach (string columnName in remainingDestColumnsQueue)
            {
                SqlBuilderUtility.AddColumnToList(columnName);
            }
            SqlBuilderUtility.EndList();

            SqlBuilderUtility.AppendString("SELECT");
            SqlBuilderUtility.BeginList("", "", ",");
            //Create the source table columns that match between the tables list
            foreach (string columnName in matchingColumnsQueue)
            {
                SqlBuilderUtility.AddColumnToList(columnName);
            }
            if (columnsMap != null)
            {
                foreach (string columnName in columnsMap.Keys)
                {
                    SqlBuilderUtility.AddColumnToList(columnName);
                }
            }

            //Create the remaining list of columns for the destination table
            foreach (string columnName in remainingDestColumnsQueue)
            {
                // we need to add some value for the column since it's not nullable.
                // we way to try to use the default column, but some old version of database
                // may not have a default, so we will check it the type of the column first.
                if (destTable.Columns[columnName].DataType.Name.Equals("String"))
                {
                    SqlBuilderUtility.AddObjectToList("");
                }
                else
                {
                    SqlBuilderUtility.AddStringToList("0");
                }
            }
            SqlBuilderUtility.EndList();

            SqlBuilderUtility.AppendString(string.Format("FROM {0}", srcTable.TableName));

            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement for inserting new values into a table
        /// </summary>
        /// <param name="tableName">The table to insert into</param>
        /// <param name="columns">An array of SqlColumnNameDataType objects representing which columns 
        /// to add to</param>
        /// <param name="values">An array of objects to add to the corresponding column</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string BuildInsertValuesSqlString(string tableName, SqlColumnNameDataType[] columns, object[] values)
        {
            SqlBuilderUtility.Reset();
            if (columns.Length > 0 && columns.Length == values.Length)
            {
                SqlBuilderUtility.AppendString(string.Format("INSERT INTO {0}", tableName));
                SqlBuilderUtility.BeginList();
                SqlBuilderUtility.AddColumnsToList(columns);
                SqlBuilderUtility.EndList();

                SqlBuilderUtility.AppendString("VALUES");
                SqlBuilderUtility.BeginList();
                SqlBuilderUtility.AddObjectsToList(values);
                SqlBuilderUtility.EndList();

            }
            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement for inserting new values into a table
        /// </summary>
        /// <param name="tableName">The table to insert into</param>
        /// <param name="columns">An array of DataColumn objects representing the columns 
        /// to add to</param>
        /// <param name="values">An array of objects to add to the corresponding column</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string BuildInsertValuesSqlString(string tableName, DataColumn[] columns, object[] values)
        {
            return BuildInsertValuesSqlString(tableName, SqlBuilderUtility.ConvertToColumnNameList(columns, false), values);
        }

        /// <summary>
        /// Build a SQL statement for inserting new values into a table
        /// </summary>
        /// <param name="tableName">The table to insert into</param>
        /// <param name="columns">An array of strings representing the columns of the table
        /// to add to</param>
        /// <param name="values">An array of objects to add to the corresponding column</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string BuildInsertValuesSqlString(string tableName, string[] columns, object[] values)
        {
            return BuildInsertValuesSqlString(tableName, SqlBuilderUtility.ConvertToColumnNameList(null, columns), values);
        }

        /// <summary>
        /// Build a SQL statement for selecting all fields of data from a table
        /// </summary>
        /// <param name="fromTable">The table to select from</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string BuildSelectAllSqlString(string fromTable)
        {
            return BuildSelectSqlString(fromTable, new SqlColumnNameDataType[] { new SqlColumnNameDataType(null, null) });
        }

        /// <summary>
        /// Build a SQL statement for selecting specified fields of data from a table
        /// </summary>
        /// <param name="fromTable">The table to select from</param>
        /// <param name="selectFields">An array of SqlColumnNameDataType objects representing which columns 
        /// to select</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string BuildSelectSqlString(string fromTable, SqlColumnNameDataType[] selectFields)
        {
            SqlBuilderUtility.Reset();
            SqlBuilderUtility.AppendString("SELECT");
            SqlBuilderUtility.BeginList("", "", ",");
            SqlBuilderUtility.AddColumnsToList(selectFields);
            SqlBuilderUtility.EndList();

            SqlBuilderUtility.AppendString("FROM");
            SqlBuilderUtility.AppendString(fromTable);

            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement for selecting specified fields of data from a table
        /// </summary>
        /// <param name="fromTable">The table to select from</param>
        /// <param name="selectFields">An array of DataColumn objects representing which columns 
        /// to select</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string BuildSelectSqlString(string fromTable, DataColumn[] selectFields)
        {
            return BuildSelectSqlString(fromTable, SqlBuilderUtility.ConvertToColumnNameList(selectFields, true));
        }

        /// <summary>
        /// Build a SQL statement for selecting specified fields of data from a table
        /// </summary>
        /// <param name="fromTable">The table to select from</param>
        /// <param name="selectFields">An array of strings representing the columns to select</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string BuildSelectSqlString(string fromTable, params string[] selectFields)
        {
            return BuildSelectSqlString(fromTable, SqlBuilderUtility.ConvertToColumnNameList(fromTable, selectFields));
        }

        /// <summary>
        /// Build a SQL statement for deleting all entries in a table
        /// </summary>
        /// <param name="fromTable">The table to delete from</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string BuildDeleteSqlString(string fromTable)
        {
            SqlBuilderUtility.Reset();
            SqlBuilderUtility.AppendString("DELETE");
            SqlBuilderUtility.AppendString("FROM");
            SqlBuilderUtility.AppendString(fromTable);

            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement for updating a value in a table
        /// </summary>
        /// <param name="fromTable">The table to update in</param>
        /// <param name="column">The colulmn to update</param>
        /// <param name="value">The new value for the given column</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string BuildUpdateSqlString(string fromTable, string column, string value)
        {
            SqlBuilderUtility.Reset();
            SqlBuilderUtility.AppendString("UPDATE");
            SqlBuilderUtility.AppendString(fromTable);
            SqlBuilderUtility.AppendString("SET");
            SqlBuilderUtility.AppendString(column);
            SqlBuilderUtility.AppendString("=");
            SqlBuilderUtility.AppendString(value);

            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Begin a SQL statement for inserting a join of two tables
        /// </summary>
        /// <param name="leftTableName">The left table name of the join</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string BeginBuildJoinSubQueriesSqlString(string leftTableName)
        {
            MakeSubQueries = true;
            SqlBuilderUtility.Reset();
            SqlBuilderUtility.AppendString(leftTableName);
            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Ends building join subqueries
        /// </summary>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string EndBuildJoinSubQueriesSqlString()
        {
            MakeSubQueries = false;
            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement for inserting a join of two tables
        /// </summary>
        /// <param name="leftTableName">The left table name of the join</param>
        /// <param name="rightTableName">The right table name of the join</param>
        /// <param name="joinType">The type of join to perform</param>
        /// <param name="leftMatchingColumns">The left columns in the left table to match in the join</param>
        /// <param name="rightMatchingColumns">The right columns in the right table to match in the join</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string InsertJoinSqlString(
            string leftTableName,
            string rightTableName,
            JoinTypes joinType,
            SqlColumnNameDataType[] leftMatchingColumns,
            SqlColumnNameDataType[] rightMatchingColumns)
        {
            if (leftMatchingColumns.Length > 0
                && leftMatchingColumns.Length == rightMatchingColumns.Length)
            {
                switch (joinType)
                {
                    case JoinTypes.JoinType_Inner:
                        SqlBuilderUtility.AppendString("INNER");
                        break;
                    case JoinTypes.JoinType_Left:
                        SqlBuilderUtility.AppendString("LEFT");
                        break;
                    case JoinTypes.JoinType_Right:
                        SqlBuilderUtility.AppendString("RIGHT");
                        break;
                }
                SqlBuilderUtility.AppendString("JOIN");
                SqlBuilderUtility.AppendString(rightTableName);

                SqlBuilderUtility.AppendString("ON");

                SqlClauseBuilder clauseBuilder = CreateSqlClauseBuilder();
                clauseBuilder.BuildSqlClauseString(
                    SqlFunctionType.NONE, leftMatchingColumns,
                    SqlOperatorType.EQUAL,
                    SqlFunctionType.NONE, rightMatchingColumns,
                    SqlOperatorType.AND);
                SqlBuilderUtility.AppendString(clauseBuilder.GetSqlClauseString());
                if (MakeSubQueries)
                {
                    SqlBuilderUtility.MakeSubQuery();
                }
            }
            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement for inserting a join of two tables
        /// </summary>
        /// <param name="leftTableName">The left table name of the join</param>
        /// <param name="rightTableName">The right table name of the join</param>
        /// <param name="joinType">The type of join to perform</param>
        /// <param name="leftMatchingColumns">The left columns in the left table to match in the join</param>
        /// <param name="rightMatchingColumns">The right columns in the right table to match in the join</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string InsertJoinSqlString(
            string leftTableName,
            string rightTableName,
            JoinTypes joinType,
            DataColumn[] leftMatchingColumns,
            DataColumn[] rightMatchingColumns)
        {
            return InsertJoinSqlString(leftTableName, rightTableName, joinType,
                SqlBuilderUtility.ConvertToColumnNameList(leftMatchingColumns, true),
                SqlBuilderUtility.ConvertToColumnNameList(rightMatchingColumns, true));
        }

        /// <summary>
        /// Build a SQL statement for inserting a join of two tables
        /// </summary>
        /// <param name="leftTableName">The left table name of the join</param>
        /// <param name="rightTableName">The right table name of the join</param>
        /// <param name="joinType">The type of join to perform</param>
        /// <param name="leftMatchingColumns">The left columns in the left table to match in the join</param>
        /// <param name="rightMatchingColumns">The right columns in the right table to match in the join</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string InsertJoinSqlString(
            string leftTableName,
            string rightTableName,
            JoinTypes joinType,
            string[] leftMatchingColumns,
            string[] rightMatchingColumns)
        {
            return InsertJoinSqlString(leftTableName, rightTableName, joinType,
                SqlBuilderUtility.ConvertToColumnNameList(leftTableName, leftMatchingColumns),
                SqlBuilderUtility.ConvertToColumnNameList(rightTableName, rightMatchingColumns));
        }

        /// <summary>
        /// Build a SQL statement for specifying how to group SQL queries
        /// </summary>
        /// <param name="columns">Columns to group</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string InsertGroupBySqlString(SqlColumnNameDataType[] columns)
        {
            SqlBuilderUtility.AppendString("GROUP BY");
            SqlBuilderUtility.BeginList("", "", ",");
            SqlBuilderUtility.AddColumnsToList(columns);
            SqlBuilderUtility.EndList();

            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement for specifying how to group SQL queries
        /// </summary>
        /// <param name="columns">Columns to group</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string InsertGroupBySqlString(DataColumn[] columns)
        {
            return InsertGroupBySqlString(SqlBuilderUtility.ConvertToColumnNameList(columns, true));
        }

        /// <summary>
        /// Build a SQL statement for specifying how to group SQL queries
        /// </summary>
        /// <param name="columns">Columns to group</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string InsertGroupBySqlString(string[] columns)
        {
            return InsertGroupBySqlString(SqlBuilderUtility.ConvertToColumnNameList(null, columns));
        }

        /// <summary>
        /// Insert a section of a SQL clause which applies an expression to a set of results
        /// </summary>
        /// <param name="clauseBuilder">The object containing built up SQL statements</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string InsertWhereClause(SqlClauseBuilder clauseBuilder)
        {
            SqlBuilderUtility.AppendString("WHERE");
            SqlBuilderUtility.AppendString(clauseBuilder.GetSqlClauseString());

            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Insert a section of a SQL clause which applies an expression to a set of results
        /// </summary>
        /// <param name="clauseBuilder">The object containing built up SQL statements</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public string InsertHavingSqlString(SqlClauseBuilder clauseBuilder)
        {
            SqlBuilderUtility.AppendString("HAVING");
            SqlBuilderUtility.AppendString(clauseBuilder.GetSqlClauseString());

            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Create a new instance of the SqlClauseBuilder class with the appropriate SqlBuilderUtility class
        /// </summary>
        /// <returns>A new instance of the SqlClauseBuilder class</returns>
        public SqlClauseBuilder CreateSqlClauseBuilder()
        {
            return new SqlClauseBuilder(CreateSqlBuilderUtility());
        }

        /// <summary>
        /// Get a string representation of the column attributes based on its DataType class representation 
        /// by converting NULL and NOT NULL strings to a representation used by SQL statements
        /// </summary>
        /// <param name="column">The DataColumn object of a column</param>
        /// <returns>A string representing the column</returns>
        protected virtual string GetAttributeString(DataColumn column)
        {
            string str = "";
            if (column.AllowDBNull)
            {
                str += "NULL";
            }
            else
            {
                str += "NOT NULL";
            }
            return str;
        }

        /// <summary>
        /// Get a string representation of the column including the name, data type and attributes
        /// </summary>
        /// <param name="column">The DataColumn object of a column</param>
        /// <returns>A string representing the column</returns>
        protected virtual string GetColumnInfoString(System.Data.DataColumn column)
        {
            return string.Format("{0} {1} {2}", column.ColumnName, GetDataTypeString(column), GetAttributeString(column));
        }
    }
}
