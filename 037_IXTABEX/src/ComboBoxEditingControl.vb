' Lets a DataGridView cell be edited through a ComboBox by implementing
' IDataGridViewEditingControl. The selected item's text is the formatted value handed back to the
' grid, or an empty string when nothing is selected. ComboBoxCell fills the items before the user
' sees the list. This class only reports changes: a click, a double click or entering the control
' sets the changed flag and tells the grid the current cell is dirty.
Option Strict Off
Option Explicit On

Imports System
Imports System.Math
Imports System.Drawing
Imports System.Windows.Forms

Class ComboBoxEditingControl
    Inherits ComboBox
    Implements IDataGridViewEditingControl

    Private dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer

    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            If Not IsNothing(SelectedItem) Then
                Return SelectedItem.ToString
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As Object)
            ' Only strings are applied. The ComboBox looks the string up among its items, so the
            ' key alone, such as "A1", does not match a line like "A1 - Alpha".
            If TypeOf value Is String Then
                Me.SelectedItem = CStr(value)
            End If
        End Set
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        If Not IsNothing(SelectedItem) Then
            Return SelectedItem.ToString
        Else
            Return ""
        End If
    End Function

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Me.Font = dataGridViewCellStyle.Font
        Me.ForeColor = dataGridViewCellStyle.ForeColor
        ' The background is always white, whatever colour the cell style gives, while font and
        ' text colour follow the style.
        Me.BackColor = Color.White
    End Sub

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property

    Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Shift, Ctrl and Alt are masked off. Arrow, Home, End and page keys stay with the control
        ' so Up and Down move through the list; any other key reaches the control only when the
        ' grid does not claim it.
        Select Case key And Keys.KeyCode
            Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, _
             Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
                Return True
            Case Else
                Return Not dataGridViewWantsInputKey
        End Select
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit

    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor() As System.Windows.Forms.Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        valueIsChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnClick(e)
    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal eventargs As System.EventArgs)
        valueIsChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnDoubleClick(eventargs)
    End Sub

    ''' <summary>
    ''' Entering the control is enough to mark the cell dirty, so the grid treats the cell as
    ''' changed even when the selection ends up the same; a keyboard-only change made after entering
    ''' is covered by this as well.
    ''' </summary>
    Protected Overrides Sub OnEnter(ByVal eventargs As System.EventArgs)
        valueIsChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnEnter(eventargs)
    End Sub
End Class
