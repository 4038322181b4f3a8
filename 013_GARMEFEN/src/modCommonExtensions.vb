Module modCommonExtensions

    ''' <summary>
    ''' Reads one setting the way the Windows profile call does (the call itself is not to be had
    ''' here): sections and names match without case, values are trimmed, a missing file, section
    ''' or name gives lpDefault, and at most nSize - 1 characters are copied. Returns their count.
    ''' </summary>
    Private Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim strValue As String = lpDefault
        Dim blnInSection As Boolean
        If System.IO.File.Exists(lpFileName) Then
            For Each strLine As String In System.IO.File.ReadAllLines(lpFileName, System.Text.Encoding.Default)
                strLine = strLine.Trim()
                If strLine.StartsWith("[") And strLine.EndsWith("]") Then
                    blnInSection = String.Compare(strLine.Substring(1, strLine.Length - 2).Trim(), lpApplicationName, True) = 0
                ElseIf blnInSection And strLine.IndexOf("=") > 0 And Not strLine.StartsWith(";") Then
                    If String.Compare(strLine.Substring(0, strLine.IndexOf("=")).Trim(), lpKeyName, True) = 0 Then
                        strValue = strLine.Substring(strLine.IndexOf("=") + 1).Trim()
                        Exit For
                    End If
                End If
            Next
        End If
        If strValue.Length > nSize - 1 Then strValue = strValue.Substring(0, nSize - 1)
        lpReturnedString.Length = 0
        lpReturnedString.Append(strValue)
        Return strValue.Length
    End Function

#Region "Common Functions"
    ''' <summary>
    ''' Only DBNull.Value is replaced; Nothing is returned unchanged.
    ''' </summary>
    Public Function MapNull(ByVal Value As Object, ByVal MapTo As Object) As Object
        '****************************************************
        'Purpose: if value is null, returns a mapped value
        '         if not null returns the original value
        'Inputs:  Value - the variable being checked
        '         MapTo - the value to map to if value
        '                 is null
        'Outputs: Returns: original/mapped value
        '****************************************************
        If IsDBNull(Value) Then
            MapNull = MapTo
        Else
            MapNull = Value
        End If
    End Function

    Public Function TreatAsDates() As Object
        'returns a list of oledb types that should be treated as dates
        TreatAsDates = New Object() {OleDb.OleDbType.Date, OleDb.OleDbType.DBDate, OleDb.OleDbType.DBTime, OleDb.OleDbType.DBTimeStamp}
    End Function

    Public Function IsIn(ByRef DataArray As Object, ByVal Value As Object) As Boolean
        'checks if a value is in an array
        Dim intCount As Integer

        IsIn = False

        If IsNothing(DataArray) Then
            'the array passed is empty
            Exit Function
        End If

        'supports only one dimensional in this function version
        For intCount = LBound(DataArray) To UBound(DataArray)
            If DataArray(intCount) = Value Then
                IsIn = True
                Exit Function
            End If
        Next
    End Function

    Public Function LikeOperator(ByVal Value As String, ByVal Pattern As String) As Boolean
        'checks a value against a pattern with the wildcards of Like (* ? # [list])
        LikeOperator = Value Like Pattern
    End Function

    Public Function DoesFileExist(ByVal strName As String, Optional ByVal blnThrowException As Boolean = False) As Boolean
        'checks if a file exists
        If Dir(strName, FileAttribute.Normal) <> "" And Len(strName) > 0 Then
            DoesFileExist = True
        Else
            DoesFileExist = False
        End If
    End Function

    Public Function GetINIString(ByVal strSection As String, ByVal strSetting As String, ByVal INIFileName As String) As Object
        'reads a setting from an ini file
        Dim lngLength As Integer
        ' Settings longer than 255 characters come back cut to fit this buffer.
        Dim sbBuffer As New System.Text.StringBuilder(256)

        lngLength = GetPrivateProfileString(strSection, strSetting, "", sbBuffer, sbBuffer.Capacity, INIFileName)
        ' A missing key and an empty value both leave the result as Nothing rather than an empty
        ' string.
        If lngLength > 0 Then
            GetINIString = Left(sbBuffer.ToString(), lngLength)
        End If
    End Function

    Public Function GetFileAsString(ByVal strFile As String) As String
        'gets a file contents as a string
        'not to be used for big files
        Dim s As System.IO.StreamReader
        Dim content As String

        ' The reader takes the encoding from a byte order mark and defaults to UTF-8; the whole
        ' file is held in memory.
        s = New System.IO.StreamReader(strFile)
        content = s.ReadToEnd
        s.Close()

        GetFileAsString = content
    End Function

    Public Function Do1DArrayBoundsMatch(ByVal arr1 As Object, ByVal arr2 As Object) As Boolean
        'checks if the lbound and ubound of two
        'single dimensional arrays match
        'returns True if they do and False if they do not

        Do1DArrayBoundsMatch = False

        If IsArray(arr1) = False Then
            Exit Function
        End If
        If IsArray(arr2) = False Then
            Exit Function
        End If

        ' Only the first dimension is compared, so arrays of higher rank can match on it alone.
        If LBound(arr1) = LBound(arr2) Then
            If UBound(arr1) = UBound(arr2) Then
                Do1DArrayBoundsMatch = True
            End If
        End If
    End Function

    Public Function DataViewToArray(ByVal dvData As DataView) As Object
        'returns a 2-D array of objects, containing the data in a
        'dataview object
        Dim intRow As Integer, intColumn As Integer

        'process if only one column
        If dvData.Table.Columns.Count = 1 Then
            ' A single-column view returns a 1-D array and any other view a 2-D array, so callers
            ' must check the rank.
            Dim tempArr(dvData.Count - 1) As Object
            For intRow = 0 To dvData.Count - 1
                tempArr(intRow) = dvData(intRow).Item(0)
            Next
            DataViewToArray = tempArr
            Exit Function
        End If

        'redimension the array
        Dim Output(dvData.Count - 1, dvData.Table.Columns.Count - 1) As Object

        ' Rows follow the view's sort and filter, not the table order; 3 rows by 2 columns fill
        ' Output(2, 1).
        For intRow = 0 To dvData.Count - 1
            For intColumn = 0 To dvData.Table.Columns.Count - 1
                Output(intRow, intColumn) = dvData(intRow).Item(intColumn)
            Next
        Next

        DataViewToArray = Output
    End Function

    Public Function Array2DTo1D(ByRef Data As Object, Optional ByVal SpecificColumn As Long = -1) As Object
        'converts a 2-D array to 1-D array
        Dim NewData As Object
        Dim DestRowPos As Long, DestColPos As Long

        'for loops that re-orient the array
        For DestColPos = LBound(Data, 2) To UBound(Data, 2)
            'loop the rows
            For DestRowPos = LBound(Data, 1) To UBound(Data, 1)
                'column filter
                If SpecificColumn = -1 Or SpecificColumn = DestColPos Then
                    'increase array size by 1
                    If IsArray(NewData) Then
                        ' Each kept element grows the array by one with a full copy, so the time
                        ' taken rises with the square of the element count.
                        ReDim Preserve NewData(UBound(NewData) + 1)
                    Else
                        ReDim NewData(LBound(Data))
                    End If
                    ' Elements are taken column by column, so rows {a, b} and {c, d} become {a, c,
                    ' b, d}.
                    NewData(UBound(NewData)) = Data(DestRowPos, DestColPos)
                End If
            Next
        Next

        ' Returns Nothing, not an empty array, when no element is kept.
        Array2DTo1D = NewData
    End Function

    Public Function Array1DTo2D(ByRef Data As Object, Optional ByVal RowsAsSecondDimension As Boolean = False) As Object
        'converts a 1-D array to a 2-D array
        Dim NewData As Object
        Dim rowpos As Long, colpos As Long

        ' A 3-element zero-based array becomes one row, (0, 0 To 2), when True, and otherwise one
        ' column, (0 To 2, 0).
        If RowsAsSecondDimension Then
            'rows remain as second dimension
            NewData = New Object(LBound(Data), UBound(Data)) {}

            rowpos = LBound(Data)
            For colpos = LBound(Data) To UBound(Data)
                NewData(rowpos, colpos) = Data(colpos)
            Next
        Else
            'rows make first dimension
            NewData = New Object(UBound(Data), LBound(Data)) {}

            colpos = LBound(Data)
            For rowpos = LBound(Data) To UBound(Data)
                NewData(rowpos, colpos) = Data(rowpos)
            Next
        End If

        Array1DTo2D = NewData
    End Function

    Public Function Union1DArrays(ByRef Array1 As Object, ByRef Array2 As Object) As Object
        'merges two 1 dimensional arrays
        Dim i As Long, j As Long, NewSize As Long, NewOrigin As Long, UB2 As Long
        Dim Output As Object

        NewOrigin = LBound(Array1)
        NewSize = UBound(Array1) - LBound(Array1) + 1

        ' UB2 holds the element count of Array2, not an upper bound.
        UB2 = UBound(Array2) - LBound(Array2) + 1

        ' The result keeps Array1's lower bound and keeps duplicates; Array1(0 To 2) with Array2(0
        ' To 1) gives Output(0 To 4).
        ReDim Output(0 To NewOrigin + NewSize + UB2 - 1)

        j = NewOrigin

        'for loop that populates array 1
        For i = LBound(Array1) To UBound(Array1)
            Output(j) = Array1(i)
            j = j + 1
        Next

        'for loop that populates array 2
        For i = LBound(Array2) To UBound(Array2)
            Output(j) = Array2(i)
            j = j + 1
        Next

        Union1DArrays = Output
    End Function

    Public Function WrapPath(ByVal Path As String) As String
        Dim strReplaceVar As String

        'for empty string
        If Path.Length = 0 Then
            ' Empty input stays empty instead of becoming "\", which would turn a joined name into
            ' a root path.
            Return ""
        End If

        'adds concludes \ to path if found absent
        strReplaceVar = Right$(Path, 1)
        ' Only a backslash counts as a separator; "C:\Data" becomes "C:\Data\", and a path ending
        ' in "/" still gets "\" added.
        WrapPath = Path & IIf(strReplaceVar = "\", "", "\")
    End Function

    Public Function StripPathFromFile(ByVal FullPath As String) As String
        'returns the folder of a filename(full path), without the file name
        Dim lngPosition As Long
        Dim strTrimmed As String

        'clear null values
        If (FullPath = "") Then
            ' The = test against "" is also true for Nothing, so Nothing returns an empty string
            ' too.
            StripPathFromFile = ""
            Exit Function
        End If

        ' The first backslash in the reversed string is the last one in the path:
        ' "C:\Data\file.txt" gives "C:\Data", "C:\file.txt" gives "C:", and a name with no
        ' backslash gives "".
        strTrimmed = StrReverse(FullPath)
        lngPosition = InStr(strTrimmed, "\")
        If lngPosition > 0 Then
            strTrimmed = Mid$(strTrimmed, lngPosition)
            strTrimmed = StrReverse(strTrimmed)
        Else
            'toss nothing is filepath
            StripPathFromFile = ""
            Exit Function
        End If
        StripPathFromFile = Left$(strTrimmed, strTrimmed.Length - 1)
    End Function

#End Region

End Module
