Imports EldaTra

''' <summary>
''' The Security Manager's jobs, through its main form as the program starts it on the repository.
''' </summary>
<Collection("Repository")>
Public Class SecurityManagerTests
    Implements IDisposable

    Private ReadOnly MainModule As Type = GetType(FmMain).Assembly.GetType("EldaTra.Main", True)
    Private mForm As FmMain

    Public Sub New()
        ' What Main.ParseCommandLine leaves for "-REPOS=<connection string> -BYPASSLOGON=1".
        Ui.SetShared(MainModule, "gStrRepositoryPath", RepositoryFixture.ConnectionString)
        Ui.SetShared(MainModule, "gStrByPassLogonFlag", "1")
        Ui.SetShared(MainModule, "gStrTenantCode", "")
        Ui.SetShared(MainModule, "gStrAppCore", "")
        Ui.SetShared(MainModule, "gStrUICulture", "")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mForm IsNot Nothing Then mForm.Dispose()
    End Sub

    Private Function Start() As FmMain
        mForm = New FmMain()
        mForm.Show()
        Dim timer = CType(Ui.Prop(mForm, "TimerMain"), Timer)
        Ui.WaitFor(Function() CBool(Ui.Field(mForm, "gBlnLoadingThreadComplete")) AndAlso Not timer.Enabled)
        Return mForm
    End Function

    Private Function Roles() As TreeView
        Return Ui.Find(Of TreeView)(mForm, "treeRoles")
    End Function

    Private Sub SelectRole(ByVal name As String)
        Roles().SelectedNode = Roles().Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = name)
    End Sub

    ''' <summary>
    ''' As the Rename menu item does: the edit begins, the name is typed in the tree's edit box, the edit ends.
    ''' </summary>
    Private Sub RenameSelectedRole(ByVal name As String)
        Ui.Call(mForm, "ToolStripMenuItemRoles_Click", Nothing, EventArgs.Empty)
        Roles().Controls.OfType(Of TextBox)().First().Text = name
        Roles().SelectedNode.EndEdit(False)
    End Sub

    Private Function Users() As CheckedListBox
        Return Ui.Find(Of CheckedListBox)(mForm, "lstUsers")
    End Function

    Private Function Reports() As CheckedListBox
        Return Ui.Find(Of CheckedListBox)(mForm, "lstReports")
    End Function

    ''' <summary>
    ''' The output pane, which is saved as the log on close.
    ''' </summary>
    Private Function Output() As RichTextBox
        Return Ui.Find(Of RichTextBox)(mForm, "rtfOutput")
    End Function

    Private Shared Function Count(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Return CInt(RepositoryFixture.Scalar(sql, values))
    End Function

    <Fact>
    Public Sub AddRole_SavesTheRoleAndPutsItInNameOrder()
        Start()
        Using New Ui.Prompts("Auditors")
            Assert.Equal("Auditors", Ui.Call(mForm, "AddRole"))
        End Using
        ' The window takes input again once the prompt is gone.
        Assert.True(mForm.Enabled)

        Dim roleId = Count("SELECT id FROM role WHERE name = 'Auditors'")
        Assert.Equal(1, Count("SELECT object_access_mode FROM role WHERE id = ?", roleId))
        Assert.Equal(CStr(roleId), Roles().SelectedNode.Name)
        Assert.True(Roles().SelectedNode.Index < Roles().Nodes.IndexOfKey(CStr(Count("SELECT id FROM role WHERE name = 'Sales Team'"))))
    End Sub

    <Fact>
    Public Sub AddRole_RefusesANameInUseInAnyCaseAndOneOver50Characters()
        Start()
        Using New Ui.Prompts(" sales team", DialogResult.OK, New String("x"c, 51), DialogResult.OK)
            Assert.Equal("", Ui.Call(mForm, "AddRole"))
            Assert.Equal("", Ui.Call(mForm, "AddRole"))
        End Using

        Assert.Equal(1, Count("SELECT COUNT(*) FROM role WHERE name LIKE '%sales team%'"))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM role WHERE name LIKE 'xxxxx%'"))
    End Sub

    <Fact>
    Public Sub RenameRole_SavesTheEditedLabel_ButNotOneOver50Characters()
        RepositoryFixture.Exec("INSERT INTO role (name, access_mode, object_access_mode, admint_access_mode, admint_object_access_mode) VALUES ('Buyers', 2, 1, 2, 2)")
        Dim roleId = Count("SELECT MAX(id) FROM role")
        Start()
        Dim node = Roles().Nodes(CStr(roleId))
        Roles().SelectedNode = node

        RenameSelectedRole("Purchasing")
        Using prompts As New Ui.Prompts(DialogResult.OK)
            RenameSelectedRole(New String("y"c, 51))
            ' The too-long message, not an error box.
            Assert.Equal({"Rename Role"}, prompts.Seen)
        End Using

        Assert.Equal("Purchasing", RepositoryFixture.Scalar("SELECT name FROM role WHERE id = ?", roleId))
        Assert.Equal("Purchasing", node.Text)
    End Sub

    <Fact>
    Public Sub DeleteRole_RemovesTheRoleItsUserAssignmentsAndItsAccessEntries()
        RepositoryFixture.Exec("INSERT INTO role (name, access_mode, object_access_mode, admint_access_mode, admint_object_access_mode) VALUES ('Temps', 2, 1, 2, 2)")
        Dim roleId = Count("SELECT MAX(id) FROM role")
        RepositoryFixture.Exec("INSERT INTO role_assign (name, role_id, accesor_id) VALUES ('Temps - alice', ?, 1)", roleId)
        Start()
        Assert.True(Count("SELECT COUNT(*) FROM ace WHERE role_id = ?", roleId) > 0)
        SelectRole("Temps")

        Assert.Equal("Temps", Ui.Call(mForm, "DeleteRole"))

        Assert.Equal(0, Count("SELECT COUNT(*) FROM role WHERE id = ?", roleId))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM role_assign WHERE role_id = ?", roleId))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM ace WHERE role_id = ?", roleId))
        Assert.False(Roles().Nodes.ContainsKey(CStr(roleId)))
    End Sub

    <Fact>
    Public Sub AddUser_SavesNameAndPasswordAndListsTheUser()
        Start()
        Using New Ui.Prompts("carol", "c-pass")
            Assert.Equal("carol", Ui.Call(mForm, "AddUser"))
        End Using

        Assert.Equal("c-pass", RepositoryFixture.Scalar("SELECT pswd FROM accesor WHERE name = 'carol'"))
        Assert.Contains("carol", Users().Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub RenameUser_SavesTheNewNameOfTheSelectedUser()
        RepositoryFixture.Exec("INSERT INTO accesor (name, pswd, type_id, barred) VALUES ('dave', 'd', 1, 0)")
        Dim userId = Count("SELECT MAX(id) FROM accesor")
        Start()
        Users().SelectedItem = "dave"
        Using New Ui.Prompts("david")
            Assert.Equal("david", Ui.Call(mForm, "RenameUser"))
        End Using

        Assert.Equal("david", RepositoryFixture.Scalar("SELECT name FROM accesor WHERE id = ?", userId))
        Assert.Contains("david", Users().Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub ChangeUserPassword_ShowsNotTheStoredPassword_SavesTheNewOne_AndCancelKeepsIt()
        RepositoryFixture.Exec("INSERT INTO accesor (name, pswd, type_id, barred) VALUES ('fred', 'f-old', 1, 0)")
        Start()
        Users().SelectedItem = "fred"
        Using prompts As New Ui.Prompts("f-new")
            Assert.Equal("fred", Ui.Call(mForm, "ChangeUserPassword"))
            Assert.Equal("", prompts.Defaults.Single())
        End Using
        Assert.Equal("f-new", RepositoryFixture.Scalar("SELECT pswd FROM accesor WHERE name = 'fred'"))

        Using New Ui.Prompts(New Object() {Nothing})
            Ui.Call(mForm, "ChangeUserPassword")
        End Using
        Assert.Equal("f-new", RepositoryFixture.Scalar("SELECT pswd FROM accesor WHERE name = 'fred'"))
    End Sub

    <Fact>
    Public Sub DeleteUser_RemovesTheUserAndItsRoleAssignments()
        RepositoryFixture.Exec("INSERT INTO accesor (name, pswd, type_id, barred) VALUES ('erin', 'e', 1, 0)")
        Dim userId = Count("SELECT MAX(id) FROM accesor")
        RepositoryFixture.Exec("INSERT INTO role_assign (name, role_id, accesor_id) VALUES ('Sales Team - erin', 1, ?)", userId)
        Start()
        SelectRole("Sales Team")
        Users().SelectedItem = "erin"

        Assert.Equal("erin", Ui.Call(mForm, "DeleteUser"))

        Assert.Equal(0, Count("SELECT COUNT(*) FROM accesor WHERE id = ?", userId))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM role_assign WHERE accesor_id = ?", userId))
        Assert.DoesNotContain("erin", Users().Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub TickingAUser_AssignsItToTheSelectedRole_AndUntickingRemovesIt()
        RepositoryFixture.Exec("INSERT INTO accesor (name, pswd, type_id, barred) VALUES ('frank', 'f', 1, 0)")
        Dim userId = Count("SELECT MAX(id) FROM accesor")
        Start()
        SelectRole("Sales Team")
        Dim index = Users().Items.IndexOf("frank")

        Users().SetItemChecked(index, True)
        Assert.Equal(1, Count("SELECT COUNT(*) FROM role_assign WHERE role_id = 1 AND accesor_id = ?", userId))

        Users().SetItemChecked(index, False)
        Assert.Equal(0, Count("SELECT COUNT(*) FROM role_assign WHERE role_id = 1 AND accesor_id = ?", userId))
    End Sub

    <Fact>
    Public Sub TickingAReport_GrantsItAndItsContainerToTheRole_AndUntickingDeniesBoth()
        Start()
        SelectRole("Sales Team")
        Dim index = Reports().Items.IndexOf("[1] Sales by Region")
        Dim granted = "SELECT COUNT(*) FROM ace INNER JOIN acl ON ace.acl_id = acl.id WHERE ace.role_id = 1 AND " &
                      "((acl.object_type_id = 6 AND acl.object_id = 1 AND acl.function_id = 10107) OR (acl.object_type_id = 3 AND acl.object_id = 1 AND acl.function_id = 10301))"

        Reports().SetItemChecked(index, True)
        Assert.Equal(2, Count(granted))

        Reports().SetItemChecked(index, False)
        Assert.Equal(0, Count(granted))
    End Sub

    <Fact>
    Public Sub LoadingTheReports_GivesEachReportOneNamedUseEntry_HoweverOftenItRuns()
        Start()
        Ui.Call(mForm, "LoadReportList")

        Assert.Equal(1, Count("SELECT COUNT(*) FROM acl WHERE object_type_id = 6 AND object_id = 2 AND function_id = 10107"))
        Assert.Equal("Report - [Trial Balance] - Use", RepositoryFixture.Scalar("SELECT name FROM acl WHERE object_type_id = 6 AND object_id = 2"))
        Assert.Equal("Container ID [2] - Use in Report", RepositoryFixture.Scalar("SELECT name FROM acl WHERE object_type_id = 3 AND object_id = 2"))
        Assert.Equal(1, Count("SELECT COUNT(*) FROM acl WHERE object_type_id = 5 AND object_id = 1"))
    End Sub

    <Fact>
    Public Sub SecurityOnAndMasterPassword_AreSaved_AndThePasswordIsAskedUntilItIsRight()
        Try
            Start()
            ' As a click does.
            Ui.Find(Of CheckBox)(mForm, "chkSecurityOn").CheckState = CheckState.Checked
            Assert.Equal(1, Count("SELECT security_on FROM master WHERE id = 1"))
            Assert.Contains("Security enabled.", Output().Lines)

            Ui.Find(Of TextBox)(mForm, "txtPassword").Text = "secret"
            Using New Ui.Prompts("secret", DialogResult.OK)
                Ui.Call(mForm, "btnSetPassword_Click", Nothing, EventArgs.Empty)
            End Using
            Assert.Equal("secret", RepositoryFixture.Scalar("SELECT pswd FROM master WHERE id = 1"))
            Assert.Contains("Password changed.", Output().Lines)

            ' A wrong password is answered "try again", then the right one lets the program start.
            Using prompts As New Ui.Prompts("wrong", DialogResult.Yes, "secret")
                Ui.CallShared(MainModule, "CheckSecurityMasterPassword")
                Assert.Equal(3, prompts.Seen.Count)
            End Using
        Finally
            RepositoryFixture.Exec("UPDATE master SET security_on = 0, pswd = NULL WHERE id = 1")
        End Try
    End Sub

    <Fact>
    Public Sub TheSortPicked_IsSelectedAgainAtTheNextStart()
        Dim settings = Ui.CallShared(Ui.TypeOf_(GetType(FmMain), "EldaTra.My.MySettings"), "get_Default")
        Try
            Start()
            Ui.Find(Of RadioButton)(mForm, "rbSortName").PerformClick()
            mForm.Dispose()
            ' The next start reads what the click saved, and shows no error.
            Ui.Call(settings, "Reload")
            Using prompts As New Ui.Prompts()
                Start()
                Assert.Empty(prompts.Seen)
            End Using

            Assert.NotEmpty(Roles().Nodes)
            Assert.True(Ui.Find(Of RadioButton)(mForm, "rbSortName").Checked)
        Finally
            ' The folder the click saved to goes, with its parent when that is left empty; Mono's
            ' settings provider keeps the folder's name to itself.
            Dim provider = GetType(Configuration.LocalFileSettingsProvider).Assembly.GetType("System.Configuration.CustomizableFileSettingsProvider", True)
            Dim folder = CStr(provider.GetField("userLocalPath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing))
            If IO.Directory.Exists(folder) Then
                IO.Directory.Delete(folder, True)
                If Not IO.Directory.EnumerateFileSystemEntries(IO.Path.GetDirectoryName(folder)).Any() Then IO.Directory.Delete(IO.Path.GetDirectoryName(folder))
            End If
            Ui.Call(settings, "Reload")
        End Try
    End Sub

    <Fact>
    Public Sub SetPassword_KeepsTheOldPasswordWhenTheConfirmationDiffers()
        Start()
        Ui.Find(Of TextBox)(mForm, "txtPassword").Text = "first"
        Using New Ui.Prompts("other", DialogResult.OK)
            Ui.Call(mForm, "btnSetPassword_Click", Nothing, EventArgs.Empty)
        End Using

        Assert.True(IsDBNull(RepositoryFixture.Scalar("SELECT pswd FROM master WHERE id = 1")))
    End Sub

    <Fact>
    Public Sub ANewTenant_GetsItsDefaultRoles_AndSeesOnlyItsOwnRolesAndTheReports()
        Ui.SetShared(MainModule, "gStrTenantCode", "NEWCO")
        Start()

        Dim tenantId = Count("SELECT id FROM tenant WHERE code = 'NEWCO'")
        Assert.Equal(2, Count("SELECT COUNT(*) FROM tenant_roles WHERE tenant_id = ?", tenantId))
        Assert.Equal({"Users"}, Roles().Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        Assert.Equal({"[1] Sales by Region", "[2] Trial Balance"}, Reports().Items.Cast(Of String)())

        Using New Ui.Prompts("Tenant Auditors")
            Ui.Call(mForm, "AddRole")
        End Using
        Assert.Equal(1, Count("SELECT COUNT(*) FROM tenant_roles INNER JOIN role ON role.id = tenant_roles.role_id WHERE role.name = 'Tenant Auditors' AND tenant_id = ?", tenantId))
    End Sub

    <Fact>
    Public Sub ReportsFollowTheSortPicked_AndATenantListsItsUsersByTheTenantCode()
        Start()
        ' As the saved sort is selected at start, without saving it.
        Ui.Find(Of RadioButton)(mForm, "rbSortName").Checked = True
        Ui.Find(Of RadioButton)(mForm, "rbSortDesc").Checked = True
        Assert.Equal({"Trial Balance", "Sales by Region"}, Reports().Items.Cast(Of String)())
        mForm.Dispose()

        ' A tenant whose name differs from its code, with alice in its role Sales Team.
        RepositoryFixture.Exec("INSERT INTO tenant (code, name) VALUES ('ACME', 'Acme Ltd')")
        Dim tenantId = Count("SELECT id FROM tenant WHERE code = 'ACME'")
        RepositoryFixture.Exec("INSERT INTO tenant_accesors (tenant_id, accesor_id) VALUES (?, 1)", tenantId)
        RepositoryFixture.Exec("INSERT INTO tenant_roles (tenant_id, role_id) VALUES (?, 1)", tenantId)
        RepositoryFixture.Exec("INSERT INTO role_assign (name, role_id, accesor_id) VALUES ('Sales Team - alice', 1, 1)")
        Ui.SetShared(MainModule, "gStrTenantCode", "ACME")
        Start()
        SelectRole("Sales Team")

        Assert.Equal({"alice"}, Users().Items.Cast(Of String)())
        Assert.True(Users().GetItemChecked(0))
    End Sub

    <Fact>
    Public Sub MasterPassword_IsNotAskedWhileSecurityIsOff()
        RepositoryFixture.Exec("UPDATE master SET security_on = 0, pswd = 'unused' WHERE id = 1")
        Try
            Using prompts As New Ui.Prompts()
                Ui.CallShared(MainModule, "CheckSecurityMasterPassword")
                Assert.Empty(prompts.Seen)
            End Using
        Finally
            RepositoryFixture.Exec("UPDATE master SET pswd = NULL WHERE id = 1")
        End Try
    End Sub

End Class
