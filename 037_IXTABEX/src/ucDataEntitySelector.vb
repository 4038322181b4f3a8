' Shows a list of data entities in a list view so the user can pick one, and reports the choice as
' an entity ID. Build fills the list and selects the first item. Each item's Tag holds its entity
' ID, which SelectedObjectID reads and writes. A double-click raises SelectionMade, and clicking a
' column header re-sorts the list with a direction marker on that header. The auditor subclass
' overrides Build so that names matching "Pastel*" come first.
Imports FENVELIN

Public Class ucDataEntitySelector

    ''' <summary>
    ''' The header that currently carries the "&gt; " or "&lt; " sort marker. It stays Nothing until
    ''' the first column click.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader

    ''' <summary>
    ''' The event carries no data, so handlers read SelectedObjectID to find out which entity was
    ''' chosen.
    ''' </summary>
    Public Event SelectionMade()

    ''' <summary>
    ''' The Id and Name columns and the details view are set up only when IncludeID is true.
    ''' Otherwise the list keeps the view set in the designer and shows names only.
    ''' </summary>
    Friend Overridable Sub Build(ByRef objDataEntity As CDataEntity, Optional ByVal SearchList As Object = Nothing, Optional ByVal OrderByProperty As String = "", Optional ByVal IncludeID As Boolean = False)
        If IncludeID Then
            lstObjects.Columns.Add("Id")
            lstObjects.Columns.Add("Name", 330)
            lstObjects.FullRowSelect = True
            lstObjects.View = View.Details
        End If
        Dim objListOf As ArrayList
        ' If an order property is given, GetListOf takes SearchList as well, even when SearchList
        ' is Nothing. GetSearchedListOf is used only when there is a search list and no order.
        If SearchList Is Nothing And OrderByProperty = "" Then
            objListOf = objDataEntity.GetListOf()
        ElseIf OrderByProperty <> "" Then
            objListOf = objDataEntity.GetListOf(SearchList, OrderByProperty)
        Else
            objListOf = objDataEntity.GetSearchedListOf(SearchList)
        End If
        For Each entity As CDataEntity In objListOf
            With lstObjects
                Dim objNew As ListViewItem
                If IncludeID Then
                    objNew = .Items.Add(entity.id)
                    objNew.SubItems.Add(entity.name)
                Else
                    objNew = .Items.Add(entity.name)
                End If
                ' The ID goes into Tag in both layouts, because selection lookups compare against
                ' Tag and not against the displayed text.
                objNew.Tag = entity.ID
            End With
        Next
        'Select first item
        If lstObjects.Items.Count > 0 Then
            ' Selecting the first item means SelectedObjectID returns a real ID straight away for
            ' any non-empty list.
            lstObjects.Items(0).Selected = True
        End If

    End Sub
    Public Property SelectedObjectID() As Long
        Get
            If lstObjects.SelectedItems.Count > 0 Then
                Return lstObjects.SelectedItems(0).Tag
            Else
                ' -1 means that nothing is selected.
                Return -1
            End If
        End Get
        Set(ByVal value As Long)
            For Each objItem As ListViewItem In lstObjects.Items
                ' If no item has a matching Tag, the current selection is left unchanged.
                If objItem.Tag = value Then
                    lstObjects.SelectedItems.Clear()
                    objItem.Selected = True
                    Exit For
                End If
            Next
        End Set
    End Property
    Private Sub lstObjects_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstObjects.DoubleClick
        If lstObjects.SelectedItems.Count > 0 Then
            RaiseEvent SelectionMade()
        End If
    End Sub
    ''' <summary>
    ''' Build is overridable, so for a subclass the override runs here, inside the base constructor.
    ''' </summary>
    Public Sub New(ByRef objDataEntity As CDataEntity, Optional ByVal SearchList As Object = Nothing, Optional ByVal OrderByProperty As String = "", Optional ByVal IncludeID As Boolean = False)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Build(objDataEntity, SearchList, OrderByProperty, IncludeID)
    End Sub
    Private Sub lstObjects_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstObjects.ColumnClick

        Dim new_sorting_column As ColumnHeader = lstObjects.Columns(e.Column)

        ' Figure out the new sorting order.
        Dim sort_order As System.Windows.Forms.SortOrder
        ' For example, the first click on Name sorts ascending and shows "> Name". A second click
        ' sees the "> " prefix and sorts descending as "< Name". Before the new marker is added,
        ' the old header drops its first two characters.
        If m_SortingColumn Is Nothing Then
            ' New column. Sort ascending.
            sort_order = SortOrder.Ascending
        Else
            ' See if this is the same column.
            If new_sorting_column.Equals(m_SortingColumn) Then
                ' Same column. Switch the sort order.
                If m_SortingColumn.Text.StartsWith("> ") Then
                    sort_order = System.Windows.Forms.SortOrder.Descending
                Else
                    sort_order = System.Windows.Forms.SortOrder.Ascending
                End If
            Else
                ' New column. Sort ascending.
                sort_order = System.Windows.Forms.SortOrder.Ascending
            End If

            ' Remove the old sort indicator.
            m_SortingColumn.Text = _
                m_SortingColumn.Text.Substring(2)
        End If

        ' Display the new sort order.
        m_SortingColumn = new_sorting_column
        If sort_order = System.Windows.Forms.SortOrder.Ascending Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If

        ' Create a comparer.
        lstObjects.ListViewItemSorter = New ListViewComparer(e.Column, sort_order)

        ' Sort.
        lstObjects.Sort()

    End Sub

