Imports Ionic.Zip
Imports System.Environment

''' <summary>
''' Collects files into a zip archive that is written only when the object is disposed.
''' </summary>
Public Class ALZipper
    Implements IDisposable

    Private mstrZipName As String
    Private objZipFile As ZipFile

    Public Sub New(ByVal ZIPFileName As String)
        mstrZipName = ZIPFileName
    End Sub

    Public Sub AddToZip(ByVal FileName As String)
        Try
            If objZipFile Is Nothing Then
                ' The archive is opened on the first add, so no ZipFile exists if nothing was
                ' added.
                objZipFile = New ZipFile(mstrZipName)
            End If


            ' The empty directory path places the file at the archive root.
            objZipFile.AddFile(FileName, "")
        Catch ex As Exception
            ' The message names both the file and the archive.
            Throw New Exception("Could not add file " & FileName & " to ZIP " & mstrZipName & NewLine & NewLine & "Error: " & ex.Message)
        End Try
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If Not objZipFile Is Nothing Then
                    ' Save happens only here, so additions are lost unless Dispose is called.
                    objZipFile.Save()
                    objZipFile = Nothing
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
