' Wraps a ComboBox so callers can fill it and then read or write the selection as a value or as
' its displayed text. One constructor builds ValueDescriptionPair objects from two parallel arrays
' and binds them. The other binds a DataTable using the display and value column names the caller
' gives. Both constructors end in the non-editable DropDownList style. Each selection change sets
' MyDataChanged and raises Changed. The class never clears the flag, so callers must reset it
' themselves.
Imports System.Windows.Forms

Public Class ucALCombo
    Public Event Changed()

#Region "Class Data Members"
    Private mblnMyDataChanged As Boolean

#End Region


    Public Sub New(ByVal ComboIDArray As Array, ByVal ComboDescArray As Array)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim lngIndex As Integer
        Dim CboPairs As New ArrayList

        ' The loop runs from the ID array's lower bound to the description array's upper bound, so
        ' both arrays need the same bounds. For example, IDs 0..2 with descriptions 0..2 give
        ' three pairs, and a longer description array would index past the ID array.
        For lngIndex = LBound(ComboIDArray) To UBound(ComboDescArray)
            CboPairs.Add(New ValueDescriptionPair(ComboIDArray(lngIndex), CStr(ComboDescArray(lngIndex))))
        Next lngIndex
        ' These member names match the Description and Value properties of ValueDescriptionPair,
        ' and they are set before DataSource so that binding uses them.
        ComboBox1.DisplayMember = "Description"
        ComboBox1.ValueMember = "Value"
        ComboBox1.DataSource = CboPairs
        Me.Editable = False
    End Sub

    Public Sub New(ByVal ComboData As DataTable, ByVal DisplayMember As String, ByVal ValueMember As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.ComboBox1.DisplayMember = DisplayMember
        Me.ComboBox1.ValueMember = ValueMember
        Me.ComboBox1.DataSource = ComboData
        Me.Editable = False
    End Sub


    ''' <summary>
    ''' SelectedValue is read through ValueMember, so it holds the pair's Value or the chosen
    ''' DataTable column rather than the item itself.
    ''' </summary>
    Public Property MyValue() As Object
        Get
            Return ComboBox1.SelectedValue
        End Get
        Set(ByVal value As Object)
            ComboBox1.SelectedValue = value
        End Set
    End Property

    Public Property MyDescription() As String
        Get
            Return Me.ComboBox1.GetItemText(Me.ComboBox1.SelectedItem)
        End Get
        Set(ByVal value As String)
            ' The search compares each item's displayed text with the given string. The first
            ' match is selected, and if nothing matches the selection stays as it was.
            Dim mobjItem As Object

            For Each mobjItem In Me.ComboBox1.Items
                If Me.ComboBox1.GetItemText(mobjItem) = value Then
                    Me.ComboBox1.SelectedItem = mobjItem
                    Exit For
                End If
            Next
        End Set
    End Property

    Public Property MyDataChanged() As Boolean
        Get
            Return mblnMyDataChanged
        End Get
        Set(ByVal value As Boolean)
            mblnMyDataChanged = value
        End Set
    End Property

    ''' <summary>
    ''' True means DropDown, where free text can be typed. False means DropDownList, where the user
    ''' can only pick an existing item.
    ''' </summary>
    Public Property Editable() As Boolean
        Get
            Return ComboBox1.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDown
        End Get
        Set(ByVal value As Boolean)
            If value Then
                ComboBox1.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDown
            Else
                ComboBox1.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
            End If
        End Set
    End Property

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        'Raise an event to indicate data has been modified
        MyDataChanged = True
        RaiseEvent Changed()
    End Sub

    ''' <summary>
    ''' Locked can only be written and simply sets Enabled to its opposite.
    ''' </summary>
    Public WriteOnly Property Locked() As Boolean
        Set(ByVal value As Boolean)
            If value Then
                ComboBox1.Enabled = False
            Else
                ComboBox1.Enabled = True
            End If
        End Set
    End Property
End Class

#Region " ValueDescriptionPair Class "
''' <summary>
''' Holds a read-only value and description for list binding. ToString returns the description, so
''' the item shows readable text even without DisplayMember.
''' </summary>
Public Class ValueDescriptionPair
    Private m_Value As Object
    Private m_Description As String

    Public ReadOnly Property Value() As Object
        Get
            Return m_Value
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return m_Description
        End Get
    End Property

    Public Sub New(ByVal NewValue As Object, ByVal NewDescription As String)
        m_Value = NewValue
        m_Description = NewDescription

    End Sub

    Public Overrides Function ToString() As String
        Return m_Description
    End Function
End Class
#End Region
