Imports System.Windows.Forms
Imports System.Windows.Forms.DataGridView

''' <summary>
''' Grid column whose cells are CalendarCell, sortable by header click.
''' </summary>
Public Class CalendarColumn
    Inherits DataGridViewColumn

    '''<summary>
    ''' This class just allows us to setup which cell type we want to use.
    '''</summary>
    Public Sub New()
        MyBase.New(New CalendarCell())
        Me.SortMode = DataGridViewColumnSortMode.Automatic
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Only Nothing or a template that is a CalendarCell (or subclass) is accepted; anything else
            ' throws.
            If (value IsNot Nothing) AndAlso Not GetType(CalendarCell).IsAssignableFrom(value.[GetType]()) Then
                Throw New InvalidCastException("Must be a CalendarCell")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property
End Class
