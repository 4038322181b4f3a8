Public Class ucALDate
    Public Event Changed()

#Region "Class Data Members"
    Private mblnMyDataChanged As Boolean

#End Region

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.DateTimePicker1.CustomFormat = "dd MMMM yyyy"
    End Sub

    ''' <summary>
    ''' The defaults equal the picker's own limits. Dates outside them throw
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub New(ByVal DateFormat As String, Optional ByVal MaxDate As Date = #12/31/9998#, Optional ByVal MinDate As Date = #1/1/1753#)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.DateTimePicker1.CustomFormat = DateFormat
        Me.DateTimePicker1.MaxDate = MaxDate
        ' MinDate must not exceed MaxDate, or this assignment throws.
        Me.DateTimePicker1.MinDate = MinDate
    End Sub

    Public Property MyValue() As Date
        Get
            Return DateTimePicker1.Value
        End Get
        Set(ByVal value As Date)
            ' A value outside MinDate to MaxDate throws.
            DateTimePicker1.Value = value
        End Set
    End Property

    Public Property MyDataChanged() As Boolean
        Get
            Return mblnMyDataChanged
        End Get
        Set(ByVal Value As Boolean)
            mblnMyDataChanged = Value
        End Set
    End Property

    ''' <summary>
    ''' Also raised when MyValue sets a different date.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        'Raise an event to indicate data has been modified
        MyDataChanged = True
        RaiseEvent Changed()
    End Sub

End Class
