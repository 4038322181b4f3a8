''' <summary>
''' Reads a version string from a COM object and rejects it when it is older than a required
''' minimum. GetBIEngineRegisteredObjectVersion creates the object from its class id and reads a
''' named property, "DLLVersion" by default, then releases the object.
''' AssertMinRegisteredBIEngineObjectVersion compares that text with the minimum through
''' CompareVersionText. When the installed version is lower, it throws CoreDLLOutdatedException,
''' whose message names the file and both versions.
''' </summary>
Public Class CoreDLLOutdatedException
    Inherits ApplicationException
    Sub New(ByVal DLLName As String, ByVal MinCompatableVersion As String, ByVal strRegVer As String)
        MyBase.New("The Registered file [" & DLLName & "] is out of date. Version [" & MinCompatableVersion & "] or greater is required but version [" & strRegVer & "] is registered." & vbNewLine & vbNewLine & "Please install a compatable version of the file.")
    End Sub
End Class

Public Class ALCOMDLLChecker

    Public Function GetBIEngineRegisteredObjectVersion(ByVal ClsID As String, Optional ByVal VersionPropertyName As String = "DLLVersion") As String

        Dim objVersionedObject As Object

        Try
            ' CreateObject binds late. If it throws, objVersionedObject stays Nothing and the
            ' Finally block skips the release.
            objVersionedObject = CreateObject(ClsID)
            ' The property is read by name, so the version property can vary per object. The value
            ' returned is converted to String when it is assigned to the function result.
            GetBIEngineRegisteredObjectVersion = CallByName(objVersionedObject, VersionPropertyName, CallType.Get)
        Catch ex As Exception
            Throw ex
        Finally
            If Not objVersionedObject Is Nothing Then
                ' The COM object is released and a collection is forced on every exit path,
                ' including when the property read throws.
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
        ' The two versions are compared part by part, numerically where both parts are numbers, so
        ' callers must pass the minimum in the same dotted form the object reports.
        If CompareVersionText(strInstalledVersion, MinCompatableVersion) < 0 Then
            Throw New CoreDLLOutdatedException(DLLName, MinCompatableVersion, strInstalledVersion)
        End If

    End Sub

    Private Function CompareVersionText(ByVal strA As String, ByVal strB As String) As Integer
        ' Appending "" turns Nothing into an empty string. For example, Nothing gives the single
        ' part "", which fails to parse and is compared ordinally, so it sorts below "1".
        Dim partsA() As String = (strA & "").Split("."c)
        Dim partsB() As String = (strB & "").Split("."c)
        Dim i As Integer
        For i = 0 To Math.Max(partsA.Length, partsB.Length) - 1
            ' A missing part counts as "0", so "2" and "2.0" compare equal.
            Dim strPartA As String = "0"
            Dim strPartB As String = "0"
            If i < partsA.Length Then strPartA = partsA(i).Trim()
            If i < partsB.Length Then strPartB = partsB(i).Trim()
            Dim lngA As Long
            Dim lngB As Long
            Dim intResult As Integer
            If Long.TryParse(strPartA, lngA) AndAlso Long.TryParse(strPartB, lngB) Then
                ' Numeric comparison ranks "1.10" above "1.9" because 10 is greater than 9, where
                ' text comparison would not.
                intResult = lngA.CompareTo(lngB)
            Else
                ' If either part is not a whole number, such as "0b", the parts are compared by
                ' character code.
                intResult = String.CompareOrdinal(strPartA, strPartB)
            End If
            If intResult <> 0 Then Return intResult
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The argument is passed ByRef so that the caller's variable is set to Nothing after the
    ''' release.
    ''' </summary>
    Private Sub ReleaseCOMObject(ByRef objCOM As Object)
        If Not objCOM Is Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
            ' FinalReleaseComObject brings the runtime wrapper's reference count to zero, whatever
            ' count is left after the single release.
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objCOM)
            objCOM = Nothing
        End If
    End Sub
End Class
