''' <summary>
''' Enumerates the machine's ODBC data sources and lets the user choose one. DSNListMatching steps
''' through the driver manager's list, keeping entries whose description matches a requested type,
''' or all of them, in a 2-D array that GetDSNList passes through. UserSelectDSN gives that array to
''' frmSelectDSN.Build, shows the form and returns the chosen name.
''' </summary>
Module modDSN

    Private Const SQL_SUCCESS As Long = 0
    Private Const SQL_FETCH_NEXT As Long = 1

    Public Function GetDSNList(Optional ByVal Driver As String = "All") As Object

        GetDSNList = DSNListMatching(Driver)

    End Function

    ''' <summary>
    ''' The environment handle is pointer-sized, and the lengths and return code are 16-bit, as the
    ''' ODBC API has them.
    ''' </summary>
    Private Declare Function SQLDataSources Lib "ODBC32.DLL" (ByVal henv As IntPtr, ByVal fDirection As Short, ByVal szDSN As String, _
                                                              ByVal cbDSNMax As Short, ByRef pcbDSN As Short, ByVal szDescription As String, _
                                                              ByVal cbDescriptionMax As Short, ByRef pcbDescription As Short) As Short
    Private Declare Function SQLAllocEnv Lib "ODBC32.DLL" (ByRef env As IntPtr) As Short
    Private Declare Function GetSystemDirectoryA Lib "kernel32" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

    Public Function DSNListMatching(Optional ByVal sDSNType As String = "All") As Array

        Dim GetDSN As String, GetDesc As String, sDSNList As Object, sDSN As String, sDesc As String
        Dim cbDSN As Short, cbDesc As Short, hEnv As IntPtr
        Dim rc As Short

        ' Each buffer holds 1024 characters, matching the maximum lengths passed to
        ' SQLDataSources; cbDSN and cbDesc then cut each one to the real text.
        GetDSN = New System.Text.StringBuilder().Insert(0, " ", 1024).ToString
        GetDesc = New System.Text.StringBuilder().Insert(0, " ", 1024).ToString
        sDSNType = UCase(sDSNType)
        ' If allocation fails (-1), nothing is fetched and an unset Object comes back, as it also
        ' does when nothing matches.
        If Not SQLAllocEnv(hEnv) = -1 Then
            ' rc starts at 0, so the first fetch always runs, and any nonzero return ends the
            ' loop before the buffers are read.
            Do Until Not rc = 0
                rc = SQLDataSources(hEnv, 1, GetDSN, _
                                          1024, cbDSN, GetDesc, _
                                          1024, cbDesc)
                If Not rc = 0 Then Exit Do
                sDSN = Left(GetDSN, cbDSN)
                sDesc = Left(GetDesc, cbDesc)
                ' Both sides are upper-cased and the whole description must match, so "all" in any
                ' case returns every named entry.
                If sDSNType = UCase(sDesc) Or sDSNType = "ALL" Then
                    If sDSN > "" Then
                        If Not IsArray(sDSNList) Then
                            ' The array is (field, entry) because ReDim Preserve can only grow the
                            ' last dimension; two matches give bounds (2, 1).
                            ReDim sDSNList(2, 0)
                        Else
                            ReDim Preserve sDSNList(2, UBound(sDSNList, 2) + 1)
                        End If
                        ' Row 0 stores the entry's own position: 0 for the first match, 1 for the
                        ' second.
                        sDSNList(0, UBound(sDSNList, 2)) = UBound(sDSNList, 2)
                        sDSNList(1, UBound(sDSNList, 2)) = sDSN
                        sDSNList(2, UBound(sDSNList, 2)) = sDesc
                    End If
                End If
            Loop
        End If
        DSNListMatching = sDSNList

    End Function

    ''' <summary>
    ''' Returns the dimension's upper bound, or lDefault when UBound raises, such as for a non-array
    ''' or a missing dimension.
    ''' </summary>
    Private Function zUUBound(ByVal avValues As Object, Optional ByVal lDimension As Long = 1, _
                              Optional ByVal lDefault As Long = 0) As Long

        On Error GoTo zUUBound_err

        zUUBound = UBound(avValues, lDimension)

zUUBound_exit:
        Exit Function

zUUBound_err:
        zUUBound = lDefault
        Resume zUUBound_exit
    End Function

    Public Function UserSelectDSN() As String

        Dim dsnList As Array, frmSelectDSN As frmSelectDSN

        frmSelectDSN = New frmSelectDSN()
        dsnList = GetDSNList("All")
        frmSelectDSN.Build(dsnList)
        ' Otherwise the function returns an unset string.
        If frmSelectDSN.ShowDialog() = System.Windows.Forms.DialogResult.OK AndAlso frmSelectDSN.lvwDSN.SelectedItems.Count > 0 Then
            UserSelectDSN = frmSelectDSN.lvwDSN.SelectedItems(0).Text
        Else
            Exit Function
        End If

    End Function
End Module
