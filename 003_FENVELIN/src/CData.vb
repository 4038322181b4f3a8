' Wraps one ADO.NET connection, chosen as OLE DB, ODBC or SQL Server from the connection string,
' and runs SQL text through it to return tables, readers, scalars, row lists or schema
' information. The constructor picks the provider once and records it as a text tag, and
' _GetRightAdapter switches on that tag to build a matching adapter. Query methods open the
' connection on demand through _EnsureConnOpen. While a transaction started by BeginTrans is open,
' commands join it and the connection is kept open until CommitTrans or RollBackTrans.
' SQLFormatVal is a shared helper for writing literal values into SQL text.
Imports System.Data.Common
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Data.SqlClient

''' <summary>
''' Generic DB class - it supports OLE-DB, ODBC and SQL Server connections.
''' </summary>
Public Class CData
    ''' <summary>
    ''' Built by GetRightConnectionForConnectionString; its concrete class must match
    ''' mstrProviderType, because _GetRightAdapter casts it by that tag.
    ''' </summary>
    Private mconn As DbConnection
    Private mstrConnStr As String
    ''' <summary>
    ''' Holds "OLEDB", "ODBC" or "SQL", set while the constructor probes the connection string.
    ''' </summary>
    Private mstrProviderType As String
    Private mblnConnected As Boolean
    ''' <summary>
    ''' While mblnInTrans is True, commands are given mtrnTrans and the connection is left open
    ''' after each query.
    ''' </summary>
    Private mtrnTrans As DbTransaction
    Private mblnInTrans As Boolean = False

    ''' <summary>
    ''' Opens the connection first, because BeginTransaction needs an open connection; afterwards
    ''' ExecTransaction refuses to run until the flag is cleared.
    ''' </summary>
    Public Function BeginTrans()
        _EnsureConnOpen()

        mtrnTrans = Connection.BeginTransaction()
        mblnInTrans = True
    End Function
    ''' <summary>
    ''' Needs a prior BeginTrans; the connection stays open, and clearing the flag lets later
    ''' queries close it again.
    ''' </summary>
    Public Function CommitTrans()
        mtrnTrans.Commit()
        mblnInTrans = False
    End Function
    ''' <summary>
    ''' Unlike CommitTrans, this also disposes the transaction and drops the reference.
    ''' </summary>
    Public Function RollBackTrans()
        mtrnTrans.Rollback()
        mblnInTrans = False
        mtrnTrans.Dispose()
        mtrnTrans = Nothing
    End Function

    ''' <summary>
    ''' Nothing or DBNull becomes the bare word Null, and doComma appends ", " for building value
    ''' lists; for example "O'Neil" as eString gives 'O''Neil', and 1234.5 as eNumber gives 1234.5
    ''' even where the current culture uses a decimal comma.
    ''' </summary>
    Public Shared Function SQLFormatVal(ByVal sqlValue As Object, ByVal type As SQLFormatEnum, Optional ByVal doComma As Boolean = False) As String
        Dim shadow As String

        If VarType(sqlValue) = VariantType.Null Or sqlValue Is Nothing Then
            shadow = "Null"
        Else
            If type = SQLFormatEnum.eString Then
                shadow = "'" & sqlValue.ToString().Replace("'", "''") & "'"
            ElseIf type = SQLFormatEnum.eDate Then
                ' DateTime.MinValue stands for no date and is written as Null; the same holds in
                ' all three date branches.
                If sqlValue = DateTime.MinValue Then
                    shadow = "Null"
                Else
                    ' ISO order, which every database here reads whatever its language.
                    shadow = "'" & CDate(sqlValue).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"
                End If
            ElseIf type = SQLFormatEnum.eDateTime Then
                If sqlValue = DateTime.MinValue Then
                    shadow = "Null"
                Else
                    shadow = "'" & CDate(sqlValue).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"
                End If
            ElseIf type = SQLFormatEnum.eDateOnly Then
                If sqlValue = DateTime.MinValue Then
                    shadow = "Null"
                Else
                    ' Only the date part is written, so any time of day is dropped.
                    shadow = "'" & CDate(sqlValue).ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & "'"
                End If
            ElseIf type = SQLFormatEnum.eNumber Then
                ' Values that IsEnumValue accepts go through CLng, so a member whose value is 3 is
                ' written as 3 rather than as its name.
                If IsEnumValue(sqlValue) Then
                    shadow = CLng(sqlValue).ToString()
                Else
                    shadow = Convert.ToString(sqlValue, Globalization.CultureInfo.InvariantCulture)
                End If
            Else
                ' Every alias maps to one of the five values above, so only a number outside them
                ' reaches this branch.
                Throw New Exception("Invalid type passed to SQLFormatVal")
            End If
        End If
        If doComma = True Then
            shadow = shadow & ", "
        End If
        Return shadow
    End Function

    ''' <summary>
    ''' Marked obsolete with error set, so any use of Mode fails to compile.
    ''' </summary>
    <Obsolete("(TB) - No longer supported in ADO.NET - havent been able to figure out an equivalent or whether it is even necesarry anymore", True)> _
    Public Property Mode() As Long
        Get

        End Get
        Set(ByVal Value As Long)

        End Set
    End Property

    ''' <summary>
    ''' The branches compare by value, so an alias such as SQLNumber formats exactly like eNumber.
    ''' </summary>
    Public Enum SQLFormatEnum
        eString = 1
        eNumber = 2
        eDate = 3
        eDateTime = 4
        eDateOnly = 5
        ' The names the callers in other parts use for the same five formats.
        SQLFormatString = eString
        StringFormat = eString
        eALString = eString
        eStringFormat = eString
        eText = eString
        TextType = eString
        SQL_TEXT = eString
        SQLString = eString
        eVarChar = eString
        Text = eString
        [String] = eString
        SQLNumber = eNumber
        NumberFormat = eNumber
        eNumber_WithoutSingleQuotes = eNumber
        eLong = eNumber
        eALIntNotNull = eNumber
        NumberType = eNumber
        eNumeric = eNumber
        SQL_INTEGER = eNumber
        SQLFormatNumber = eNumber
        sqlFormatLong = eNumber
        sqlInteger = eNumber
        sqlNumeric = eNumber
        eNumericFormat = eNumber
        eBoolean = eNumber
        NUMBER = eNumber
        eALDate = eDate
        sqlDate = eDate
        SQL_DATE = eDate
        sqlFormatDate = eDate
        DateFormat = eDate
        sqlFormatDateTime = eDateTime
    End Enum
    ''' <summary>
    ''' Only picks the provider; the connection is not opened until a query needs it.
    ''' </summary>
    Public Sub New(ByVal connectionString As String)

        mconn = Nothing
        mstrConnStr = connectionString

        Try
            ' Probing failures reach the caller unchanged through the rethrow below.
            mconn = GetRightConnectionForConnectionString(connectionString)
        Catch ex As Exception
            'We couldnt figure out if this is a ODBC or a OLEDB or a SQL connectionstring 
            Throw
        End Try

        mblnConnected = False
    End Sub

    Public ReadOnly Property ConnectionString() As String
        Get
            Return mstrConnStr
        End Get
    End Property

    Public ReadOnly Property ProviderType() As String
        Get
            Return mstrProviderType
        End Get
    End Property

    ''' <summary>
    ''' Tries OLE DB when "Provider=" appears anywhere in the string, then ODBC when "Driver=" or
    ''' "DSN=" appears, and otherwise SQL Server; each thrown ArgumentException just passes control
    ''' to the next catch. For example, "Server=x;Database=y;Integrated Security=true" has none of
    ''' these keywords and becomes a SqlConnection. A string containing both Provider= and Driver=
    ''' is taken as OLE DB, because that check comes first.
    ''' </summary>
    Private Function GetRightConnectionForConnectionString(ByVal connString As String) As DbConnection
        Try
            ' A string without a provider is no OLE DB string, as OleDbConnection itself would say;
            ' under Mono the half-made OleDbConnection's finalizer would end the process.
            If connString.IndexOf("Provider=", StringComparison.OrdinalIgnoreCase) < 0 Then Throw New ArgumentException("No OLE DB provider")
            Dim con As New OleDbConnection(connString)
            mstrProviderType = "OLEDB"
            Return con

        Catch obException As System.Exception
            Try
                ' Likewise a string without a driver or DSN is no ODBC string: a SQL Server one goes on.
                If connString.IndexOf("Driver=", StringComparison.OrdinalIgnoreCase) < 0 AndAlso connString.IndexOf("DSN=", StringComparison.OrdinalIgnoreCase) < 0 Then Throw New ArgumentException("No ODBC driver")
                Dim con As New OdbcConnection(connString)
                mstrProviderType = "ODBC"
                Return con

            Catch odbcException As System.Exception
                Try
                    Dim con As New SqlConnection(connString)
                    mstrProviderType = "SQL"
                    Return con
                Catch sqlException As System.Exception
                    ' A string that SqlConnection rejects too goes back to the caller.
                    Throw
                End Try
            End Try
        End Try
    End Function


    Public ReadOnly Property Connection() As DbConnection
        Get
            Return mconn
        End Get
    End Property

    ''' <summary>
    ''' Closes the connection if it is open and drops it; errors are swallowed through On Error.
    ''' Afterwards Connection returns Nothing, so the instance cannot run further queries.
    ''' </summary>
    Public Sub DisConnect()
        On Error GoTo L0
        If Not (mconn Is Nothing) Then
            If Me.mconn.State = ConnectionState.Open Then
                mconn.Close()
            End If
            mconn = Nothing
            mblnConnected = False
        End If
