<Collection("Repository")>
Public Class LoginTests

    <Fact>
    Public Sub AUserLogsInOnlyWithTheirPassword()
        RepositoryFixture.Insert("INSERT INTO accesor (name, pswd) VALUES ('dee', 'right')")
        Dim manager As New CReportManager(RepositoryFixture.ConnectionString)
        Dim message As String = ""

        Assert.False(manager.SetUser("dee", "wrong", message))
        Assert.Equal("Incorrect username or password entered!  Please try again.", message)
        Assert.False(manager.SetUser("nobody", "right", message))
        Assert.True(manager.SetUser("dee", "right", message))
        Assert.Equal("Username and password exist", message)
    End Sub

End Class
