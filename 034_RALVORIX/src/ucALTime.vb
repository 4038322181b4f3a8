Public Class ucALTime
    Public Event Changed()

#Region "Class Data Members"
    Private mblnMyDataChanged As Boolean

#End Region

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The time of day; the date part of a value set is kept by the picker but not shown.
    ''' </summary>
    Public Property MyValue() As Date
        Get
            Return DateTimePicker1.Value
        End Get
        Set(ByVal value As Date)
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

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        'Raise an event to indicate data has been modified
        MyDataChanged = True
        RaiseEvent Changed()
    End Sub

End Class
