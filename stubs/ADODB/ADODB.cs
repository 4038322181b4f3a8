// Stand-in for the ADO (ADODB) COM library, which cannot be had here. Connection and Recordset work over
// System.Data.Odbc: a Recordset opened on a query holds its rows, AddNew/Update inserts the new row into
// the query's base table and reads the new identity back; a Recordset opened with no source is a
// disconnected one built from appended Fields. Only the members that the parts call are here.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Odbc;
using System.Linq;
using System.Runtime.InteropServices;

namespace ADODB
{
    public enum CursorTypeEnum { adOpenUnspecified = -1, adOpenForwardOnly = 0, adOpenKeyset = 1, adOpenDynamic = 2, adOpenStatic = 3 }
    public enum LockTypeEnum { adLockUnspecified = -1, adLockReadOnly = 1, adLockPessimistic = 2, adLockOptimistic = 3, adLockBatchOptimistic = 4 }
    public enum CursorLocationEnum { adUseServer = 2, adUseClient = 3 }
    public enum ObjectStateEnum { adStateClosed = 0, adStateOpen = 1 }
    public enum FieldAttributeEnum { adFldUnspecified = -1, adFldMayDefer = 0x2, adFldUpdatable = 0x4, adFldIsNullable = 0x20, adFldMayBeNull = 0x40, adFldRowID = 0x100, adFldKeyColumn = 0x8000 }
    public enum DataTypeEnum
    {
        adEmpty = 0, adSmallInt = 2, adInteger = 3, adSingle = 4, adDouble = 5, adCurrency = 6, adBoolean = 11, adVariant = 12,
        adDecimal = 14, adUnsignedTinyInt = 17, adBigInt = 20, adGUID = 72, adDBTimeStamp = 135, adNumeric = 131,
        adChapter = 136, adVarWChar = 202, adVarBinary = 204
    }

    [ProgId("ADODB.Connection")]
    public class Connection
    {
        internal OdbcConnection Odbc;
        public string ConnectionString { get; set; }
        public int State { get { return Odbc != null && Odbc.State == ConnectionState.Open ? 1 : 0; } }

        public void Open()
        {
            Odbc = new OdbcConnection(ConnectionString);
            Odbc.Open();
        }

        public void Close()
        {
            if (Odbc != null) Odbc.Close();
            Odbc = null;
        }
    }

    [ProgId("ADODB.Recordset")]
    public class Recordset
    {
        private DataTable table = new DataTable();
        private int pos;
        private Connection connection;
        private string baseTable;
        private readonly List<string> identityColumns = new List<string>();
        private Fields fields;

        public Recordset() { fields = new Fields(this); }

        public CursorLocationEnum CursorLocation { get; set; } = CursorLocationEnum.adUseServer;
        public CursorTypeEnum CursorType { get; set; } = CursorTypeEnum.adOpenForwardOnly;
        public LockTypeEnum LockType { get; set; } = LockTypeEnum.adLockReadOnly;
        public int State { get; private set; }
        public Fields Fields { get { return fields; } }
        internal DataTable Table { get { return table; } }
        internal DataRow Current
        {
            get
            {
                if (pos < 0 || pos >= table.Rows.Count) throw new InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.");
                return table.Rows[pos];
            }
        }

        // rs("name") reads the Field, and rs("name") = value sets its Value.
        public object this[object index]
        {
            get { return fields[index]; }
            set { fields[index].Value = value; }
        }

        public bool EOF { get { return pos >= table.Rows.Count; } }
        public bool BOF { get { return pos < 0 || table.Rows.Count == 0; } }
        public int RecordCount { get { return table.Rows.Count; } }

        // Source is a query run on ActiveConnection; with no source the Recordset holds the appended Fields.
        public void Open(object Source = null, object ActiveConnection = null, CursorTypeEnum CursorType = CursorTypeEnum.adOpenUnspecified,
                         LockTypeEnum LockType = LockTypeEnum.adLockUnspecified, int Options = -1)
        {
            if (CursorType != CursorTypeEnum.adOpenUnspecified) this.CursorType = CursorType;
            if (LockType != LockTypeEnum.adLockUnspecified) this.LockType = LockType;
            connection = ActiveConnection as Connection;
            if (Source is string && connection != null)
            {
                table = new DataTable();
                using (var cmd = new OdbcCommand((string)Source, connection.Odbc))
                using (var reader = cmd.ExecuteReader(CommandBehavior.KeyInfo))
                {
                    DataTable schema = reader.GetSchemaTable();
                    table.Load(reader);
                    foreach (DataRow col in schema.Rows)
                    {
                        if (baseTable == null && col["BaseTableName"] is string) baseTable = (string)col["BaseTableName"];
                        if (col["IsAutoIncrement"] is bool && (bool)col["IsAutoIncrement"]) identityColumns.Add((string)col["ColumnName"]);
                    }
                }
                foreach (DataColumn c in table.Columns)
                {
                    c.ReadOnly = false; c.AllowDBNull = true; c.AutoIncrement = false;
                }
                table.PrimaryKey = null;
                table.Constraints.Clear();
            }
            State = 1;
            pos = 0;
        }

        public void AddNew(object FieldList = null, object Values = null)
        {
            table.Rows.Add(table.NewRow());
            pos = table.Rows.Count - 1;
        }

