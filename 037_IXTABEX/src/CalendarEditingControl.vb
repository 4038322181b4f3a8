' Lets a DataGridView cell be edited with a short-format DateTimePicker. The grid supplies its own
' reference and the row index through the interface properties. The date passes to and from the
' grid as the current culture's short date string. Any change to the picker's value marks the edit
' as changed and tells the grid the current cell is dirty, so the grid will commit the new value.
Imports System.Windows.Forms
Imports System.Windows.Forms.DataGridView
Imports System.Drawing

Friend Class CalendarEditingControl
    Inherits DateTimePicker
    Implements IDataGridViewEditingControl

    ''' <summary>
    ''' OnValueChanged uses this grid to report changes, so it must be set before the value changes.
    ''' </summary>
    Private dataGridViewControl As DataGridView
    ''' <summary>
    ''' Set to True by OnValueChanged. The grid reads and resets it through
    ''' EditingControlValueChanged.
    ''' </summary>
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer

    Public Sub New()
        ' The short format matches the "d" format used by CalendarCell.
        Format = DateTimePickerFormat.[Short]
    End Sub


    ''' <summary>
    ''' Implements the IDataGridViewEditingControl.EditingControlFormattedValue
    ''' property.
    ''' </summary>
    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' ToShortDateString uses the current culture, which is the same culture the setter's
            ' DateTime.Parse reads. The text therefore converts back to the same date, with the
            ' time of day dropped.
            Return Value.ToShortDateString()
        End Get
        Set(ByVal newValue As Object)
            ' Values that are not strings are ignored and leave the date unchanged. Text that
            ' cannot be parsed makes DateTime.Parse throw.
            If TypeOf newValue Is [String] Then
                Me.Value = DateTime.Parse(CStr(newValue))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Implements the 
    ''' IDataGridViewEditingControl.GetEditingControlFormattedValue method.
    ''' </summary>
    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        ' The context is ignored, and the result is the same text as EditingControlFormattedValue.
        Return Value.ToShortDateString()
    End Function

    ''' <summary>
    ''' Implements the IDataGridViewEditingControl.ApplyCellStyleToEditingControl
    ''' method.
    ''' </summary>
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        ' Font and text colour come from the cell style, but the month background is always white,
        ' whatever the style's back colour.
        Font = dataGridViewCellStyle.Font
        CalendarForeColor = dataGridViewCellStyle.ForeColor
        CalendarMonthBackground = Color.White
    End Sub

    ''' <summary>
    ''' Implements the IDataGridViewEditingControl.EditingControlRowIndex
    ''' property.
    ''' </summary>
    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property

    ''' <summary>
    ''' Implements the IDataGridViewEditingControl.EditingControlWantsInputKey
    ''' method.
    ''' </summary>
    Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Let the DateTimePicker handle the keys listed.
        Select Case key And Keys.KeyCode
            ' Masking with Keys.KeyCode removes the modifier keys, so Shift+Left is kept by the
            ' picker just as Left is.
            Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, _
                    Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
                Return True
            Case Else
                ' The picker takes any other key only when the grid does not want it.
                Return Not dataGridViewWantsInputKey
        End Select
    End Function

    ''' <summary>
    ''' Implements the IDataGridViewEditingControl.PrepareEditingControlForEdit
    ''' method.
    ''' </summary>
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        ' No preparation needs to be done.
    End Sub

    ''' <summary>
    ''' Implements the IDataGridViewEditingControl
    ''' .RepositionEditingControlOnValueChange property.
    ''' </summary>
    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' Changing the date does not resize the control, so the grid does not need to move it.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Implements the IDataGridViewEditingControl
    ''' .EditingControlDataGridView property.
    ''' </summary>
    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property

    ''' <summary>
    ''' Implements the IDataGridViewEditingControl
    ''' .EditingControlValueChanged property.
    ''' </summary>
    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property

    ''' <summary>
    ''' Implements the IDataGridViewEditingControl
    ''' .EditingPanelCursor property.
    ''' </summary>
    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            ' The editing panel shows the same cursor as the picker itself.
            Return MyBase.Cursor
        End Get
    End Property

    Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
        ' Notify the DataGridView that the contents of the cell
        ' have changed.
        valueIsChanged = True
        ' Marking the cell dirty makes the grid treat the edit as an uncommitted change, so the
        ' new date is committed when the edit ends.
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnValueChanged(eventargs)
    End Sub
End Class
