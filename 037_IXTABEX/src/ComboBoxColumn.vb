' Holds the data entity, key property names and drop-down width that every ComboBoxCell in the
' column reads through OwningColumn when editing starts.
Option Strict Off
Option Explicit On

Imports System
Imports System.Math
Imports System.Windows.Forms
Imports FENVELIN

Public Class ComboBoxColumn
    Inherits DataGridViewColumn

    Private gobjData As CDataEntity
    Private gobjKeys As ArrayList
    Private gintListWidth As Integer

    Public Sub New(ByRef DataObject As CDataEntity, ByRef DataKeys As ArrayList, DataListWidth As Integer)
        MyBase.New(New ComboBoxCell())
        ' The same instances are kept, and cells rebuild their lists on each edit, so items added
        ' to the entity later show up at the next edit.
        gobjData = DataObject
        gobjKeys = DataKeys
        gintListWidth = DataListWidth

        Me.SortMode = DataGridViewColumnSortMode.Automatic
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
    Get
        Return MyBase.CellTemplate
    End Get
    Set
        ' Nothing is allowed; any other template must be a ComboBoxCell or a subclass of it.
        If Not value Is Nothing AndAlso Not GetType(ComboBoxCell).IsAssignableFrom(value.GetType()) Then
            Throw New InvalidCastException("Must be a ComboBoxCell")
        End If
        MyBase.CellTemplate = value
    End Set
    End Property

    Public ReadOnly Property DataObject As CDataEntity
        Get
            Return gobjData
        End Get
    End Property

    Public ReadOnly Property DataKeys
        Get
            Return gobjKeys
        End Get
    End Property

    Public ReadOnly Property DataListWidth As Integer
        Get
            Return gintListWidth
        End Get
    End Property
End Class
