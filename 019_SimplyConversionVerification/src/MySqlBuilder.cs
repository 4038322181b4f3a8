using System;
using System.Data;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Extends the SqlBuilder class for operations performed in DBVerifier 
    /// using SQL statements for MySQL compliant
    /// </summary>
    internal class MySqlBuilder : SqlBuilder
    {
        /// <summary>
        /// Create an object for producing SQL statements
        /// </summary>
        public MySqlBuilder() : base()
        {
        }

        /// <summary>
        /// Build a SQL statement for renaming existing table 
        /// this function overrides the BuildRenameTableSqlString from a 
        /// parent class
        /// </summary>
        /// <param name="tableName">The name of the table to rename</param>
        /// <param name="renameTo">The new name of the table</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public override string BuildRenameTableSqlString(string tableName, string renameTo)
        {
            SqlBuilderUtility.Reset();
            SqlBuilderUtility.AppendString(string.Format("ALTER TABLE {0} RENAME TO {1}", tableName, renameTo));
            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement for copying an existing table to a new table
        /// this function overrides the BuildCopyTableSqlString from a parent class:
        /// MySQL has no SELECT INTO a table
        /// </summary>
        /// <param name="srcTableName">The name of the table to copy from</param>
        /// <param name="newTableName">The name of the table to copy to</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public override string BuildCopyTableSqlString(string srcTableName, string newTableName)
        {
            SqlBuilderUtility.Reset();
            SqlBuilderUtility.AppendString(string.Format("CREATE TABLE {0} SELECT * FROM {1}", newTableName, srcTableName));
            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement for adding a unique constraint to a table
        /// this function overrides the BuildAddConstraintSqlString from a 
        /// parent class
        /// </summary>
        /// <param name="tableName">Name of the table</param>
        /// <param name="constraint">The constraint to add to the table</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public override string BuildAddConstraintSqlString(string tableName, UniqueConstraint constraint)
        {
            SqlBuilderUtility.Reset();

            if (constraint.Columns.Length > 0)
            {
                if (constraint.IsPrimaryKey)
                {
                    SqlBuilderUtility.AppendString(
                        string.Format("ALTER TABLE {0} ADD CONSTRAINT PRIMARY KEY", tableName));
                }
                else
                {
                    SqlBuilderUtility.AppendString(
                        string.Format("ALTER TABLE {0} ADD CONSTRAINT UNIQUE INDEX {1}", tableName, constraint.ConstraintName));
                }
                SqlBuilderUtility.BeginList();
                for (int columnIdx = 0; columnIdx < constraint.Columns.Length; columnIdx++)
                {
                    SqlBuilderUtility.AddColumnToList(constraint.Columns[columnIdx].ColumnName);
                }
                SqlBuilderUtility.EndList();
            }

            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement for deleting a unique constraint to a table
        /// this function overrides the BuildDropConstraintSqlString from a 
        /// parent class
        /// </summary>
        /// <param name="tableName">Name of the table</param>
        /// <param name="constraintName">The name of the constraint to remove</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public override string BuildDropConstraintSqlString(string tableName, string constraintName)
        {
            SqlBuilderUtility.Reset();

            if (constraintName == "PRIMARY")
            {
                SqlBuilderUtility.AppendString(string.Format("ALTER TABLE {0} DROP PRIMARY KEY", tableName));
            }
            else
            {
                SqlBuilderUtility.AppendString(string.Format("ALTER TABLE {0} DROP INDEX {1}", tableName, constraintName));
            }
            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement for removing and adding a unique constraint to a table
        /// this function overrides the BuildModifyConstraintSqlString from a 
        /// parent class
        /// </summary>
        /// <param name="tableName">Name of the table</param>
        /// <param name="constraint">The constraint to remove then add to the table</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public override string BuildModifyConstraintSqlString(string tableName, UniqueConstraint constraint)
        {
            string dropConstraintStr = BuildDropConstraintSqlString(tableName, constraint.ConstraintName);
            string addConstraintStr = BuildAddConstraintSqlString(tableName, constraint);

            SqlBuilderUtility.Reset();
            SqlBuilderUtility.AppendString(dropConstraintStr);
            SqlBuilderUtility.AppendString(";");
            SqlBuilderUtility.AppendString(addConstraintStr);

            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement for adding a column to a table, optionally inserting it after some other 
        /// column
        /// this function overrides the BuildAddColumnSqlString from a 
        /// parent class
        /// </summary>
        /// <param name="tableName">The name of the table</param>
        /// <param name="column">The DataColumn object to add to the table</param>
        /// <param name="insertAfter">The name of a columnin the table to insert the new column after</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public override string BuildAddColumnSqlString(string tableName, DataColumn column, string insertAfter)
        {
            SqlBuilderUtility.Reset();
            SqlBuilderUtility.AppendString(string.Format("ALTER TABLE {0} ADD COLUMN {1}", tableName, GetColumnInfoString(column)));
            if (insertAfter != null && insertAfter.Length > 0)
            {
                SqlBuilderUtility.AppendString(string.Format("AFTER {0}", insertAfter));
            }
            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement for removing a column to a table
        /// this function overrides the BuildDropColumnSqlString from a 
        /// parent class
        /// </summary>
        /// <param name="tableName">The name of the table</param>
        /// <param name="columnName">The name of the column to remove from the table</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public override string BuildDropColumnSqlString(string tableName, string columnName)
        {
            SqlBuilderUtility.Reset();
            SqlBuilderUtility.AppendString(string.Format("ALTER TABLE {0} DROP COLUMN {1}", tableName, columnName));
            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Build a SQL statement for modifying a column to a table
        /// this function overrides the BuildModifyColumnSqlString from a 
        /// parent class
        /// </summary>
        /// <param name="tableName">The name of the table</param>
        /// <param name="column">A DataColumn object with the definition of the column that is to be modified</param>
        /// <returns>A string with the SQL statement to perform the operation</returns>
        public override string BuildModifyColumnSqlString(string tableName, DataColumn column)
        {
            SqlBuilderUtility.Reset();
            SqlBuilderUtility.AppendString(string.Format("ALTER TABLE {0} MODIFY COLUMN {1}", tableName, GetColumnInfoString(column)));
            return SqlBuilderUtility.GetSqlString();
        }

        /// <summary>
        /// Create a instance of an object for converting generic objects into strings used in SQL statements
        /// this function overrides the CreateSqlBuilderUtility from a parent class
        /// </summary>
        /// <returns>A class instance of MySqlBuilderUtility</returns>
        public override SqlBuilderUtility CreateSqlBuilderUtility()
        {
            return new MySqlBuilderUtility();
        }

        /// <summary>
        /// Get the string used by SQL statements to represent a data type based on a DataType object
        /// this function overrides the GetDataTypeString from a parent class
        /// </summary>
        /// <param name="column">DataType object</param>
        /// <returns>A string representing the data type</returns>
        protected override string GetDataTypeString(DataColumn column)
        {
            string typeStr = "";

            if(column.DataType.Name.Equals("Byte"))
            {
                typeStr = "tinyint unsigned";
            }
            else if (column.DataType.Name.Equals("Byte[]"))
            {
                if (column.MaxLength == -1)
                {
                    typeStr = "longblob";
                }
                else
                {
                    typeStr = string.Format("VARBINARY({0})", column.MaxLength);
                }
            }
            else if (column.DataType.Name.Equals("DateTime"))
            {
                typeStr = "datetime";
            }
            else if (column.DataType.Name.Equals("Double"))
            {
                typeStr = "double";
            }
            else if (column.DataType.Name.Equals("Int16"))
            {
                typeStr = "smallint";
            }
            else if (column.DataType.Name.Equals("Int32"))
            {
                typeStr = "int";
            }
            else if (column.DataType.Name.Equals("String"))
            {
                if (column.MaxLength == -1)
                {
                    typeStr = "longtext";
                }
                else
                {
                    typeStr = string.Format("varchar({0})", column.MaxLength);
                }
            }

            return typeStr;
        }
    }
}
