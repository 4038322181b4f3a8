using System.Data;

namespace Simply.Conversion.Verification
{
    /// <summary>
    /// Extends the SqlBuilder class for operations performed in DBVerifier
    /// using SQL statements for Jet (OleDb) compliant
    /// </summary>
    internal class OleDbSqlBuilder : SqlBuilder
    {
        public OleDbSqlBuilder() : base()
        {
        }

        public override string BuildAddConstraintSqlString(string tableName, UniqueConstraint constraint)
        {
            SqlBuilderUtility.Reset();

            if (constraint.Columns.Length > 0)
            {
                if (constraint.IsPrimaryKey)
                {
                    SqlBuilderUtility.AppendString(
                        string.Format("ALTER TABLE {0} ADD CONSTRAINT {1} PRIMARY KEY", tableName, constraint.ConstraintName));
                }
                else
                {
                    SqlBuilderUtility.AppendString(
                        string.Format("CREATE UNIQUE INDEX {1} ON {0}", tableName, constraint.ConstraintName));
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

        public override string BuildDropConstraintSqlString(string tableName, string constraintName)
        {
            SqlBuilderUtility.Reset();
            SqlBuilderUtility.AppendString(string.Format("DROP INDEX {1} ON {0}", tableName, constraintName));
            return SqlBuilderUtility.GetSqlString();
        }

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
        /// Jet adds a column at the end of the table: insertAfter is not used
        /// </summary>
        public override string BuildAddColumnSqlString(string tableName, DataColumn column, string insertAfter)
        {
            SqlBuilderUtility.Reset();
            SqlBuilderUtility.AppendString(string.Format("ALTER TABLE {0} ADD COLUMN {1}", tableName, GetColumnInfoString(column)));
            return SqlBuilderUtility.GetSqlString();
        }

        public override string BuildDropColumnSqlString(string tableName, string columnName)
        {
            SqlBuilderUtility.Reset();
            SqlBuilderUtility.AppendString(string.Format("ALTER TABLE {0} DROP COLUMN [{1}]", tableName, columnName));
            return SqlBuilderUtility.GetSqlString();
        }

        public override string BuildModifyColumnSqlString(string tableName, DataColumn column)
        {
            SqlBuilderUtility.Reset();
            SqlBuilderUtility.AppendString(string.Format("ALTER TABLE {0} ALTER COLUMN {1}", tableName, GetColumnInfoString(column)));
            return SqlBuilderUtility.GetSqlString();
        }

        public override SqlBuilderUtility CreateSqlBuilderUtility()
        {
            return new OleDbSqlBuilderUtility();
        }

        protected override string GetColumnInfoString(DataColumn column)
        {
            return string.Format("[{0}] {1} {2}", column.ColumnName, GetDataTypeString(column), GetAttributeString(column));
        }

        protected override string GetDataTypeString(DataColumn column)
        {
            string typeStr = "";

            if (column.DataType.Name.Equals("Boolean"))
            {
                typeStr = "BIT";
            }
            else if (column.DataType.Name.Equals("Byte"))
            {
                typeStr = "BYTE";
            }
            else if (column.DataType.Name.Equals("Byte[]"))
            {
                typeStr = (column.MaxLength == -1) ? "LONGBINARY" : string.Format("BINARY({0})", column.MaxLength);
            }
            else if (column.DataType.Name.Equals("DateTime"))
            {
                typeStr = "DATETIME";
            }
            else if (column.DataType.Name.Equals("Double"))
            {
                typeStr = "DOUBLE";
            }
            else if (column.DataType.Name.Equals("Int16"))
            {
                typeStr = "SHORT";
            }
            else if (column.DataType.Name.Equals("Int32"))
            {
                typeStr = "LONG";
            }
            else if (column.DataType.Name.Equals("String"))
            {
                typeStr = (column.MaxLength == -1) ? "MEMO" : string.Format("TEXT({0})", column.MaxLength);
            }

            return typeStr;
        }
    }
}
