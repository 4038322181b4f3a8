Imports Ionic.Zip

Public Class ZipTests
    Implements IDisposable

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "zip-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub

    Private Function NewFile(ByVal name As String, ByVal text As String) As String
        Dim p = Path.Combine(folder, name)
        File.WriteAllText(p, text)
        Return p
    End Function

    Private Function Entries(ByVal zipName As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        Using z = ZipFile.Read(zipName)
            For Each e In z
                Using r As New StreamReader(e.OpenReader())
                    result(e.FileName) = r.ReadToEnd()
                End Using
            Next
        End Using
        Return result
    End Function

    <Fact>
    Public Sub ALZipper_WritesTheAddedFilesAtTheArchiveRootOnDispose()
        Dim zipName = Path.Combine(folder, "both.zip")
        Using zipper As New ALZipper(zipName)
            zipper.AddToZip(NewFile("a.txt", "first"))
            zipper.AddToZip(NewFile("b.csv", "second"))
            Assert.False(File.Exists(zipName))
        End Using

        Dim found = Entries(zipName)
        Assert.Equal(2, found.Count)
        Assert.Equal("first", found("a.txt"))
        Assert.Equal("second", found("b.csv"))
    End Sub

    <Fact>
    Public Sub CompressFile_ReplacesAnOldArchive_AndRefusesAMissingFile()
        Dim target = NewFile("report.zip", "not a zip")

        Assert.Equal(target, CCompression.CompressFile(NewFile("report.txt", "data"), target))

        Assert.Equal("data", Entries(target)("report.txt"))
        Assert.Throws(Of Exception)(Function() CCompression.CompressFile(Path.Combine(folder, "none.txt"), target))
        Assert.Equal("C:\data\", CCompression.FolderFromFileName("C:\data\report.txt"))
        Assert.Equal("a.b", CCompression.BaseFileNameFromFileName("a.b.txt"))
    End Sub
End Class
