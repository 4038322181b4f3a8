' Builds one Worksheet per <sheet> element of the workbook's XML, in document order, and looks
' sheets up by index or by name. The constructor reads each sheet's relationship id and name using
' the SpreadsheetML namespaces imported here. Item walks the list and returns the first sheet
' whose Index equals a numeric argument or whose Name equals any other argument.
Imports <xmlns="http://schemas.openxmlformats.org/spreadsheetml/2006/main">
Imports <xmlns:r="http://schemas.openxmlformats.org/officeDocument/2006/relationships">
Public Class Sheets
    Private mclnSheets As New Collection
    Friend Sub New(ByVal wb As Workbook)

        For Each node In (From r In wb.WBXDocument...<sheet> Select r).ToArray

            Dim wsAdded As New Worksheet(wb, (node.@r:id.ToString), (node.@name.ToString))
            mclnSheets.Add(wsAdded)

        Next


    End Sub
    Public ReadOnly Property Count() As Integer
        Get
            Return mclnSheets.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Object) As Worksheet
        Get
            Dim wsReturn As Worksheet
            For Each ws As Worksheet In mclnSheets
                ' IsNumeric chooses the branch, so a numeric string such as "2" is also treated as
                ' an index.
                If IsNumeric(index) Then
                    If Not ws.Index = index Then
                        Continue For
                    Else
                        wsReturn = ws
                        Exit For
                    End If
                Else
                    If ws.Name = index Then
                        wsReturn = ws
                        Exit For

                    End If
                End If
            Next
            If wsReturn Is Nothing Then
                Return CType(mclnSheets.Item(mclnSheets.Count + 1), Worksheet)
            Else
                Return wsReturn
            End If
        End Get
    End Property

End Class
