' Builds a column of DateTimeCell or TimeCell cells depending on the option given, and holds the
' two format strings those cells use.
Option Strict Off
Option Explicit On

Imports System
Imports System.Math
Imports System.Windows.Forms


Public Class DateTimeColumn
    Inherits DataGridViewColumn
    Public Const DateTimeFormatString As String = "yyyy/MM/dd HH:mm:ss"
    Public Const TimeFormatString As String = "HH:mm:ss"

    Public Sub New(ByVal DateTimeFormat As DateTimeOptions)
        Dim objCell As DataGridViewCell

        ' Any option other than DateTimeBoth, not only TimeOnly, gives time-only cells.
        If DateTimeFormat = DateTimeOptions.DateTimeBoth Then
            objCell = New DateTimeCell
        Else
            objCell = New TimeCell
        End If

        CellTemplate = objCell
        Me.SortMode = DataGridViewColumnSortMode.Automatic
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
    Get
        Return MyBase.CellTemplate
    End Get
    Set
        ' Nothing is accepted; otherwise the template must be a DateTimeCell or a TimeCell, or a
        ' subclass of either.
        If Not value Is Nothing AndAlso _
            Not GetType(DateTimeCell).IsAssignableFrom(value.GetType) AndAlso _
            Not GetType(TimeCell).IsAssignableFrom(value.GetType) Then

            Throw New InvalidCastException("Must be a DateTimeCell or a TimeCell")

        End If
        MyBase.CellTemplate = Value
    End Set
    End Property

    Enum DateTimeOptions
        DateTimeBoth = 0
        TimeOnly = 1
    End Enum
End Class
