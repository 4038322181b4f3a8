Option Strict Off
Option Explicit On

Imports FENVELIN

''' <summary>
''' Browsable list of report data connections (connection_info with its connection_type). Its
''' ConnectionString is the one the reports' data is read through: the type's format with
''' %SERVER%, %CAT%, %UID% and %PWD% replaced by the connection's values and @APPPATH@ by the
''' program's folder. Refresh must run before any other member, because they all read dvData.
''' </summary>
Friend Class CCon
    Implements IBrowsable

    Private mstrReposConnectionString As String
    Private dvData As DataView
    Private miCurrRow As Integer
    Private moParent As IBrowsable
    Private mlngThisConnection As Long

    Public Sub New(ByVal ConnectionString As String)
        mstrReposConnectionString = ConnectionString
        If IsNothing(GConfig) Then GConfig = New CConfiguration(ConnectionString)
    End Sub

    ''' <summary>
    ''' Limits the next Refresh to this connection; 0 lists them all.
    ''' </summary>
    Public WriteOnly Property ThisConnection() As Integer
        Set(ByVal Value As Integer)
            mlngThisConnection = Value
        End Set
    End Property

    Public ReadOnly Property ConnectionString() As String
        Get
            Dim strConn As String = MapNull(dvData.Item(miCurrRow).Item("format"), "")
            strConn = Replace(strConn, "%SERVER%", MapNull(dvData.Item(miCurrRow).Item("server"), ""))
            strConn = Replace(strConn, "%CAT%", MapNull(dvData.Item(miCurrRow).Item("catalog"), ""))
            strConn = Replace(strConn, "%UID%", MapNull(dvData.Item(miCurrRow).Item("uid"), ""))
            strConn = Replace(strConn, "%PWD%", MapNull(dvData.Item(miCurrRow).Item("pwd"), ""))
            strConn = Replace(strConn, "@APPPATH@", AppDomain.CurrentDomain.BaseDirectory)
            Return strConn & MapNull(dvData.Item(miCurrRow).Item("conn_suffix"), "")
        End Get
    End Property

    ''' <summary>
    ''' The type's date and time format when the connection asks for it (use_date_time_format),
    ''' else its date format.
    ''' </summary>
    Public ReadOnly Property DateFormatMask() As String
        Get
            If MapNull(dvData.Item(miCurrRow).Item("use_date_time_format"), 0) <> 0 Then
                Return MapNull(dvData.Item(miCurrRow).Item("datetime_format"), "")
            Else
                Return MapNull(dvData.Item(miCurrRow).Item("date_format"), "")
            End If
        End Get
    End Property

    Public ReadOnly Property DateDelimiter() As String
        Get
            Return MapNull(dvData.Item(miCurrRow).Item("datetime_delimeter"), "")
        End Get
    End Property

    Private Sub IBrowsable_Refresh() Implements IBrowsable.Refresh
        Dim strSQL As String
        strSQL = "SELECT ci.*, ct.format, ct.date_format, ct.datetime_format, ct.datetime_delimeter, ct.conn_suffix " & _
                 "FROM connection_info ci INNER JOIN connection_type ct ON ci.connection_type_id = ct.id"
        If mlngThisConnection <> 0 Then strSQL = strSQL & " WHERE ci.id = ?"
        strSQL = strSQL & " ORDER BY ci.name, ci.id"
        Dim oCmd As New Odbc.OdbcCommand(strSQL, New Odbc.OdbcConnection(GConfig.SVDConnectionString))
        If mlngThisConnection <> 0 Then oCmd.Parameters.AddWithValue("id", mlngThisConnection)
        Dim dtData As New DataTable
        Call New Odbc.OdbcDataAdapter(oCmd).Fill(dtData)
        dvData = dtData.DefaultView
        miCurrRow = 0
    End Sub

    Private Function IBrowsable_SSeek(ByVal ID As Long) As Boolean Implements IBrowsable.SSeek
        miCurrRow = -1
        While Not IBrowsable_SSeek And miCurrRow < dvData.Count - 1
            miCurrRow = miCurrRow + 1
            If dvData.Item(miCurrRow).Item("id") = ID Then IBrowsable_SSeek = True
        End While
    End Function

    Private ReadOnly Property IBrowsable_Children() As IBrowsable Implements IBrowsable.Children
        Get
            Return Nothing
        End Get
    End Property

    Private ReadOnly Property IBrowsable_EOF() As Boolean Implements IBrowsable.EOF
        Get
            Return miCurrRow = dvData.Count
        End Get
    End Property

    Private Property IBrowsable_Parent() As IBrowsable Implements IBrowsable.Parent
        Get
            Return moParent
        End Get
        Set(ByVal Value As IBrowsable)
            moParent = Value
        End Set
    End Property

    Private ReadOnly Property IBrowsable_Name() As String Implements IBrowsable.Name
        Get
            Return CStr(dvData.Item(miCurrRow).Item("name"))
        End Get
    End Property

    Private ReadOnly Property IBrowsable_ID() As Integer Implements IBrowsable.ID
        Get
            Return CInt(dvData.Item(miCurrRow).Item("id"))
        End Get
    End Property

    Private ReadOnly Property IBrowsable_raw_data() As DataRowView Implements IBrowsable.raw_data
        Get
            Return dvData.Item(miCurrRow)
        End Get
    End Property

    Private ReadOnly Property IBrowsable_NoData() As Boolean Implements IBrowsable.NoData
        Get
            Return dvData.Count = 0
        End Get
    End Property

    Private Sub IBrowsable_MoveFirst() Implements IBrowsable.MoveFirst
        miCurrRow = 0
    End Sub

    Private Sub IBrowsable_MoveLast() Implements IBrowsable.MoveLast
        miCurrRow = dvData.Count - 1
    End Sub

    Private Sub IBrowsable_MoveNext() Implements IBrowsable.MoveNext
        miCurrRow = miCurrRow + 1
    End Sub

    Private Sub IBrowsable_MovePrevious() Implements IBrowsable.MovePrevious
        miCurrRow = miCurrRow - 1
    End Sub

    Private Function IBrowsable_CastMe() As Object Implements IBrowsable.CastMe
        Return New ICast().CastXConnection(Me)
    End Function

End Class
