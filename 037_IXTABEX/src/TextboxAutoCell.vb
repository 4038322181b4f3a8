' Edits a string cell in a TextboxAutoEditingControl that suggests entries from its column's
' auto-complete list and caps the length at the column's MaxLength.
Option Strict Off
Option Explicit On

Imports System
Imports System.Math
Imports System.Windows.Forms

Public Class TextboxAutoCell
    Inherits DataGridViewTextBoxCell

    Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object, dataGridViewCellStyle As DataGridViewCellStyle)
        Dim txtBox As TextboxAutoEditingControl

        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        txtBox = CType(DataGridView.EditingControl, TextboxAutoEditingControl)
        ' The text box is reset from the raw Value, replacing the formatted text that the base
        ' call put in it.
        txtBox.Text = CStr(Value)
        txtBox.AutoCompleteMode = AutoCompleteMode.Suggest
        txtBox.AutoCompleteSource = AutoCompleteSource.CustomSource
        txtBox.AutoCompleteCustomSource = CType(OwningColumn, TextboxAutoColumn).AutoCompleteCollection
        ' 0, the column's default, leaves the text box at its largest allowed length.
        txtBox.MaxLength = CType(OwningColumn, TextboxAutoColumn).MaxLength
    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(TextboxAutoEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType As Type
        Get
            Return GetType(String)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue As Object
        Get
            Return ""
        End Get
    End Property

End Class
