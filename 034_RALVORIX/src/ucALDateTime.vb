Public Class ucALDateTime
    Public Event Changed()

#Region "Class Data Members"
    Private mblnMyDataChanged As Boolean

#End Region

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DateTimePicker1.Width = DateTimePicker2.Right - DateTimePicker2.Width - 5
        DateTimePicker1.CustomFormat = "dd MMMM yyyy"
    End Sub

    Public Sub New(ByVal DateFormat As String, Optional ByVal MaxDate As Date = #12/31/9998#, Optional ByVal MinDate As Date = #1/1/1753#)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DateTimePicker1.Width = DateTimePicker2.Right - DateTimePicker2.Width - 5

        DateTimePicker1.CustomFormat = DateFormat
        ' The limits apply to the date part only.
        DateTimePicker1.MaxDate = MaxDate
        DateTimePicker1.MinDate = MinDate
    End Sub

    Public Property MyValue() As Date
        Get
            ' Date from the first picker and time from the second. A chosen day plus 14:30:15
            ' gives that day at 14:30:15. Milliseconds are dropped.
            Return New Date(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, DateTimePicker1.Value.Day, DateTimePicker2.Value.Hour, DateTimePicker2.Value.Minute, DateTimePicker2.Value.Second)
        End Get
        Set(ByVal value As Date)
            DateTimePicker1.Value = value
            ' Each picker gets the full value but shows only its part, and Changed can fire twice.
            DateTimePicker2.Value = value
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

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        'Raise an event to indicate data has been modified
        MyDataChanged = True
        RaiseEvent Changed()
    End Sub

    Private Sub DateTimePicker2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
        'Raise an event to indicate data has been modified
        MyDataChanged = True
        RaiseEvent Changed()
    End Sub

    Private Sub ucALDateTime_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Keeps the 5-pixel gap whenever the control is resized.
        DateTimePicker1.Width = DateTimePicker2.Right - DateTimePicker2.Width - 5
    End Sub
End Class
