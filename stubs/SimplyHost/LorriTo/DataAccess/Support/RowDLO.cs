// Stand-in for the host accounting program's data layer (LorriTo.DataAccess.Support): the data layer object
// of one table on the framework (029). It reads and writes the public fields of the table's row class,
// column by column, and turns a RowFilter into the WHERE clause of a list's load.
using System;
using System.Collections.Generic;
using System.Data;
using System.Reflection;
using System.Text;
using Sage.DALRONO.RALNONO.Framework.Common;
using Sage.DALRONO.RALNONO.Framework.DataAccess;

namespace LorriTo.DataAccess.Support
{
    public class RowDLO<T> : EntityDLO where T : RowDHO, new()
    {
        private static RowDLO<T> s_instance;
        private readonly string m_table;
        private readonly List<FieldInfo> m_columns = new List<FieldInfo>();

        protected RowDLO()
        {
            m_table = ((RowTableAttribute)Attribute.GetCustomAttribute(typeof(T), typeof(RowTableAttribute))).Table;
            foreach (FieldInfo field in typeof(T).GetFields(BindingFlags.Public | BindingFlags.Instance))
            {
                if (field.Name != "lId" && typeof(RowDHO).IsAssignableFrom(field.DeclaringType))
                {
                    m_columns.Add(field);
                }
            }
        }

        public static RowDLO<T> Instance
        {
            get
            {
                if (s_instance == null)
                {
                    s_instance = new RowDLO<T>();
                }
                return s_instance;
            }
        }

        public override string TableName
        {
            get { return m_table; }
        }

        public override string RevisionColumnNames
        {
            get { return "Revision"; }
        }

        public override string PrimaryKeyColumnNames
        {
            get { return "lId"; }
        }

        protected override string DefaultOrderByColumns
        {
            get { return "lId"; }
        }

        public override bool HasAutoIncrementKey
        {
            get { return true; }
        }

        public override EntityDHO CreateDHO()
        {
            return new T();
        }

        public override KeyInfoBase GetKeyFromReader(IDataRecord reader)
        {
            return new KeyInfo<int>(Convert.ToInt32(reader.GetValue(0)));
        }

        public override Revision GetRevisionFromReader(IDataRecord reader, int columnIndex)
        {
            return new IntRevision(Convert.ToUInt32(reader.GetValue(columnIndex)));
        }

        protected override string[] LookupKeyColumnNames(KeyInfoBase key)
        {
            return new string[] { "lId" };
        }

        protected override string SelectFieldsForGroup(int groupNumber)
        {
            StringBuilder fields = new StringBuilder("lId");
            foreach (FieldInfo column in m_columns)
            {
                fields.Append(", ").Append(column.Name);
            }
            return fields.Append(", Revision").ToString();
        }

        protected override void FillDHOFromReader(int groupNumber, IDataRecord record, EntityDHO dho, ref int currentColumn)
        {
            T row = (T)dho;
            row.lId = Convert.ToInt32(record.GetValue(currentColumn++));
            foreach (FieldInfo column in m_columns)
            {
                column.SetValue(row, RowColumns.FromColumn(record.GetValue(currentColumn++), column.FieldType));
            }
            row.Revision = GetRevisionFromReader(record, currentColumn++);
            row.IsUnchanged = true;
        }

        protected override void GetInsertColumns(StringBuilder columnNames, StringBuilder paramStr)
        {
            foreach (FieldInfo column in m_columns)
            {
                columnNames.Append(column.Name).Append(", ");
                paramStr.Append("?, ");
            }
            columnNames.Append("Revision");
            paramStr.Append("?");
        }

        protected override void AddInsertCommandParametersForDHO(EntityDHO baseDHO, IDbCommand command, DbOperationContext dbOperation, bool isReusingCmd)
        {
            AddColumnParameters(command, (T)baseDHO);
            // the row is stored with the revision it will have once the entity accepts the save
            AddParameter(command, "Revision", DbType.Int32, (int)((IntRevision)baseDHO.Revision).RevisionNumber + 1);
        }

        protected override string GetUpdateColumnsForGroup(int groupNumber)
        {
            StringBuilder columns = new StringBuilder();
            foreach (FieldInfo column in m_columns)
            {
                columns.Append(column.Name).Append(" = ?, ");
            }
            return columns.Append("Revision = Revision + 1").ToString();
        }

        protected override string GetWhereClause()
        {
            return "lId = ?";
        }

        protected override void AddUpdateCommandParametersForDHO(int groupNumber, EntityDHO baseDHO, IDbCommand command, DbOperationContext dbOperation, bool isReusingCmd)
        {
            AddColumnParameters(command, (T)baseDHO);
        }

        protected override void AddUpdateWhereParametersForDHO(int groupNumber, EntityDHO baseDHO, IDbCommand command, DbOperationContext dbOperation, bool isReusingCmd)
        {
            AddParameter(command, "lId", DbType.Int32, ((T)baseDHO).lId);
        }

        protected override void SetAutoIncrementIDField(EntityDHO dho, int ID)
        {
            // last_insert_id() is read after every save; only a new row takes it.
            if (dho.IsAdded)
            {
                ((T)dho).lId = ID;
            }
        }

        protected override string ColumnNameFromEnum(Enum value)
        {
            return value.ToString();
        }

        public override void AppendWhereClause(IDbCommand command, StringBuilder whereText, EntitySortOrder filter, EntityDHO dho, bool isForEnumerator, bool isMovingForward)
        {
            base.AppendWhereClause(command, whereText, filter, dho, isForEnumerator, isMovingForward);
            RowFilter rowFilter = filter as RowFilter;
            if (rowFilter != null && dho == null)
            {
                rowFilter.AppendTo(command, whereText);
            }
        }

        private void AddColumnParameters(IDbCommand command, T row)
        {
            foreach (FieldInfo column in m_columns)
            {
                object value = column.GetValue(row);
                AddParameter(command, column.Name, RowColumns.ColumnType(column.FieldType), RowColumns.ToColumn(value));
            }
        }
    }

    /// <summary>The conversions between a column's value and its field.</summary>
    internal static class RowColumns
    {
        internal static object ToColumn(object value)
        {
            if (value == null)
                return DBNull.Value;
            if (value is bool)
                return (bool)value ? 1 : 0;
            return value;
        }

        internal static DbType ColumnType(Type type)
        {
            Type plain = Nullable.GetUnderlyingType(type) ?? type;
            if (plain == typeof(bool) || plain == typeof(int))
                return DbType.Int32;
            if (plain == typeof(short))
                return DbType.Int16;
            if (plain == typeof(double))
                return DbType.Double;
            if (plain == typeof(decimal))
                return DbType.Decimal;
            if (plain == typeof(DateTime))
                return DbType.DateTime;
            return DbType.String;
        }

        internal static object FromColumn(object value, Type type)
        {
            Type plain = Nullable.GetUnderlyingType(type);
            if (value == null || value is DBNull)
                return plain != null || !type.IsValueType ? null : Activator.CreateInstance(type);
            plain = plain ?? type;
            if (plain == typeof(bool))
                return value is bool ? value : Convert.ToInt32(value) != 0;
            return Convert.ChangeType(value, plain);
        }
    }
}
