''' <summary>
''' Entity for tenant_conn_cache rows. TenantName and ConnTypeName are not mapped columns; they are
''' looked up when TenantId or ConnTypeId is set.
''' </summary>
Public Class cTenantConnCache
    Inherits FENVELIN.CDataEntity

    ''' <summary>
    ''' Backing field for TenantId, used under this spelling by both accessors; a set of TenantId
    ''' also refreshes gTenantName through LoadTenant.
    ''' </summary>
    Private gTentantId As Integer
    Private gTenantName As String
    Private gConnTypeId As Integer
    Private gConnTypeName As String
    Private gDBServer As String
    Private gDBCatalog As String
    Private gDBUId As String
    Private gDBPswd As String

#Region " Property Definitions "

    Public Property TenantId() As Integer
        Get
            Return gTentantId
        End Get
        Set(ByVal Value As Integer)
            ' The id is stored before the lookup, so it is kept even when no tenant matches; in
            ' that case TenantName keeps whatever value it held before.
            gTentantId = Value

            'Load tenant data object (cache the data)
            LoadTenant(Value)

        End Set
    End Property

    Public Property TenantName() As String
        Get
            Return gTenantName
        End Get
        Set(ByVal Value As String)
            gTenantName = Value
        End Set
    End Property


    Public Property ConnTypeId() As Integer
        Get
            Return gConnTypeId
        End Get
        Set(ByVal Value As Integer)
            gConnTypeId = Value

            ' Same pattern as TenantId: each set runs one CSAASConnectionType lookup, and if
            ' GetByID fails ConnTypeName is left unchanged.
            LoadConnType(Value)

        End Set
    End Property

    Public Property ConnTypeName() As String
        Get
            Return gConnTypeName
        End Get
        Set(ByVal Value As String)
            gConnTypeName = Value
        End Set
    End Property

    Public Property DBServer() As String
        Get
            Return gDBServer
        End Get
        Set(ByVal Value As String)
            gDBServer = Value
        End Set
    End Property

    Public Property DBCatalog() As String
        Get
            Return gDBCatalog
        End Get
        Set(ByVal Value As String)
            gDBCatalog = Value
        End Set
    End Property

    Public Property DBUId() As String
        Get
            Return gDBUId
        End Get
        Set(ByVal Value As String)
            gDBUId = Value
        End Set
    End Property

    Public Property DBPswd() As String
        Get
            Return gDBPswd
        End Get
        Set(ByVal Value As String)
            ' This value is the encrypted text exactly as held in db_pswd; nothing in this class
            ' decrypts it except the DBPswdNoAccess getter.
            gDBPswd = Value
        End Set
    End Property

    ''' <summary>
    ''' Grid-facing password column. The getter decrypts only to count the characters and returns
    ''' one "*" per character, so a 6-character password shows as "******". The setter stores the
    ''' encrypted form.
    ''' </summary>
    Public Property DBPswdNoAccess() As String

        Get

            Dim intLen As Integer
            Dim strPswd As String
            Dim intCount As Integer

            ' Decrypt is called only to learn the plain-text length; the plain text is overwritten
            ' with "" on the next lines before anything is returned.
            strPswd = modDBPasswords.Decrypt(Me.DBPswd)

            intLen = strPswd.Length

            strPswd = ""
            ' For a length of 0 the loop body never runs and the mask is an empty string.
            For intCount = 1 To intLen
                strPswd = strPswd & "*"
            Next

            Return strPswd

        End Get

        Set(ByVal value As String)

            ' Empty or null input clears the stored password instead of encrypting an empty
            ' string.
            If String.IsNullOrEmpty(value) Then
                DBPswd = ""
            Else
                DBPswd = modDBPasswords.Encrypt(value)
            End If

        End Set


    End Property

#End Region

    Public Sub New(ByVal ConnectionString As String)

        ' Passes the table name, key column "id", key property "Id" and the connection string to
        ' the base entity.
        MyBase.New("tenant_conn_cache", "id", "Id", ConnectionString, True)

    End Sub

    Private Sub LoadTenant(ByVal TId As Integer)

        ' A new cTenant is created on every call and dropped afterwards, so no tenant data is kept
        ' between sets of TenantId.
        Dim objTenant As New cTenant(Me.ConnectionString)

        If objTenant.GetByID(TId) Then

            Me.TenantName = objTenant.Name

        End If

        objTenant = Nothing

    End Sub

    Private Sub LoadConnType(ByVal CId As Integer)

        ' Uses this entity's own connection string, so the connection type is looked up in the
        ' same database as the tenant_conn_cache row.
        Dim objConnType As New CSAASConnectionType(Me.ConnectionString)

        If objConnType.GetByID(CId) Then

            Me.ConnTypeName = objConnType.Name

        End If

        objConnType = Nothing

    End Sub

    ''' <summary>
    ''' Accepts and discards any object, since this entity has no child collection.
    ''' </summary>
    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub

    Public Overrides Function GetNewInstance() As Object
        ' The new instance shares only the connection string; none of the field values are copied.
        Return New cTenantConnCache(Me.ConnectionString)
    End Function


    Protected Overrides Sub SetChildObjectExposers()
        'Do nothing
    End Sub

    ''' <summary>
    ''' db_pswd holds the encrypted text. Plain text goes in through DBPswdNoAccess only.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()

        ' Each pair links a column to a property by its name as a string, so renaming a property
        ' means changing the string here too.
        AddFieldPropertyMap("tenant_id", "TenantId", FENVELIN.CData.SQLFormatEnum.NUMBER)
        AddFieldPropertyMap("conn_type_id", "ConnTypeId", FENVELIN.CData.SQLFormatEnum.NUMBER)
        AddFieldPropertyMap("db_server", "DBServer", FENVELIN.CData.SQLFormatEnum.STRING)
        AddFieldPropertyMap("db_catalog", "DBCatalog", FENVELIN.CData.SQLFormatEnum.STRING)
        AddFieldPropertyMap("db_uid", "DBUId", FENVELIN.CData.SQLFormatEnum.STRING)
        AddFieldPropertyMap("db_pswd", "DBPswd", FENVELIN.CData.SQLFormatEnum.STRING)

    End Sub

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        ' Returns Nothing because this entity has no master relation.
        Return Nothing
    End Function

End Class
