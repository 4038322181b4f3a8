<Collection("Repository")>
Public Class LedgerSetupTests

    <Fact>
    Public Sub ResettingBadLeavesDetachesOnlyThoseOfItsOwnHierarchy()
        Dim leaves As New List(Of Integer)
        For Each name In {"Management", "Statutory"}
            Dim hierarchyID = RepositoryFixture.Insert("INSERT INTO hierarchy (name, active) VALUES (?, 0)", name)
            Dim parentID = RepositoryFixture.Insert("INSERT INTO accounthierarchy (hierarchy_id, name, code, level, parent_id, isleaf) VALUES (?, 'Sales', 'S', 1, 0, 0)", hierarchyID)
            leaves.Add(RepositoryFixture.Insert("INSERT INTO accounthierarchy (hierarchy_id, name, code, level, parent_id, isleaf) VALUES (?, 'Till', '4000', 0, ?, 1)", hierarchyID, parentID))
        Next

        Call New ALHierarchy(RepositoryFixture.ConnectionString, "Management").ResetBadMappedAccounts()
        Assert.Equal(0, CInt(RepositoryFixture.Scalar("SELECT parent_id FROM accounthierarchy WHERE id = ?", leaves(0))))
        Assert.NotEqual(0, CInt(RepositoryFixture.Scalar("SELECT parent_id FROM accounthierarchy WHERE id = ?", leaves(1))))
    End Sub

    <Fact>
    Public Sub AnUpdatedPackageIsSavedAndItsFilledTemplatesFolderDeleted()
        Dim package As New ALSoftwarePackage(RepositoryFixture.ConnectionString)
        package.ConnectionTypeId = RepositoryFixture.Insert("INSERT INTO connection_type (name) VALUES ('Ledger')")
        package.Name = "Ledger pack"
        package.Code = "LEDG"
        package.GuidKey = "{LEDGER-PACK}"
        package.ReportSetVersionID = 1
        package.Save()
        Dim adapters = IO.Path.Combine(IO.Path.GetTempPath(), "garmefen-adapters-" & Guid.NewGuid().ToString("N"))
        Dim templates = IO.Path.Combine(adapters, "LEDG", "Templates")
        IO.Directory.CreateDirectory(templates)
        IO.File.WriteAllText(IO.Path.Combine(templates, "Ledger.xlt"), "template")
        Dim update = IO.Path.Combine(adapters, "ledger.xml")
        IO.File.WriteAllText(update, "<ALSoftwarePackage><Name>Ledger pack</Name><GuidKey>{LEDGER-PACK}</GuidKey><ReportSetVersionID>2</ReportSetVersionID></ALSoftwarePackage>")
        Try
            package.UpdateExistingPackage(update, adapters & IO.Path.DirectorySeparatorChar)
            Assert.Equal(2, CInt(RepositoryFixture.Scalar("SELECT etl_metadata_ver FROM software_package_type WHERE guid_key = '{LEDGER-PACK}'")))
            Assert.False(IO.Directory.Exists(templates))
        Finally
            IO.Directory.Delete(adapters, True)
        End Try
    End Sub

    <Fact>
    Public Sub ANewPackageIsSavedToTheDatabaseOfTheInstanceLoadingIt()
        Dim update = IO.Path.GetTempFileName()
        IO.File.WriteAllText(update, "<ALSoftwarePackage><Name>Cash pack</Name><GuidKey>{CASH-PACK}</GuidKey><Code>CASH</Code></ALSoftwarePackage>")
        Try
            Call New ALSoftwarePackage(RepositoryFixture.ConnectionString).LoadNewPackage(update)
            Assert.Equal("CASH", RepositoryFixture.Scalar("SELECT code FROM software_package_type WHERE guid_key = '{CASH-PACK}'"))
        Finally
            IO.File.Delete(update)
        End Try
    End Sub

    <Fact>
    Public Sub AJournalExportQuotesQuotesAndLineBreaks()
        RepositoryFixture.Insert("INSERT INTO journals (description, reference, account_code, period, jrnl_year) VALUES (?, ?, '4000', 1, 2031)", "Pay ""Ann""", "R1" & vbLf & "R2")
        Dim file = IO.Path.GetTempFileName()
        Try
            Call New ALJournal(RepositoryFixture.ConnectionString).ExportToCSV(file, 2031, False)
            Assert.Contains(",'R1{LF}R2','Pay ''Ann''',".Replace("'", """").Replace("{LF}", vbLf), IO.File.ReadAllText(file))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

End Class
