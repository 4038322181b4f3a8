''' <summary>
''' A fresh repository database for the tests, made from the schema file that ships with FENVELIN,
''' installed where the partner library keeps its repository: the repository file there names the
''' database. Also reads the engine stand-in's log.
''' </summary>
Public Class RepositoryFixture
    Public Const DatabaseName As String = "evdavia_sdk_vbtests"
    Public Shared ReadOnly ConnectionString As String = RepositoryDatabase.Server & ";Database=" & DatabaseName
    Public Shared ReadOnly RepositoryFile As String = Path.Combine(Simply.Domain.Utility.SAIInfo.RepositoryPath_EN, "evdavia.svd")

    Public Sub New()
        RepositoryDatabase.Create(RepositoryDatabase.Server, DatabaseName)
        Directory.CreateDirectory(Path.GetDirectoryName(RepositoryFile))
        File.WriteAllText(RepositoryFile, ConnectionString)
    End Sub

    ''' <summary>
    ''' An Integrator with the partner library loaded, as a host sets it up.
    ''' </summary>
    Public Shared Function NewIntegrator(ParamArray variables As String()) As Integrator
        Dim integrator As New Integrator()
        integrator.AddSessionVariable("@SplashScreenAdv@", "0", False)
        For i As Integer = 0 To variables.Length - 1 Step 2
            integrator.AddSessionVariable(variables(i), variables(i + 1), False)
        Next
        integrator.LoadLicenseIntegrationLibrary()
        Return integrator
    End Function

    ''' <summary>
    ''' The line the engine wrote for a command that holds the text, once it has written it.
    ''' </summary>
    Public Shared Function EngineLine(text As String) As String
        Dim log As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BICore.log")
        For i As Integer = 1 To 100
            If File.Exists(log) Then
                Dim found = File.ReadAllLines(log).LastOrDefault(Function(l) l.Contains(text))
                If found IsNot Nothing Then Return found
            End If
            Threading.Thread.Sleep(200)
        Next
        Return Nothing
    End Function
End Class

<CollectionDefinition("Repository")>
Public Class RepositoryCollection
    Implements ICollectionFixture(Of RepositoryFixture)
End Class
