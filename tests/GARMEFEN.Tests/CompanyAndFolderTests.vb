<Collection("Repository")>
Public Class CompanyAndFolderTests

    <Fact>
    Public Sub ACompanyIsSavedAndReadBack()
        Dim company As New ALCompany(RepositoryFixture.ConnectionString)
        company.Code = "C01"
        company.Name = "North"
        company.Period1Start = New Date(2024, 3, 1)
        company.Save()

        Dim read As New ALCompany(RepositoryFixture.ConnectionString)
        Assert.True(read.GetByID(company.ID))
        Assert.Equal("C01 - North", read.CodeAndName)
        Assert.Equal(New Date(2024, 3, 1), read.Period1Start)
        Assert.True(read.FirstRecordID > 0)
    End Sub

    <Fact>
    Public Sub TheReportManagerListsTheFoldersAndTheReportsOfOne()
        Dim folder As New CSAASGroup(RepositoryFixture.ConnectionString)
        folder.Name = "Sales folder"
        folder.Save()
        Dim report As New CSAASReport(RepositoryFixture.ConnectionString)
        report.Name = "Sales by month"
        report.Save()
        RepositoryFixture.Insert("INSERT INTO group_detail (group_id, member_id, member_type) VALUES (?, ?, 1)", folder.ID, report.ID)

        Dim manager As New CReportManager(RepositoryFixture.ConnectionString)
        manager.Groups_Refresh()
        Dim names As New List(Of String)
        Do While Not manager.Groups_EOF()
            names.Add(manager.Groups_Name())
            manager.Groups_MoveNext()
        Loop
        Assert.Contains("Sales folder", names)

        manager.Groups_Refresh()
        manager.Groups_Seek(folder.ID)
        manager.Reports_GetByGroup()
        Assert.False(manager.Reports_EOF())
        Assert.Equal(report.ID, CLng(manager.Reports_ID()))
        Assert.Equal("Sales by month", manager.Reports_Name())
        manager.Reports_MoveNext()
        Assert.True(manager.Reports_EOF())
    End Sub

    <Fact>
    Public Sub AFolderKeepsItsAddStampAndTheManagerSeeksItByID()
        Dim added As New Date(2024, 1, 2, 3, 4, 5)
        Dim id = RepositoryFixture.Insert("INSERT INTO groups (name, type, add_dt_stamp) VALUES ('Ledgers', 'GROUP', ?)", added)
        Dim folder As New CSAASGroup(RepositoryFixture.ConnectionString)
        Assert.True(folder.GetByID(id))
        Assert.Equal(added, folder.AddDateStamp.Value)
        folder.Description = "Ledger reports"
        folder.Save()
        Assert.Equal(added, RepositoryFixture.Scalar("SELECT add_dt_stamp FROM groups WHERE id = ?", id))

        Dim manager As New CReportManager(RepositoryFixture.ConnectionString)
        manager.Groups_Refresh()
        Assert.True(manager.Groups_Seek(id))
        Assert.False(manager.Groups_Seek(id + 1000))
    End Sub

End Class
