' Shows a date-time value as time text in the HH:mm:ss format and edits it with the shared
' DateTimeEditingControl, switched to up-down buttons instead of a calendar.
Option Strict Off
Option Explicit On

Imports System
Imports System.Math
Imports System.Windows.Forms


Public Class TimeCell
    Inherits DataGridViewTextBoxCell

    Dim gStrCustomFormat As String = DateTimeColumn.TimeFormatString

    Public Sub New()
        MyBase.New()
        ' Sets the display format used when the cell is not being edited, so only the time part
        ' shows even though the value is a full DateTime.
        Me.Style.Format = gStrCustomFormat
    End Sub

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        Dim objDateTimePicker As DateTimeEditingControl

        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)

        objDateTimePicker = CType(DataGridView.EditingControl, DateTimeEditingControl)

        objDateTimePicker.CustomFormat = gStrCustomFormat
        ' Up-down buttons suit a time-only format, because the drop-down calendar would only
        ' choose a date.
        objDateTimePicker.ShowUpDown = True
        ' The stored Value must convert to DateTime or the cast throws. An empty value starts at the
        ' current time.
        If Me.Value Is Nothing OrElse Convert.IsDBNull(Me.Value) OrElse String.IsNullOrEmpty(Me.Value.ToString()) Then
            objDateTimePicker.Value = DateTime.Now
        Else
            objDateTimePicker.Value = CType(Me.Value, DateTime)
        End If
    End Sub

    Public Overrides ReadOnly Property EditType() As System.Type
        Get
            Return GetType(DateTimeEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType As Type
        Get
            Return GetType(DateTime)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue As Object
        Get
            Return DateTime.Now
        End Get
    End Property
End Class
