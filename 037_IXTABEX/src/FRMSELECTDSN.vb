''' <summary>
''' Lists data sources for the user to pick one: Build adds one list row per column of the array,
''' taking the name from row 1 and the description from row 2, and adds nothing for a non-array.
''' </summary>
Public Class frmSelectDSN

    Public Sub Build(ByVal arrDSN As Object)
        Dim i As Integer
        Dim lvwListItem As ListViewItem

        If Not IsArray(arrDSN) Then
            Exit Sub
        End If
        For i = 0 To arrDSN.GetUpperBound(1)
            lvwListItem = lvwDSN.Items.Add(arrDSN(1, i))
            lvwListItem.SubItems.Add(arrDSN(2, i))
        Next i
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
