Public Class ucALCheck
    Public Event Changed()
    ''' <summary>
    ''' Once True it stays True; only a caller clears it through MyDataChanged.
    ''' </summary>
    Private mblnMyDataChanged As Boolean

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal strDescription As String)
            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            Me.CheckBox1.Text = strDescription
    End Sub


        Public Property MyValue() As Boolean
            Get
                Return Me.CheckBox1.Checked
            End Get
            Set(ByVal value As Boolean)
                CheckBox1.Checked = value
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
    ''' This also runs when MyValue sets a different value, so callers that load data should reset
    ''' MyDataChanged afterwards.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        'Raise an event to indicate data has been modified
        MyDataChanged = True
        RaiseEvent Changed()
    End Sub
End Class
