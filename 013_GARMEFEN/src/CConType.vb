Option Strict Off
Option Explicit On

Imports FENVELIN

''' <summary>
''' Browsable list of connection types (connection_type): their drivers and what their SQL
''' supports (literals_support, distinct_support, ...), read through raw_data. Refresh must run
''' before any other member, because they all read dvData.
''' </summary>
Friend Class CConType
    Implements IBrowsable

    Private dvData As DataView
    Private miCurrRow As Integer
    Private moParent As IBrowsable
    Private mlngThisConnectionType As Long

    Public Sub New(ByVal ConnectionString As String)
        If IsNothing(GConfig) Then GConfig = New CConfiguration(ConnectionString)
    End Sub

    ''' <summary>
    ''' Limits the next Refresh to this connection type; 0 lists them all.
    ''' </summary>
    Public WriteOnly Property ThisConnectionType() As Integer
        Set(ByVal Value As Integer)
            mlngThisConnectionType = Value
        End Set
    End Property

    Private Sub IBrowsable_Refresh() Implements IBrowsable.Refresh
        Dim strSQL As String = "SELECT * FROM connection_type"
        If mlngThisConnectionType <> 0 Then strSQL = strSQL & " WHERE id = ?"
        strSQL = strSQL & " ORDER BY name, id"
        Dim oCmd As New Odbc.OdbcCommand(strSQL, New Odbc.OdbcConnection(GConfig.SVDConnectionString))
        If mlngThisConnectionType <> 0 Then oCmd.Parameters.AddWithValue("id", mlngThisConnectionType)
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

    Public ReadOnly Property raw_data() As DataRowView Implements IBrowsable.raw_data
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
        Return Me
    End Function

End Class
