''' <summary>
''' The Configure and Generate tab: the first day of the first financial year and the number of
''' years to load into the date dimension table, which ALDateDimGenerator then fills. Public holidays
''' come from the holiday table that belongs to the date table.
''' </summary>
Public Class ucDateDimensionBuilder

    Private mstrDateDimTableName As String
    Private mblnSQLServerMode As Boolean
    Private mstrConnectionString As String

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

    Public Property ConnectionString() As String
        Get
            Return mstrConnectionString
        End Get
        Set(ByVal Value As String)
            mstrConnectionString = Value
        End Set
    End Property

    ''' <summary>
    ''' The holiday table of the date table, as the builder form chooses it.
    ''' </summary>
    Private Function PublicHolidayTableName() As String
        If mstrDateDimTableName = "ixmerix_date_dim" Then
            Return My.Resources.PublicHolidayTableNameAccpac
        Else
            Return My.Resources.PublicHolidayTableName
        End If
    End Function

    Private Sub btnGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerate.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim objGenerator As New ALDateDimGenerator(ConnectionString, DateDimTableName, dtpStartDate.Value.Date, CLng(nudYears.Value), chkDropAndRecreate.Checked, False, PublicHolidayTableName, SQLServerMode)
            objGenerator.Generate()
            MessageBox.Show(String.Format("The table {0} has been loaded.", DateDimTableName), "Date Dimension Builder", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ErrorHandler.AppErrorHandle(ex, "", MessageBoxIcon.Exclamation, MessageBoxButtons.OK)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