End Class

''' <summary>
''' Lists the same entities without an ID column, placing "Pastel*" names ahead of all the others.
''' </summary>
Public Class ucDataEntitySelectorAuditor
    Inherits ucDataEntitySelector
    Friend Overrides Sub Build(ByRef objDataEntity As CDataEntity, Optional ByVal SearchList As Object = Nothing, Optional ByVal OrderByProperty As String = "", Optional ByVal IncludeID As Boolean = False)
        ' The two passes keep the fetched order within each group. For example, Alpha, Pastel B,
        ' Zed is shown as Pastel B, Alpha, Zed.
        If SearchList Is Nothing Then
            ' Unlike the base Build, this branch always uses the ordered GetListOf overload, even
            ' when OrderByProperty is empty.
            For Each entity As CDataEntity In objDataEntity.GetListOf(Nothing, OrderByProperty)
                If entity.name Like "Pastel*" Then
                    With lstObjects
                        Dim objNew As ListViewItem
                        objNew = .Items.Add(entity.name)
                        objNew.Tag = entity.ID
                    End With
                End If
            Next
            For Each entity As CDataEntity In objDataEntity.GetListOf(Nothing, OrderByProperty)
                If Not entity.name Like "Pastel*" Then
                    With lstObjects
                        Dim objNew As ListViewItem
                        objNew = .Items.Add(entity.name)
                        objNew.Tag = entity.ID
                    End With
                End If
            Next
        Else
            For Each entity As CDataEntity In objDataEntity.GetSearchedListOf(SearchList)
                If entity.name Like "Pastel*" Then
                    With lstObjects
                        Dim objNew As ListViewItem
                        objNew = .Items.Add(entity.name)
                        objNew.Tag = entity.ID
                    End With
                End If
            Next
            For Each entity As CDataEntity In objDataEntity.GetSearchedListOf(SearchList)
                If Not entity.name Like "Pastel*" Then
                    With lstObjects
                        Dim objNew As ListViewItem
                        objNew = .Items.Add(entity.name)
                        objNew.Tag = entity.ID
                    End With
                End If
            Next
        End If
        'Select the first item
        If lstObjects.Items.Count > 0 Then
            lstObjects.Items(0).Selected = True
        End If

    End Sub
    ''' <summary>
    ''' IncludeID is not passed on, so the base default of False applies, and the override ignores
    ''' it anyway.
    ''' </summary>
    Public Sub New(ByRef objDataEntity As CDataEntity, Optional ByVal SearchList As Object = Nothing, Optional ByVal OrderByProperty As String = "")

        MyBase.New(objDataEntity, SearchList, OrderByProperty)

    End Sub
End Class
