<Collection("Repository")>
Public Class LicenceTests

    <Fact>
    Public Sub OnlyAModuleInTheLicenceTableIsLicensed()
        RepositoryFixture.Insert("INSERT INTO licence (name, lic_type) VALUES ('RMNG', 2)")
        Dim licences As New TorteFene(RepositoryFixture.ConnectionString)

        Dim licence As TorteFene = licences.GetByName("RMNG")
        Assert.NotNull(licence)
        Assert.Equal(2L, licence.LicenseType)
        Assert.Null(licences.GetByName("ETL"))
    End Sub

End Class
