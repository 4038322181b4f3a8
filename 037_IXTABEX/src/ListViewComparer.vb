''' <summary>
''' Orders ListView items by the text of one column, as numbers when both are numbers.
''' </summary>
Public Class ListViewComparer
    Implements IComparer

    Private mintColumn As Integer
    Private mSortOrder As SortOrder

    Public Sub New(ByVal ColumnNumber As Integer, ByVal SortOrder As SortOrder)
        mintColumn = ColumnNumber
        mSortOrder = SortOrder
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim strX As String = ColumnText(CType(x, ListViewItem))
        Dim strY As String = ColumnText(CType(y, ListViewItem))
        Dim intResult As Integer

        If IsNumeric(strX) And IsNumeric(strY) Then
            intResult = CDbl(strX).CompareTo(CDbl(strY))
        Else
            intResult = String.Compare(strX, strY, True)
        End If
        If mSortOrder = SortOrder.Descending Then intResult = -intResult
        Return intResult
    End Function

    Private Function ColumnText(ByVal item As ListViewItem) As String
        If mintColumn < item.SubItems.Count Then Return item.SubItems(mintColumn).Text
        Return ""
    End Function

End Class
