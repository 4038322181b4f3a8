<Collection("Repository")>
Public Class DataEntityTests
    Private ReadOnly conn As String = RepositoryFixture.ConnectionString

    Private Function NewTenant(ByVal code As String, ByVal name As String) As TenantEntity
        Dim t As New TenantEntity(conn)
        t.Code = code
        t.Name = name
        t.Save()
        Return t
    End Function

    <Fact>
    Public Sub Save_OfANewEntity_InsertsTheRowAndTakesItsNewId()
        Dim t = NewTenant("INS", "Inserted")

        Assert.True(t.ID > 0)
        Assert.Equal(CDataEntity.RecordState.eUpdateable, t.EditState)
        Assert.Equal("Inserted", RepositoryFixture.Scalar("SELECT name FROM tenant WHERE id = ?", t.ID))
        Assert.True(NewTenant("INS2", "Second").ID > t.ID)
    End Sub

    <Fact>
    Public Sub GetByID_LoadsTheFields_AndFindsNoMissingRow()
        Dim id = NewTenant("LOAD", "Loaded it's").ID

        Dim t As New TenantEntity(conn)
        Assert.True(t.GetByID(id))
        Assert.Equal("LOAD", t.Code)
        Assert.Equal("Loaded it's", t.Name)
        Assert.Equal(id, t.ID)
        Assert.False(New TenantEntity(conn).GetByID(id + 1000))
    End Sub

    <Fact>
    Public Sub Save_OfALoadedEntity_UpdatesItsRow()
        Dim id = NewTenant("UPD", "Before").ID
        Dim t As New TenantEntity(conn)
        t.GetByID(id)

        t.Name = "After"
        t.Save()

        Dim again As New TenantEntity(conn)
        again.GetByID(id)
        Assert.Equal("After", again.Name)
        Assert.Equal("UPD", again.Code)
    End Sub

    <Fact>
    Public Sub Save_OfALoadedEntityThatIsNotUpdateable_Throws()
        Dim r As New RoleEntity(conn, False)
        r.Name = "Fixed"
        r.Save()
        Dim loaded As New RoleEntity(conn, False)
        loaded.GetByID(r.ID)

        loaded.Name = "Changed"
        Assert.Throws(Of Exception)(Sub() loaded.Save())
    End Sub

    <Fact>
    Public Sub DeleteCurrent_RemovesTheRow()
        Dim t = NewTenant("DEL", "Deleted")

        t.DeleteCurrent()

        Assert.False(New TenantEntity(conn).GetByID(t.ID))
    End Sub

    <Fact>
    Public Sub AnIdColumnNamedOtherThanItsProperty_IsUsedToSaveSearchAndDelete()
        RepositoryFixture.Exec("CREATE TABLE IF NOT EXISTS renamed_id (row_id INT NOT NULL AUTO_INCREMENT PRIMARY KEY, label VARCHAR(50))")
        Dim r As New RenamedIdEntity(conn)
        r.Label = "Renamed"
        r.Save()

        Dim found = New RenamedIdEntity(conn).GetSearchedListOf(New Object(,) {{"ID"}, {r.ID}})
        Assert.Equal("Renamed", Assert.Single(found.Cast(Of RenamedIdEntity)()).Label)

        r.DeleteCurrent()
        Assert.Equal(0L, CLng(RepositoryFixture.Scalar("SELECT COUNT(*) FROM renamed_id WHERE row_id = ?", r.ID)))
    End Sub

    <Fact>
    Public Sub GetNewClonedInstance_CopiesTheRowAsNew_AndLeavesItsSourceInsertable()
        Dim source = NewTenant("CLN", "Cloned")
        Dim blank As New TenantEntity(conn)

        Assert.Equal("Cloned", blank.GetNewClonedInstance(source.ID).Name)

        blank.Code = "CLN-2"
        blank.Name = "Blank"
        blank.Save()
        Assert.Equal("Blank", RepositoryFixture.Scalar("SELECT name FROM tenant WHERE code = ?", "CLN-2"))
    End Sub

    <Fact>
    Public Sub GetListOf_ReturnsTheFilteredRowsInOrder()
        NewTenant("LST-B", "Bravo")
        NewTenant("LST-A", "Alpha")
        NewTenant("LST-C", "Charlie")
        NewTenant("OTHER", "Aardvark")
        Dim blank As New TenantEntity(conn)
        Dim filter = blank.GetNewFilter()
        filter.AddExpression(Nothing, New CDataEntityProperty("Code"), New CDEExprOperator(CDEExprOperator.Types.otLIKE), "LST-%")
        filter.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.And), New CDataEntityProperty("Name"), New CDEExprOperator(CDEExprOperator.Types.eIn), New ArrayList({"Alpha", "Charlie", "Bravo"}))

        Dim list = blank.GetListOf(filter, "name")

        Assert.Equal({"Alpha", "Bravo", "Charlie"}, list.Cast(Of CDataEntity)().Select(Function(e) e.Name).ToArray())
        Assert.All(list.Cast(Of TenantEntity)(), Sub(e) Assert.Equal(CDataEntity.RecordState.eUpdateable, e.EditState))
    End Sub

    <Fact>
    Public Sub ChildExposer_SavesTheChildrenWithTheParentId_AndLoadsThemWithIt()
        Dim role As New RoleEntity(conn)
        role.Name = "Viewers"
        role.Save()
        Dim t As New TenantEntity(conn)
        t.Code = "KIDS"
        t.Name = "With roles"
        For i = 1 To 2
            Dim tr As New TenantRoleEntity(conn)
            tr.RoleId = role.ID
            t.AddChild(tr)
        Next

        t.Save()

        Assert.Equal(2L, CLng(RepositoryFixture.Scalar("SELECT COUNT(*) FROM tenant_roles WHERE tenant_id = ?", t.ID)))
        Dim loaded As New TenantEntity(conn)
        loaded.GetByID(t.ID)
        Assert.Equal(2, loaded.Roles.Count)
        Assert.All(loaded.Roles.Cast(Of TenantRoleEntity)(), Sub(tr) Assert.Equal(role.ID, tr.RoleId))
    End Sub

    <Fact>
    Public Sub ForeignExposer_ListsTheForeignRowsThroughItsBlankInstance()
        Dim role As New RoleEntity(conn)
        role.Name = "Foreign"
        role.Save()

        Dim exposer = New TenantRoleEntity(conn).ForeignObjectExposers.Single()
        Dim options As ArrayList = exposer.ForeignClassBlankInstance.GetListOf()

        Assert.Equal("Role", exposer.ExposedProperty)
        Assert.Contains(options.Cast(Of RoleEntity)(), Function(r) r.ID = role.ID AndAlso r.Name = "Foreign")
    End Sub

    <Fact>
    Public Sub AuditedEntity_WritesEveryFieldOnInsert_AndOnlyChangedFieldsOnUpdate()
        Dim t = NewTenant("AUD", "Audited")
        Dim rowsFor = Function(action As String) RepositoryFixture.Table("SELECT fld, data_type, val_str FROM dataentityaudit WHERE tbl = 'tenant' AND entity_id = ? AND audit_action = ? ORDER BY fld", t.ID, action)

        Assert.Equal({"code", "name"}, rowsFor("I").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("fld"))).ToArray())

        t.Name = "Audited again"
        t.Save()

        Dim updates = rowsFor("U")
        Assert.Equal(1, updates.Rows.Count)
        Assert.Equal("name", updates.Rows(0)("fld"))
        Assert.Equal("S", updates.Rows(0)("data_type"))
        Assert.Equal("Audited again", updates.Rows(0)("val_str"))
    End Sub

    <Fact>
    Public Sub UnauditedEntity_WritesNoAuditRows()
        Dim r As New RoleEntity(conn)
        r.Name = "Quiet"
        r.Save()

        Assert.Equal(0L, CLng(New CData(conn).ExecuteScalar("SELECT COUNT(*) FROM dataentityaudit WHERE tbl = 'role'")))
    End Sub

    <Fact>
    Public Sub CountAndGetMinID_ReadTheWholeTable()
        Dim first As New RoleEntity(conn)
        first.Name = "Counted"
        first.Save()
        Dim db As New CData(conn)

        Assert.Equal(CLng(db.ExecuteScalar("SELECT COUNT(*) FROM role")), first.Count)
        Assert.Equal(CLng(db.ExecuteScalar("SELECT MIN(id) FROM role")), first.GetMinID())
    End Sub
End Class
