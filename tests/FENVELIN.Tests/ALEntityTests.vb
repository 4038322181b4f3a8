<Collection("Repository")>
Public Class ALEntityTests
    Private ReadOnly conn As String = RepositoryFixture.ConnectionString

    Public Sub New()
        ' ALEntity loads "<assembly>.dll" of a ClassID from the current folder.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
    End Sub

    Private Function NewTenant(ByVal code As String, ByVal name As String) As Long
        Dim t As New TenantEntity(conn)
        t.Code = code
        t.Name = name
        t.Save()
        Return t.ID
    End Function

    <Fact>
    Public Sub ALEntity_LoadsThePlugInNode_AndShowsItsEntityFields()
        Dim id = NewTenant("GV-F", "Fields")

        Dim node As New ALEntity(conn, "FenvelinTests.TenantNode", id)

        Assert.IsType(Of TenantNode)(node.ToBaseObject())
        Assert.Equal("Tenant", node.TypeName)
        Assert.True(node.HasEdits)
        Assert.Equal({"Code", "Name"}, node.EditFields.Select(Function(f) f.PropertyName).ToArray())
        Assert.Equal("GV-F", node.ValueField("Code"))
        Assert.Equal("FenvelinTests.TenantNode", node.ClsID)
    End Sub

    <Fact>
    Public Sub ALEntity_FiltersTheChildrenOfItsNode()
        NewTenant("GV-A", "Filtered A")
        NewTenant("GV-B", "Filtered B")
        Dim node As New ALEntity(conn, "FenvelinTests.TenantNode")

        Assert.True(node.CanBeFiltered)
        node.FilterCriteria = "Code=GV-B"

        Dim child As IAEntity = Assert.Single(node.Children.Cast(Of IAEntity)())
        Assert.Equal("Filtered B", child.Name)
    End Sub

    <Fact>
    Public Sub ALEntity_OfAPLClass_ListsTheChildrenOfItsChildren()
        Dim root As New ALEntity(conn, "PLTests.Tree", 1)

        Dim child As IAEntity = Assert.Single(root.Children.Cast(Of IAEntity)())
        Assert.Equal("Child", child.Name)
        Assert.Equal("Grandchild", Assert.Single(child.Children.Cast(Of IAEntity)()).Name)
    End Sub

    <Fact>
    Public Sub ALEntity_RelaysTheStatusOfItsNode()
        Dim id = NewTenant("GV-S", "Status")
        Dim node As New ALEntity(conn, "FenvelinTests.TenantNode", id)
        Dim messages As New List(Of String)
        AddHandler node.Status, Sub(m) messages.Add(m)

        node.Update(node.EditFields)

        Assert.Equal({"Saved Status"}, messages.ToArray())
    End Sub

    <Fact>
    Public Sub ALEntity_OfAClassTheAssemblyLacks_Throws()
        Assert.ThrowsAny(Of Exception)(Function() New ALEntity(conn, "FenvelinTests.NoSuchNode"))
    End Sub
End Class
