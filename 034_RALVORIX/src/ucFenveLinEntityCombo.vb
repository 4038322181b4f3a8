' Hides the base control's TextBox1 and lays a ComboBox of entities from Entity.GetListOf over its
' position and size. Value translates between the selected entity's ID and the combo selection.
' Selectable returns False and SelectData does nothing. ResizeExtra widens the combo after the
' base resize.
Imports RALVORIX.modCommonDialogII

Public Class ucFenveLinEntityCombo
    Inherits ucInheritableSelectControl

    ''' <summary>
    ''' The instance is created per control and is shared by AddComboBox, Value and ResizeExtra.
    ''' </summary>
    Private mucCombo As New ComboBox
    Protected Overrides ReadOnly Property Selectable() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Sub SelectData()

    End Sub

    Public Sub New(ByRef Entity As FENVELIN.CDataEntity)
        MyBase.New()
        Me.TextBox1.Visible = False
        Me.AddComboBox(Entity)
    End Sub

    Public Sub New(ByVal Caption As String, ByRef Entity As FENVELIN.CDataEntity)
        MyBase.new(Caption)
         Me.AddComboBox(Entity)
        MyBase.TextBox1.Visible = False
    End Sub

    Public Sub New(ByVal Caption As String, ByRef Entity As FENVELIN.CDataEntity, ByVal Value As Boolean)
        MyBase.New(Caption, CStr(Value))
        Me.AddComboBox(Entity)
        MyBase.TextBox1.Visible = False
        Me.Value = Value
    End Sub

    ''' <summary>
    ''' This must run after the base constructor, because it copies TextBox1's size and position.
    ''' </summary>
    Private Sub AddComboBox(ByRef Entity As FENVELIN.CDataEntity)
        Dim mi As Long, mobjData As FENVELIN.CDataEntity
        Me.Controls.Add(mucCombo)

        With mucCombo
            .Visible = True
            .Width = TextBox1.Width
            .Height = TextBox1.Height
            .Top = TextBox1.Top
            .Left = TextBox1.Left
            .ValueMember = "ID"
            .DisplayMember = "Name"
        End With

        mi = 0

        For Each mobjData In Entity.GetListOf
            mucCombo.Items.Add(mobjData)
            mi += 1
        Next
    End Sub

    Public Overloads Overrides Property Value() As Object
        Get
            ' A value of -1 means no entity is selected.
            If mucCombo.SelectedItem Is Nothing Then
                Return -1
            Else
                Return mucCombo.SelectedItem.ID
            End If
        End Get
        Set(ByVal value As Object)
            ' mi tracks the item index during the ID search. For example, with IDs 5, 7 and 9, a
            ' value of 7 selects index 1. If no ID matches, the selection is left unchanged, but
            ' MyValue is still set to the value's string form.
            Dim mi As Long
            For Each mdata As FENVELIN.CDataEntity In mucCombo.Items

                If mdata.ID = CLng(value) Then
                    mucCombo.SelectedIndex = CInt(mi)
                    Exit For
                End If
                mi += 1

            Next
            MyValue = CStr(value)
        End Set
    End Property


    Friend Overrides Sub ResizeExtra()
        ' Any exception from the base resize or the width change is swallowed.
        Try
            MyBase.ResizeExtra()
            Me.mucCombo.Width = Me.Width
        Catch ex As Exception

        End Try
    End Sub

End Class
