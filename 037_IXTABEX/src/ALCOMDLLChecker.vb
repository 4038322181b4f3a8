''' <summary>
''' Raised when a registered component reports a version below the required minimum.
''' </summary>
Public Class CoreDLLOutdatedException
    Inherits ApplicationException
    Sub New(ByVal DLLName As String, ByVal MinCompatableVersion As String, ByVal strRegVer As String)
        MyBase.New("The Registered file [" & DLLName & "] is out of date. Version [" & MinCompatableVersion & "] or greater is required but version [" & strRegVer & "] is registered." & vbNewLine & vbNewLine & "Please install a compatable version of the file.")
    End Sub
End Class

Public Class ALCOMDLLChecker

    ''' <summary>
    ''' Creates the registered COM object and reads its version property late-bound; the object is
    ''' released whether or not the read succeeds.
    ''' </summary>
    Public Function GetBIEngineRegisteredObjectVersion(ByVal ClsID As String, Optional ByVal VersionPropertyName As String = "DLLVersion") As String

        Dim objVersionedObject As Object

        Try
            ' Fails if no class is registered under this name on the machine.
            objVersionedObject = CreateObject(ClsID)
            GetBIEngineRegisteredObjectVersion = CallByName(objVersionedObject, VersionPropertyName, CallType.Get)
        Catch ex As Exception
            Throw ex
        Finally
            ' Still Nothing here when CreateObject failed, so there is nothing to release.
            If Not objVersionedObject Is Nothing Then
                ReleaseCOMObject(objVersionedObject)
                GC.Collect()
            End If
        End Try

    End Function

    Public Sub AssertMinRegisteredBIEngineObjectVersion(ByVal DLLName As String, _
                                                        ByVal ClsID As String, _
                                                        ByVal MinCompatableVersion As String, _
                                                        Optional ByVal VersionPropertyName As String = "DLLVersion")

        Dim strInstalledVersion As String

        strInstalledVersion = GetBIEngineRegisteredObjectVersion(ClsID, VersionPropertyName)
        ' The two versions are compared as strings, so callers must pass the minimum in the same
        ' text form the object reports.
        If strInstalledVersion < MinCompatableVersion Then
            Throw New CoreDLLOutdatedException(DLLName, MinCompatableVersion, strInstalledVersion)
        End If

    End Sub

    Private Sub ReleaseCOMObject(ByRef objCOM As Object)
        If Not objCOM Is Nothing Then
            ' FinalReleaseComObject drops any remaining RCW references; ByRef clears the caller's
            ' variable too.
            System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objCOM)
            objCOM = Nothing
        End If
    End Sub
End Class
