' Resolves a defined name in the active workbook into a Range by splitting the name's
' sheet-qualified reference into a sheet part and a cell part, so ActiveWorkbook must be set
' before Range is read.
Imports System.Linq

Public Class Application
    Private mobjWB As MIMEBEX.Workbook

    Public Property ActiveWorkbook() As MIMEBEX.Workbook
        Get
            Return mobjWB
        End Get
        Set(ByVal value As MIMEBEX.Workbook)
            mobjWB = value
        End Set
    End Property

    Public ReadOnly Property Range(ByVal rangeName As String) As Range
        Get
            Dim objDefinedName As MIMEBEX.Name = Nothing
            ' Scans from the last name down to index 1 and overwrites on each match, so the match
            ' kept is the one with the lowest index.
            For i As Integer = mobjWB.Names.Count To 1 Step -1
                If mobjWB.Names(i).Name = rangeName Then
                    objDefinedName = mobjWB.Names(i)
                End If
            Next i
            If objDefinedName Is Nothing Then
                Throw New System.Exception("Invalid named range")
            End If
            ' A value such as 'My Sheet'!A1:B2 yields sheet My Sheet once quotes are removed, and
            ' cell part A1:B2.
            Dim strSheetName As String = Split(objDefinedName.Value, "!")(0)
            strSheetName = Replace(strSheetName, "'", "")
            Dim strCellRangeName As String = Split(objDefinedName.Value, "!")(1)
            Return New MIMEBEX.Range(mobjWB.Sheets(strSheetName), strCellRangeName)
        End Get
    End Property
End Class