        // A new row of a connected Recordset is inserted into the base table with the values set on it;
        // the identity column then takes the new id.
        public void Update(object Fields = null, object Values = null)
        {
            DataRow row = Current;
            if (connection != null && row.RowState == DataRowState.Added)
            {
                var cols = table.Columns.Cast<DataColumn>().Where(c => row[c] != DBNull.Value && !identityColumns.Contains(c.ColumnName)).ToList();
                using (var cmd = connection.Odbc.CreateCommand())
                {
                    cmd.CommandText = "INSERT INTO " + Quote(baseTable) + " (" + string.Join(", ", cols.Select(c => Quote(c.ColumnName))) +
                                      ") VALUES (" + string.Join(", ", cols.Select(c => "?")) + ")";
                    foreach (DataColumn c in cols) cmd.Parameters.AddWithValue("@" + c.ColumnName, row[c]);
                    cmd.ExecuteNonQuery();
                    if (identityColumns.Count > 0)
                    {
                        cmd.CommandText = "SELECT @@IDENTITY";
                        cmd.Parameters.Clear();
                        row[identityColumns[0]] = cmd.ExecuteScalar();
                    }
                }
            }
            else if (connection != null && row.RowState == DataRowState.Modified)
            {
                throw new NotSupportedException("Only new rows are written back by this Recordset.");
            }
            row.AcceptChanges();
        }

        public void MoveFirst() { pos = 0; }
        public void MoveNext() { if (pos < table.Rows.Count) pos++; }
        public void MovePrevious() { if (pos >= 0) pos--; }
        public void MoveLast() { pos = table.Rows.Count - 1; }

        public void Close()
        {
            State = 0;
            connection = null;
        }

        private static string Quote(string name) { return "\"" + name.Replace("\"", "\"\"") + "\""; }
    }

    // The interop library's class name for the Recordset coclass.
    public class RecordsetClass : Recordset { }

    public class Fields : IEnumerable
    {
        private readonly Recordset owner;
        private readonly Dictionary<string, Field> made = new Dictionary<string, Field>(StringComparer.OrdinalIgnoreCase);
        internal Fields(Recordset owner) { this.owner = owner; }

        public int Count { get { return owner.Table.Columns.Count; } }

        // By position or by name (names match without regard to case, as in ADO).
        public Field this[object Index]
        {
            get
            {
                DataColumn col = Index is string ? owner.Table.Columns[(string)Index] : owner.Table.Columns[Convert.ToInt32(Index)];
                if (col == null) throw new IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.");
                Field f;
                if (!made.TryGetValue(col.ColumnName, out f)) made[col.ColumnName] = f = new Field(owner, col);
                return f;
            }
        }

        public void Append(string Name, DataTypeEnum Type, int DefinedSize = 0, FieldAttributeEnum Attrib = FieldAttributeEnum.adFldUnspecified, object FieldValue = null)
        {
            if (owner.Table.Columns.Contains(Name)) throw new ArgumentException("Field '" + Name + "' already exists.");
            DataColumn col = owner.Table.Columns.Add(Name, Field.ClrType(Type));
            Field f = this[Name];
            f.DefinedSize = DefinedSize;
            if (Attrib != FieldAttributeEnum.adFldUnspecified) f.Attributes = (int)Attrib;
        }

        public IEnumerator GetEnumerator()
        {
            for (int i = 0; i < Count; i++) yield return this[i];
        }
    }

    public class Field
    {
        private readonly Recordset owner;
        private readonly DataColumn column;
        private int? definedSize;
        internal Field(Recordset owner, DataColumn column) { this.owner = owner; this.column = column; }

        public string Name { get { return column.ColumnName; } }
        public object Value
        {
            get { return owner.Current[column]; }
            set { owner.Current[column] = value ?? DBNull.Value; }
        }
        public DataTypeEnum Type { get { return AdoType(column.DataType); } }
        public int DefinedSize
        {
            get { return definedSize ?? column.MaxLength; }
            set { definedSize = value; }
        }
        public int Attributes { get; set; }
        public byte Precision { get; set; }
        public byte NumericScale { get; set; }

        private static readonly Dictionary<Type, DataTypeEnum> Types = new Dictionary<Type, DataTypeEnum>
        {
            { typeof(short), DataTypeEnum.adSmallInt }, { typeof(int), DataTypeEnum.adInteger }, { typeof(long), DataTypeEnum.adBigInt },
            { typeof(byte), DataTypeEnum.adUnsignedTinyInt }, { typeof(float), DataTypeEnum.adSingle }, { typeof(double), DataTypeEnum.adDouble },
            { typeof(decimal), DataTypeEnum.adNumeric }, { typeof(bool), DataTypeEnum.adBoolean }, { typeof(DateTime), DataTypeEnum.adDBTimeStamp },
            { typeof(string), DataTypeEnum.adVarWChar }, { typeof(byte[]), DataTypeEnum.adVarBinary }, { typeof(Guid), DataTypeEnum.adGUID }
        };

        internal static DataTypeEnum AdoType(Type t)
        {
            DataTypeEnum a;
            return Types.TryGetValue(t, out a) ? a : DataTypeEnum.adVariant;
        }

        internal static Type ClrType(DataTypeEnum a)
        {
            if (a == DataTypeEnum.adDecimal || a == DataTypeEnum.adCurrency) return typeof(decimal);
            foreach (var kv in Types) if (kv.Value == a) return kv.Key;
            return typeof(object);
        }
    }
}
