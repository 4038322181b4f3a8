''' <summary>
''' A fresh repository database for the tests, made from the schema file that ships with FENVELIN;
''' each test assembly has its own (evdavia_ixtabex_tests, evdavia_ralvorix_tests).
''' </summary>
Public Class RepositoryFixture
    Public Shared ReadOnly DatabaseName As String = "evdavia_" & GetType(RepositoryFixture).Assembly.GetName().Name.Replace(".", "_").ToLower()
    Public Const ServerConnectionString As String = "Driver={MariaDB Unicode};Server=127.0.0.1;Port=3306;Uid=enterprise;Pwd=enterprise;InitStmt=SET sql_mode='MSSQL,IGNORE_SPACE'"
    Public Shared ReadOnly ConnectionString As String = ServerConnectionString & ";Database=" & DatabaseName

    Public Sub New()
        Dim server As New CData(ServerConnectionString)
        server.ExecTransaction("DROP DATABASE IF EXISTS " & DatabaseName)
        server.ExecTransaction("CREATE DATABASE " & DatabaseName)
        Dim db As New CData(ConnectionString)
        Dim lines = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema", "repository.sql"))
        Dim script As String = String.Join(vbLf, lines.Where(Function(l) Not l.StartsWith("--")))
        For Each statement As String In script.Split({";" & vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If statement.Trim() <> "" Then db.ExecTransaction(statement)
        Next
    End Sub
End Class

<CollectionDefinition("Repository")>
Public Class RepositoryCollection
    Implements ICollectionFixture(Of RepositoryFixture)
End Class

''' <summary>
''' A tenant row of the repository, as the parts write their data entities.
''' </summary>
Public Class TenantEntity
    Inherits CDataEntity
    Private mstrCode As String
    Private mstrName As String

    Public Sub New(ByVal connectionString As String)
        MyBase.New("tenant", "id", "ID", connectionString, True)
    End Sub

    Public Property Code() As String
        Get
            Return mstrCode
        End Get
        Set(ByVal value As String)
            mstrCode = value
        End Set
    End Property

    Public Shadows Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal value As String)
            mstrName = value
        End Set
    End Property

    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("code", "Code")
        AddFieldPropertyMap("name", "Name")
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Public Overrides Function GetNewInstance() As Object
        Return New TenantEntity(ConnectionString)
    End Function

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        Me.MasterRelation = masterRelation
        Return Me
    End Function

    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub
End Class
