''' <summary>
''' Orders ALHierarchy objects for IComparer-based sorts such as ArrayList.Sort, using the property
''' chosen in the constructor or through SortProperty. IDs are compared with Comparer.Default. Codes
''' and names use String.Compare, which is culture-sensitive and case-sensitive and puts Nothing
''' first. Items that are not ALHierarchy fail the cast. An unmatched enum value makes every pair
''' compare as equal (0).
''' </summary>
Public Class ALHierarchySorter
    Implements Collections.IComparer
    Public Enum eSortProperties
        ID = 0
        Code = 1
        Name = 2

    End Enum
    Private meSelectedSortProp As eSortProperties
    Public Property SortProperty() As eSortProperties
        Get
            Return meSelectedSortProp
        End Get
        Set(ByVal Value As eSortProperties)
            meSelectedSortProp = Value
        End Set
    End Property

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
        Implements Collections.IComparer.Compare

        Dim iResult As Integer

        Select Case meSelectedSortProp
            Case eSortProperties.ID
                Return Collections.Comparer.Default.Compare(CType(x, ALHierarchy).ID, CType(y, ALHierarchy).ID)

            Case eSortProperties.Code
                Return String.Compare(CType(x, ALHierarchy).Code, CType(y, ALHierarchy).Code)

            Case eSortProperties.Name
                Return String.Compare(CType(x, ALHierarchy).Name, CType(y, ALHierarchy).Name)
        End Select

        Return (iResult)

    End Function

    Public Sub New(ByVal CompareMethod As eSortProperties)
        meSelectedSortProp = CompareMethod
    End Sub

End Class
