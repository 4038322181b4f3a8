Imports System.Windows.Forms
Imports System.Windows.Forms.DataGridView

''' <summary>
''' Grid column whose cells are CheckBoxCell; the header click sorts automatically.
''' </summary>
Public Class CheckBoxColumn
    Inherits DataGridViewColumn

    '''<summary>
    ''' This class just allows us to setup which cell type we want to use.
    '''</summary>
    Public Sub New()
        MyBase.New(New CheckBoxCell())
        Me.SortMode = DataGridViewColumnSortMode.Automatic
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Accepts Nothing, or a template that is a CheckBoxCell (or subclass); any other
            ' template throws.
            If (value IsNot Nothing) AndAlso Not GetType(CheckBoxCell).IsAssignableFrom(value.[GetType]()) Then
                Throw New InvalidCastException("Must be a CheckBoxCell")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property
End Class

Public Class CheckBoxCell
    Inherits DataGridViewCheckBoxCell


    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' The cast holds because EditType makes the grid host a CheckBoxEditingControl for this
        ' cell.
        Dim ctl As CheckBoxEditingControl = CType(DataGridView.EditingControl, CheckBoxEditingControl)
        ctl.Checked = Not (TypeOf Me.Value Is String AndAlso CStr(Me.Value) = "") AndAlso CBool(Me.Value)
        ctl.CheckAlign = ContentAlignment.MiddleCenter

    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            ' Return the type of the editing control that check box cell uses.
            Return GetType(CheckBoxEditingControl)
        End Get
    End Property

    ''' <summary>
    ''' The setter ignores assignments, so the cell always reports Boolean.
    ''' </summary>
    Public Overrides Property ValueType() As Type
        Get
            ' Return the type of the value that check box cell contains.
            Return GetType(Boolean)
        End Get
        Set(ByVal value As Type)
        End Set
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return ""
        End Get
    End Property

    Public Sub New()
        ' Centers the box in every cell created from this template.
        Style.Alignment = DataGridViewContentAlignment.MiddleCenter
    End Sub

End Class
