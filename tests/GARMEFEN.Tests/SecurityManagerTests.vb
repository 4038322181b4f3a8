Imports Evdavia.NET.Security

<Collection("Repository")>
Public Class SecurityManagerTests

    Private Shared Function RolesOf(ByVal tenantCode As String) As List(Of String)
        Return RepositoryFixture.Table("SELECT r.name FROM role r INNER JOIN tenant_roles tr ON tr.role_id = r.id INNER JOIN tenant t ON t.id = tr.tenant_id WHERE t.code = ? ORDER BY r.name", tenantCode) _
                 .Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToList()
    End Function

    <Fact>
    Public Sub ATenantGetsItsRolesAndAUserIsCreatedAssignedAndDeleted()
        Dim manager As New SecurityManager(RepositoryFixture.ConnectionString)
        manager.EnsureTenant("ACME")
        Assert.Equal({"Administrators", "Users"}, RolesOf("ACME"))

        Dim userID As Long = manager.CreateUser("ann", "Users", "pw", "ACME")
        Assert.True(userID > 0)
        Assert.Equal({"ann"}, manager.GetUserNames("ACME"))
        Dim user As New clsUser(RepositoryFixture.ConnectionString)
        Assert.True(user.GetByID(userID))
        Assert.Equal("pw", user.Password)
        Dim assignment As clsRoleAssign = Assert.Single(New clsRoleAssign(RepositoryFixture.ConnectionString).GetListOf().Cast(Of clsRoleAssign).Where(Function(a) a.AccesorId = userID))
        Assert.Equal("Users - ann", assignment.Name)

        manager.DeleteUser("ann", "ACME")
        Assert.Empty(manager.GetUserNames("ACME"))
        Assert.DoesNotContain(New clsRoleAssign(RepositoryFixture.ConnectionString).GetListOf().Cast(Of clsRoleAssign), Function(a) a.AccesorId = userID)
    End Sub

    <Fact>
    Public Sub ATenantIsMadeOnceAndAUserOncePerTenant()
        Dim manager As New SecurityManager(RepositoryFixture.ConnectionString)
        manager.EnsureTenant("BETA")
        manager.EnsureTenant("BETA")
        manager.EnsureTenant("GAMMA")
        Assert.Equal(2, RolesOf("BETA").Count)

        Assert.True(manager.CreateUser("bob", "Users", "", "BETA") > 0)
        Assert.Equal(-1L, manager.CreateUser("bob", "Users", "", "BETA"))
        Assert.True(manager.CreateUser("bob", "Users", "", "GAMMA") > 0)
        Assert.Equal({"bob"}, manager.GetUserNames("GAMMA"))

        manager.DeleteUser("bob", "BETA")
        Assert.Empty(manager.GetUserNames("BETA"))
        Assert.Equal({"bob"}, manager.GetUserNames("GAMMA"))
    End Sub

End Class