Lx:
        Exit Sub
L0:

        GoTo Lx

    End Sub

    Public ReadOnly Property Connected() As Boolean
        Get
            Return mblnConnected
        End Get
    End Property

    ''' <summary>
    ''' Only acts for ODBC: it replaces mconn with a new OdbcConnection built from the same string
    ''' so the timeout can be set; any error is ignored through On Error.
    ''' </summary>
    Private Sub TrySetConnectionTimeout(ByVal Limit As Long)
        On Error Resume Next
        If (mstrProviderType = "ODBC") Then
            Dim newc As OdbcConnection = New OdbcConnection(ConnectionString)
            newc.ConnectionTimeout = Limit
            mconn = newc
        End If

    End Sub

    ''' <summary>
    ''' Runs one statement in its own transaction, committing on success and rolling back on
    ''' failure, and always closes the connection afterwards. It throws at once if a BeginTrans
    ''' transaction is open.
    ''' </summary>
    Public Sub ExecTransaction(ByVal strSQL As String)
        _EnsureConnOpen()
        If mblnInTrans Then
            Throw New Exception("Already in a transaction")
        End If

        ' Holds the failure so the Finally block can dispose and close before the exception is
        ' rethrown.
        Dim initException As Exception
        Dim cmd As DbCommand = Connection.CreateCommand()
        cmd.CommandText = strSQL
        Dim trans As DbTransaction
        Try
            trans = Connection.BeginTransaction()
            cmd.Transaction = trans

            cmd.ExecuteNonQuery()
            trans.Commit()
        Catch ex As Exception
            initException = ex
            trans.Rollback()
        Finally

            cmd.Dispose()
            trans.Dispose()
            Connection.Close()
            cmd = Nothing
            trans = Nothing

            If Not initException Is Nothing Then
                Throw initException
            End If

        End Try


    End Sub

    ''' <summary>
    ''' Any provider type other than SQL or OLEDB is treated as ODBC. The command joins the open
    ''' transaction, if any.
    ''' </summary>
    Private Function _GetRightAdapter(ByVal strSQL As String) As IDataAdapter
        ' The command is created against the connection but not opened here, so callers run
        ' _EnsureConnOpen before filling.
        Select Case Me.ProviderType
            Case "SQL"
                Return New SqlDataAdapter(New SqlCommand(strSQL, DirectCast(Connection, SqlConnection), If(mblnInTrans, mtrnTrans, Nothing)))
            Case "OLEDB"
                Return New OleDbDataAdapter(New OleDbCommand(strSQL, DirectCast(Connection, OleDbConnection), If(mblnInTrans, mtrnTrans, Nothing)))
            Case Else 'ODBC
                Return New OdbcDataAdapter(New OdbcCommand(strSQL, DirectCast(Connection, OdbcConnection), If(mblnInTrans, mtrnTrans, Nothing)))
        End Select

    End Function


    ''' <summary>
    ''' Opens the connection lazily for every query method; calling it while the connection is open
    ''' does nothing.
    ''' </summary>
    Private Sub _EnsureConnOpen()
        If (mconn.State <> ConnectionState.Open) Then
            mconn.Open()
        End If
    End Sub

    Private Sub _CloseConn()
        mconn.Close()
    End Sub

    ''' <summary>
    ''' Built on GetDataTable, creating a data reader from the resulting table.
    ''' Provider data reader is not supported in ADO.NET. The DataTable object has CreateDataReader function which return DataTableReader. 
    ''' You may also use the IDataReader Interface to refer to the DataTableReader or its super type OLEDBDataReader, SQLDataReader or ODBCDataReader
    ''' </summary>
    ''' <param name="strSQL"></param>
    ''' <returns></returns>
    Public Function GetDataReader(ByVal strSQL As String) As IDataReader
        'Provider data reader is not supported in ADO.NET. The DataTable object has 
        'CreateDataReader function which return DataTableReader. You may also use 
        'the IDataReader Interface to refer to the DataTableReader or its 
        'super type OLEDBDataReader, SQLDataReader or ODBCDataReader

        Dim dat As DataTable = GetDataTable(strSQL)

        ' The table is fully loaded, and the connection closed outside a transaction, before the
        ' reader is handed out, so the reader does not hold the connection.
        Return dat.CreateDataReader

    End Function

    ''' <summary>
    ''' Returns the first column of the first row and joins the open transaction, if any.
    ''' </summary>
    Public Function ExecuteScalar(ByVal strSQL As String) As Object
        _EnsureConnOpen()
        Dim oCmd As DbCommand = Connection.CreateCommand()
        oCmd.CommandText = strSQL
        If mblnInTrans Then oCmd.Transaction = mtrnTrans
        Dim val As Object = oCmd.ExecuteScalar
        ' Closing would roll an open transaction back.
        If Not mblnInTrans Then Connection.Close()
        Return val
    End Function

    ''' <summary>
    ''' Builds the adapter before opening the connection, fills a DataSet and returns only its first
    ''' table, or Nothing when the statement yields no result set.
    ''' </summary>
    Public Function GetDataTable(ByVal strSQL As String) As DataTable
        Dim ds As New DataSet
        Dim da As System.Data.Common.DataAdapter

        da = _GetRightAdapter(strSQL)
        _EnsureConnOpen()
        da.Fill(ds)
        If Not mblnInTrans Then Connection.Close()

        If ds.Tables.Count > 0 Then
            Return ds.Tables(0)
        End If
        Return Nothing
    End Function




    ''' <summary>
    ''' Reads the provider's "Tables" schema collection, keeps the rows whose TABLE_TYPE is exactly
    ''' 'TABLE', and takes column index 2 of each row as the table name.
    ''' </summary>
    Public Function GetSchema_Tables() As String()


        _EnsureConnOpen()

        Dim arrStr() As String = Nothing 'Array of string(s)
        Dim IDatReader As System.Data.IDataReader
        Dim datt As System.Data.DataView 'Data view on out DataTable


        Dim dtSchema As DataTable = mconn.GetSchema("Tables")

        datt = New DataView(dtSchema)
        datt.RowFilter = "TABLE_TYPE='TABLE'"

        IDatReader = (datt.ToTable().CreateDataReader())

        Dim nCount As Integer
        nCount = 1
        While (IDatReader.Read())
            ' ReDim Preserve grows the array by one slot for each name read.
            ReDim Preserve arrStr(nCount)
            arrStr(nCount - 1) = CType(IDatReader(2), String)
            nCount = nCount + 1
        End While

        If Not mblnInTrans Then Connection.Close()


        Return arrStr


    End Function

    ''' <summary>
    ''' Returns one Object array per row, with values in column order; the rows come through
    ''' GetDataReader, so they are already in memory.
    ''' </summary>
    Public Function GetDataArrayList(ByVal SQL As String) As System.Collections.ArrayList

        Dim pData As New CData(mstrConnStr)
        Dim pDRD As System.Data.IDataReader = GetDataReader(SQL)

        GetDataArrayList = GetArrayFromReader(pDRD)
        pData.Connection.Close() 'Close the connection when read is complete
        pData = Nothing
    End Function

    ''' <summary>
    ''' Allocates a new array for each row, because ArrayList stores references and a shared buffer
    ''' would leave every entry holding the last row's values.
    ''' </summary>
    Private Function GetArrayFromReader(ByVal drd As System.Data.IDataReader) As System.Collections.ArrayList
        Dim pVals(drd.FieldCount - 1) As Object
        Dim pGrid As New ArrayList
        While drd.Read
            Dim pRow(drd.FieldCount - 1) As Object
            ' GetValues returns the count of values copied, which converts to True when nonzero.
            If drd.GetValues(pRow) Then
                pGrid.Add(pRow)
            End If
        End While

        Return pGrid

    End Function

    ''' <summary>
    ''' The "where 1=0" query returns no rows but the full column layout, and AddWithKey also loads
    ''' key information onto the columns. The name is bracketed with any ] doubled, so a]b becomes
    ''' [a]]b]. The connection is left open.
    ''' </summary>
    Public Function GetSchema_TableColumns(ByVal tableName As String) As DataColumn()
        Dim arrResult As System.Collections.Generic.List(Of DataColumn)
        Dim ds As New DataSet
        Dim da As System.Data.Common.DataAdapter
        Dim dt As New DataTable
        Dim dtSchema As DataTable

        arrResult = New System.Collections.Generic.List(Of DataColumn)

        dtSchema = New DataTable("TheTable")
        _EnsureConnOpen()
        da = _GetRightAdapter("select * from [" & Replace(tableName, "]", "]]") & "] where 1=0")

        da.MissingSchemaAction = System.Data.MissingSchemaAction.AddWithKey
        da.Fill(ds) 'Populate a dataset with the missing schema
        If ds.Tables.Count > 0 Then
            dt = ds.Tables(0)
            Dim i As Short 'Our iterator
            For i = 0 To dt.Columns.Count - 1
                arrResult.Add(dt.Columns(i))
            Next

        End If

        Return arrResult.ToArray()
    End Function

    ''' <summary>
    ''' The table name is inserted without brackets, so the caller must pass a form the database
    ''' accepts; FillSchema loads structure only. The result stays Nothing when no table comes back.
    ''' </summary>
    Public Function GetSchema_TableFields(ByVal tableName As String) As String()
        Dim arrStr() As String 'Array of string(s)
        Dim ds As New DataSet
        Dim da As System.Data.Common.DataAdapter
        Dim dt As New DataTable
        Dim dtColumn As DataColumn
        _EnsureConnOpen()
        da = _GetRightAdapter("select * from " & tableName)
        da.FillSchema(ds, SchemaType.Source)
        If ds.Tables.Count > 0 Then
            dt = ds.Tables(0)
            Dim nCount As Integer
            nCount = 1
            For Each dtColumn In dt.Columns
                ReDim Preserve arrStr(nCount)
                arrStr(nCount - 1) = dtColumn.ColumnName
                nCount = nCount + 1
            Next
        End If
        Return arrStr

    End Function

    ''' <summary>
    ''' Uses the same empty "where 1=0" query as GetSchema_TableColumns, then looks the field up by
    ''' name among the returned columns.
    ''' </summary>
    Public Function DoesFieldExist(ByVal tableName As String, ByVal fieldName As String) As Boolean
        Dim ds As New DataSet
        Dim da As System.Data.Common.DataAdapter
        Dim dt As New DataTable
        Dim dtColumn As DataColumn
        Dim dtSchema As DataTable
        Dim arrResult As List(Of DataColumn)


        arrResult = New List(Of DataColumn)

        dtSchema = New DataTable("TheTable")

        _EnsureConnOpen()
        da = _GetRightAdapter("select * from [" & Replace(tableName, "]", "]]") & "] where 1=0")

        da.MissingSchemaAction = System.Data.MissingSchemaAction.AddWithKey
        da.Fill(ds) 'Populate a dataset with the missing schema
        If ds.Tables.Count > 0 Then
            dt = ds.Tables(0)
            Return dt.Columns.IndexOf(fieldName) >= 0
        End If
        ' In a Boolean function, Nothing converts to False.
        Return Nothing
    End Function


    Public Sub ExecSP(ByVal SPName As String, ByVal InParams() As String, ByVal OutParams() As String)

    End Sub

    ''' <summary>
    ''' The restrictions are catalog, schema and table name in that order; Nothing in the first two
    ''' leaves them unrestricted, so only the name filters.
    ''' </summary>
    Public Function TableExists(ByVal Name As String) As Boolean
        _EnsureConnOpen()

        Dim rest() As String
        ReDim rest(2)
        rest(0) = Nothing
        rest(1) = Nothing
        rest(2) = Name
        Dim dtret As DataTable
        Try
            dtret = Connection.GetSchema("TABLES", rest)
        Catch ex As ArgumentNullException
            ' Mono's OdbcConnection has no schema collections: the information_schema view answers instead.
            Dim cmd As DbCommand = Connection.CreateCommand()
            If mblnInTrans Then cmd.Transaction = mtrnTrans
            cmd.CommandText = "SELECT COUNT(*) FROM information_schema.tables WHERE table_name = ? AND (table_schema = ? OR table_catalog = ?)"
            For Each strVal As String In New String() {Name, Connection.Database, Connection.Database}
                Dim prm As DbParameter = cmd.CreateParameter()
                prm.Value = strVal
                cmd.Parameters.Add(prm)
            Next
            ' COUNT(*) is converted with CLng, so any matching row means the table exists.
            Return CLng(cmd.ExecuteScalar()) > 0
        End Try
        ' Any row returned by the schema call counts, whatever its TABLE_TYPE.
        If dtret.Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

End Class
