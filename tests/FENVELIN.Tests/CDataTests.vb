<Collection("Repository")>
Public Class CDataTests
    Private ReadOnly conn As String = RepositoryFixture.ConnectionString

    <Fact>
    Public Sub UnderMono_TheConnectionFallsBackToOdbc()
        Assert.Equal("ODBC", New CData(conn).ProviderType)
        ' A SQL Server string names neither an OLE DB provider nor an ODBC driver.
        Assert.Equal("SQL", New CData("Server=127.0.0.1;Database=evdavia;User Id=enterprise;Password=enterprise").ProviderType)
    End Sub

    <Fact>
    Public Sub ExecTransaction_ExecuteScalar_AndGetDataReader_WriteAndReadRows()
        Dim db As New CData(conn)

        db.ExecTransaction("INSERT INTO licence (name, lic_type) VALUES ('RDR1', 7)")
        db.ExecTransaction("INSERT INTO licence (name, lic_type) VALUES ('RDR2', 8)")

        Assert.Equal(15L, CLng(db.ExecuteScalar("SELECT SUM(lic_type) FROM licence WHERE name LIKE 'RDR%'")))
        Dim reader = db.GetDataReader("SELECT name FROM [licence] WHERE name LIKE 'RDR%' ORDER BY name")
        Assert.True(reader.Read())
        Assert.Equal("RDR1", reader.GetString(0))
        Assert.True(reader.Read())
        Assert.False(reader.Read())
    End Sub

    <Fact>
    Public Sub ExecTransaction_RethrowsAFailedStatement_AndTheConnectionStaysUsable()
        Dim db As New CData(conn)

        Assert.ThrowsAny(Of Exception)(Sub() db.ExecTransaction("INSERT INTO no_such_table (x) VALUES (1)"))
        Assert.Equal(1L, CLng(db.ExecuteScalar("SELECT 1")))
    End Sub

    <Fact>
    Public Sub ExecTransaction_RefusesToRunInsideAnOpenTransaction()
        Dim db As New CData(conn)
        db.BeginTrans()

        Dim ex = Assert.Throws(Of Exception)(Sub() db.ExecTransaction("SELECT 1"))

        Assert.Equal("Already in a transaction", ex.Message)
        db.RollBackTrans()
    End Sub

    <Fact>
    Public Sub ExecuteScalarAndGetDataTable_RunInsideAnOpenTransaction_AndCommitKeepsTheRow()
        Dim db As New CData(conn)
        db.BeginTrans()

        db.ExecuteScalar("INSERT INTO licence (name, lic_type) VALUES ('TRN1', 3)")
        Assert.Equal(1, db.GetDataTable("SELECT name FROM licence WHERE name = 'TRN1'").Rows.Count)
        db.CommitTrans()

        Assert.Equal(1L, CLng(New CData(conn).ExecuteScalar("SELECT COUNT(*) FROM licence WHERE name = 'TRN1'")))
    End Sub

    <Fact>
    Public Sub TableExists_FindsRepositoryTables_AndNotOthers()
        Dim db As New CData(conn)

        Assert.True(db.TableExists("tenant_conn_cache"))
        Assert.False(db.TableExists("no_such_table"))
    End Sub

    <Fact>
    Public Sub DoesFieldExist_ReadsTheBracketedTableSchema()
        Dim db As New CData(conn)

        Assert.True(db.DoesFieldExist("report", "post_macros"))
        Assert.False(db.DoesFieldExist("report", "no_such_field"))
    End Sub
End Class
