' Defines a text cell whose editor is a drop-down list, rebuilt from its column's data entity each
' time editing starts. The column supplies the entity, the names of the properties to show and the
' drop-down width. The cell turns each entity item into a line of text and selects the line whose
' key matches the cell's current formatted value.
Option Strict Off
Option Explicit On

Imports System
Imports System.Math
Imports System.Windows.Forms
Imports FENVELIN

Public Class ComboBoxCell
    Inherits DataGridViewTextBoxCell

    Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object, dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

        Dim objCombo As ComboBoxEditingControl = CType(DataGridView.EditingControl, ComboBoxEditingControl)

        objCombo.Items.Clear()
        ' Tag carries the current value into BuildCombo, which matches it against the first part
        ' of each line.
        objCombo.Tag = initialFormattedValue
        BuildCombo(objCombo, CType(OwningColumn, ComboBoxColumn).DataObject,
                   CType(OwningColumn, ComboBoxColumn).DataKeys, CType(OwningColumn, ComboBoxColumn).DataListWidth)
    End Sub

    Private Sub BuildCombo(Combo As ComboBoxEditingControl, ByRef DataObject As CDataEntity, ByRef DataKeys As ArrayList, DataListWidth As Integer)
        Dim lobjList As ArrayList
        Dim lstrText As String
        Dim lstrKey1 As String
        Dim lstrKey2 As String

        Dim c As Integer
        Dim intCount As Integer
        Dim intPos As Integer

        lobjList = DataObject.GetListOf()
        If lobjList.Count > 0 Then
            intCount = 0

            For c = 0 To DataObject.Count - 1
                ' CallByName reads the property named in DataKeys by late binding; with keys Code
                ' and Name, an item with Code A1 and Name Alpha becomes the line "A1 - Alpha".
                lstrKey1 = CallByName(lobjList(c), DataKeys(0), CallType.Get)

                lstrText = lstrKey1

                If DataKeys.Count > 1 Then
                    lstrKey2 = CallByName(lobjList(c), DataKeys(1), CallType.Get)
                    lstrText = lstrText & " - " & lstrKey2
                End If

                Combo.Items.Add(lstrText)
            Next

            Combo.DropDownWidth = DataListWidth
            Combo.DropDownStyle = ComboBoxStyle.DropDownList
            Combo.AutoCompleteSource = AutoCompleteSource.ListItems
            Combo.AutoCompleteMode = AutoCompleteMode.Suggest
            Combo.Sorted = True

            ' Sorted has reordered the items by now, so the match is searched after sorting. For
            ' "A1 - Alpha" the text before " - " is "A1", which is compared with Tag; the first
            ' match is selected, and when none matches nothing is selected.
            For c = 0 To Combo.Items.Count - 1
                intPos = Combo.Items(c).IndexOf(" - ")
                If intPos < 0 Then intPos = CStr(Combo.Items(c)).Length
                If Left(Combo.Items(c), intPos) = Combo.Tag Then
                    Combo.SelectedIndex = c
                    Exit For
                End If
            Next
        End If
    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(ComboBoxEditingControl)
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
