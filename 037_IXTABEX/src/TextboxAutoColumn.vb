' Holds the auto-complete list and maximum length shared by every TextboxAutoCell in the column,
' which the cells read through OwningColumn when editing starts.
Option Strict Off
Option Explicit On

Imports System
Imports System.Math
Imports System.Windows.Forms

Public Class TextboxAutoColumn
    Inherits DataGridViewColumn

    Private gCollAutoComplete As AutoCompleteStringCollection
    Private gIntMaxLength As Integer

    Public Sub New(ByRef AutoCompleteCollection As AutoCompleteStringCollection, Optional MaxLength As Integer = 0)
        MyBase.New(New TextboxAutoCell())
        ' A Nothing collection leaves the field as Nothing, so cells in this column get Nothing as
        ' their custom source.
        If Not IsNothing(AutoCompleteCollection) Then
            gCollAutoComplete = AutoCompleteCollection
        End If

        gIntMaxLength = MaxLength
        Me.SortMode = DataGridViewColumnSortMode.Automatic
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set
            ' Nothing is allowed; any other template must be a TextboxAutoCell or a subclass of
            ' it.
            If Not value Is Nothing AndAlso Not GetType(TextboxAutoCell).IsAssignableFrom(value.GetType()) Then
                Throw New InvalidCastException("Must be a TextboxAutoCell")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

    Public ReadOnly Property AutoCompleteCollection As AutoCompleteStringCollection
        Get
            Return gCollAutoComplete
        End Get
    End Property

    Public ReadOnly Property MaxLength As Integer
        Get
            Return gIntMaxLength
        End Get
    End Property
End Class
