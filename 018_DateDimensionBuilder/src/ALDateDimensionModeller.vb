''' <summary>
''' Holds the settings for a date dimension build and opens the builder form with them. The table
''' name defaults to the resource name. SQL Server mode is on by default, and PervasiveMode is
''' simply its inverse over the same field. Show passes these settings and a connection string to
''' the form, shows it modally, then disposes it.
''' </summary>
Public Class ALDateDimensionModeller

    Private mblnSQLServerMode As Boolean = True
    Private mlngSolutionID As Long
    Private mstrDateDimTableName As String = My.Resources.DateDimTableName

    Public Property DateDimTableName() As String
        Get
            Return mstrDateDimTableName
        End Get
        Set(ByVal Value As String)
            mstrDateDimTableName = Value
        End Set
    End Property

    Public Property SQLServerMode() As Boolean
        Get
            Return mblnSQLServerMode
        End Get
        Set(ByVal Value As Boolean)
            mblnSQLServerMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting either property changes the other, since both read and write mblnSQLServerMode.
    ''' </summary>
    Public Property PervasiveMode() As Boolean
        Get
            Return Not Me.SQLServerMode
        End Get
        Set(ByVal Value As Boolean)
            Me.SQLServerMode = Not Value
        End Set
    End Property

    Public Property SolutionID() As Long
        Get
            Return mlngSolutionID
        End Get
        Set(ByVal Value As Long)
            mlngSolutionID = Value
        End Set
    End Property

    Public Sub Show(ByVal ConnectionString As String)

        Dim mobjBuilderForm As New frmDateDimBuilder(Me.DateDimTableName, Me.SQLServerMode)

        ' The caption gets the running application's assembly version in square brackets.
        mobjBuilderForm.Text = mobjBuilderForm.Text & " [" & Me.Version & "]"

        mobjBuilderForm.ConnectionString = ConnectionString
        mobjBuilderForm.ShowDialog()
        ' Runs only after the modal dialog closes.
        mobjBuilderForm.Dispose()


    End Sub

    Public ReadOnly Property Version() As String
        Get
            Return My.Application.Info.Version.ToString
        End Get
    End Property

End Class
