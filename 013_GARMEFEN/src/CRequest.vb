Option Strict Off
Option Explicit On
Imports System.Data.Odbc
Imports FENVELIN
Imports System.IO

''' <summary>
''' Loads rows of the request table, each joined to its report's name, into a DataView and reads
''' them through the row cursor miCurrRow. Every state change follows the same sequence: set
''' miRequestID, call Refresh, edit row 0, then call UpdateRequest.
''' </summary>
Public Class CRequest
	Inherits IPassesInConnectionString
	Implements IBrowsable


	''' <summary>
	''' Each Refresh replaces the adapter, data set and view, so any edits not yet saved from an
	''' earlier load are discarded.
	''' </summary>
	Private daDataAdapter As OdbcDataAdapter
	Private dsDataSet As DataSet
	Private dvData As DataView
	Private Const Table As String = "request"
    Private loadCommand As OdbcCommand
    Private insertCommand As OdbcCommand
    Private updateCommand As OdbcCommand

	'Browsing
	Private miCurrRow As Integer

	''' <summary>
	''' OnRowUpdated sets this to the key the database gave the inserted row, and InsertRequest
	''' returns it.
	''' </summary>
	Private miIdentity As Integer
	''' <summary>
	''' When nonzero, GetLoadCommand restricts the load to this id. The value stays set between
	''' calls, so every later Refresh on the same instance keeps that restriction.
	''' </summary>
	Private miRequestID As Integer
	''' <summary>
	''' A DataView RowFilter expression that is applied in memory after the load and is not sent to
	''' the database. The user lookups set it for a single Refresh only.
	''' </summary>
	Private mstrFilter As String
	''' <summary>
	''' This text is spliced directly into the ORDER BY clause, and it keeps whatever order the last
	''' user lookup set.
	''' </summary>
	Private mstrOrder As String = "request.id ASC"


	''' <summary>
	''' These values are compared with and written to the Status column as integers, so renumbering
	''' them would misread stored rows.
	''' </summary>
	Public Enum enumRequestStatus
		eWaiting = 0
		eRunning = 1
		eSuccess = 2
		eFail = 3
		eCancelled = 4
		eTerminated = 5
		eDelivered = 6
        eShelled = 7
	End Enum

	''' <summary>
	''' Loads the table first so the data set has the request schema, adds one row, and lets the
	''' adapter insert it. The result is the new key captured in OnRowUpdated. The times arrive as
	''' strings and are bound to DateTime parameters.
	''' </summary>
	Public Function InsertRequest(ByVal iReportID As Integer, ByVal strReportName As String, ByVal strTimeLogged As String, ByVal strStartTime As String, ByVal strUser As String, ByVal strPassword As String, ByVal iFileFormat As Integer, ByVal strParamCmd As String, Optional ByVal strExternalDataFile As String = "") As Integer

		Try
			' Refresh fills dsDataSet so that NewRow has every column. Rows already loaded stay
			' Unchanged, so Update inserts only the new row.
			Refresh()

			daDataAdapter.InsertCommand = GetInsertCommand()
			daDataAdapter.InsertCommand.Connection.Open()

			Dim drRow As DataRow
			drRow = dsDataSet.Tables(Table).NewRow

			drRow("name") = strReportName
			drRow("ReportID") = iReportID
			drRow("TimeLogged") = strTimeLogged
			drRow("StartTime") = strStartTime
			drRow("UserName") = strUser
			drRow("UserPassword") = strPassword
			drRow("ParameterString") = strParamCmd
			drRow("FileFormat") = iFileFormat
            drRow("ExternalDataFile") = strExternalDataFile

			' Adding the row marks it Added, which is what makes Update run the insert command for
			' it.
			dsDataSet.Tables(Table).Rows.Add(drRow)

			' The handler must be attached before Update so the new key is read on the same open
			' connection right after the insert.
			AddHandler daDataAdapter.RowUpdated, New OdbcRowUpdatedEventHandler(AddressOf OnRowUpdated)
			Try
				' If the insert fails, the Finally block still closes and disposes the connection,
				' and the outer Catch logs the error and rethrows it.
				daDataAdapter.Update(dsDataSet, Table)
				Return miIdentity
			Finally
				With daDataAdapter
					.InsertCommand.Connection.Close()
					If .InsertCommand IsNot Nothing Then
						If .InsertCommand.Connection IsNot Nothing Then .InsertCommand.Connection.Dispose()
						.InsertCommand.Dispose()
					End If
					.Dispose()
				End With
			End Try


		Catch
			LogEvent("InsertRequest: " & Err.Description, "Error")
			Throw

		End Try

	End Function

	Private Sub OnRowUpdated(ByVal sender As Object, ByVal e As OdbcRowUpdatedEventArgs)
		Dim cmd As OdbcCommand
		cmd = New OdbcCommand("SELECT @@IDENTITY", e.Command.Connection)

		miIdentity = 0

		If e.StatementType = StatementType.Insert Then
			miIdentity = cmd.ExecuteScalar
			e.Row("id") = miIdentity
		End If
	End Sub

	''' <summary>
	''' Builds the select for Refresh. Because of the inner join, a request whose report row is
	''' missing is not loaded. Example: miRequestID 42 with the default order gives "... WHERE
	''' request.id =42 ORDER BY request.id ASC". If building fails, the error is logged and the
	''' function returns Nothing.
	''' </summary>
	Private Function GetLoadCommand() As OdbcCommand
		'Create the command object

		Try
			Dim strSQL As String

			strSQL = "SELECT request.*, report.name as ReportName " _
						& "from request INNER JOIN report on request.reportid = report.id"

			'filter (where)
			If miRequestID <> 0 Then
				strSQL &= " WHERE request.id =" & miRequestID
			End If

			strSQL &= " ORDER BY " & mstrOrder

            loadCommand = New OdbcCommand(strSQL, New OdbcConnection(GConfig.SVDConnectionString))


			'Set the command type to text
            loadCommand.CommandType = CommandType.Text

			'Return the command to the caller.
			Return loadCommand
		Catch
			LogEvent("GetLoadCommand: " & Err.Description, "Error")
		End Try

	End Function

	''' <summary>
	''' ODBC binds the ? markers by position, so the parameters must be added in the same order as
	''' the column list; their names are only labels. Each SourceColumn tells the adapter which data
	''' row column supplies the value.
	''' </summary>
	Private Function GetInsertCommand() As OdbcCommand

		Try
			'Create the command object
            insertCommand = New OdbcCommand( _
                "Insert into request " _
                    & "(name, ReportID, TimeLogged, StartTime, UserName, UserPassword, ParameterString, FileFormat, ExternalDataFile) " _
                    & "Values(?,?,?,?,?,?,?,?,?)", _
                     New OdbcConnection(GConfig.SVDConnectionString))

            insertCommand.CommandType = CommandType.Text

            With insertCommand.Parameters
                .Add("@ReportName", OdbcType.NVarChar, 50, "name")
                .Add("@ReportID", OdbcType.Int)
                .Item("@ReportID").SourceColumn = "ReportID"
                .Add("@TimeLogged", OdbcType.DateTime)
                .Item("@TimeLogged").SourceColumn = "TimeLogged"
                .Add("@StartTime", OdbcType.DateTime)
                .Item("@StartTime").SourceColumn = "StartTime"
                .Add("@User", OdbcType.NVarChar, 50, "UserName")
                .Add("@Password", OdbcType.NVarChar, 50, "UserPassword")
                .Add("@ParameterString", OdbcType.NText)
                .Item("@ParameterString").SourceColumn = "ParameterString"
                .Add("@FileFormat", OdbcType.Int)
                .Item("@FileFormat").SourceColumn = "FileFormat"
                .Add("@ExternalDataFile", OdbcType.NText)
                .Item("@ExternalDataFile").SourceColumn = "ExternalDataFile"

            End With
            Return insertCommand
		Catch
			LogEvent("Request GetInsertCommand: " & Err.Description, "Error")
		End Try
	End Function

	''' <summary>
	''' The connection string goes to the base class, and InitObjects reads it back from there.
	''' </summary>
	Public Sub New(ByVal ConnectionString As String)
		MyBase.New(ConnectionString)
		InitObjects()
	End Sub

	Public Sub New()
		InitObjects()
	End Sub

    ''' <summary>
    ''' GConfig is built only while it is still Nothing. Its SVDConnectionString is what every
    ''' command in this class connects with.
    ''' </summary>
    Private Sub InitObjects()
        If IsNothing(GConfig) Then
            'since this object can be created by the websites, initialize GConfig if it is nothing
            GConfig = New CConfiguration(ConnectionString)
        End If
    End Sub

	''' <summary>
	''' Loads the request with iRequestID and checks the caller's user name and password against the
	''' stored ones. Nulls are compared as "", so a request stored without credentials matches empty
	''' input. On False, strErrorDesc says why; on True, the cursor sits on that request for the
	''' status properties.
	''' </summary>
	Public Function GetRequestStatus(ByVal iRequestID As Integer, ByVal strUserName As String, ByVal strPassword As String, ByRef strErrorDesc As String) As Boolean
		Dim drRequest As DataRowView

		Try
			miRequestID = iRequestID

			Try
				Refresh()
				'Assume 0 or 1 record
				If dvData.Count = 0 Then
					strErrorDesc = "The request does not exist"
					Return False
				End If

				'Validate User and Password
                If MapNull(dvData(miCurrRow)("UserName"), "") = strUserName _
                    And MapNull(dvData(miCurrRow)("UserPassword"), "") = strPassword Then
                    Return True

                Else

                    strErrorDesc = "You do not have permission to view this report"
                    Return False

                End If

            Finally
			End Try

		Catch
			' Any error, including one rethrown by Refresh, becomes a False result carrying the
			' error text.
			strErrorDesc = Err.Description
			LogEvent("Request GetRequestStatus: " & Err.Description, "Error")
			Return False
		End Try
	End Function

	''' <summary>
	''' GetStatusDesc returns Nothing for a code it does not list.
	''' </summary>
	Public ReadOnly Property Status() As String
		Get
            Return MapNull((GetStatusDesc(dvData(miCurrRow)("Status"))), "")
		End Get
	End Property

	''' <summary>
	''' A null Status reads as -1.
	''' </summary>
	Public ReadOnly Property StatusCode() As Integer
		Get
            Return MapNull(dvData(miCurrRow)("Status"), -1)
		End Get
	End Property

	Public ReadOnly Property ExecutionStatus() As String
		Get
            Return FormatExecutionStatus(MapNull(dvData(miCurrRow)("ExecutionStatus"), ""))
		End Get
	End Property

	Public ReadOnly Property ErrNumber() As String
		Get
            Return MapNull(dvData(miCurrRow)("ErrNumber"), "")
		End Get
	End Property

	Public ReadOnly Property ErrDescription() As String
		Get
            Return MapNull(dvData(miCurrRow)("ErrDescription"), "")
		End Get
	End Property

	Public ReadOnly Property OutputFile() As String
		Get
            Return MapNull(dvData(miCurrRow)("OutputFile"), "")
		End Get
	End Property

	Public ReadOnly Property StartTime() As String
		Get
            Return MapNull(dvData(miCurrRow)("StartTime"), "")
		End Get
	End Property

	Public ReadOnly Property CompletionTime() As String
		Get
            Return MapNull(dvData(miCurrRow)("CompletionTime"), "")
		End Get
	End Property

	''' <summary>
	''' Unlike the other readers, this one does not map nulls. The value comes from the report name
	''' in the join.
	''' </summary>
	Public ReadOnly Property ReportName() As String
		Get
			Return dvData(miCurrRow)("ReportName")
		End Get
	End Property

	''' <summary>
	''' Statuses 2 to 5 (success, fail, cancelled, terminated) give True. Statuses 0, 1, 6 and 7
	''' give False, so a delivered request does not count as completed here.
	''' </summary>
	Public ReadOnly Property Completed() As Boolean
		Get
			Select Case dvData(miCurrRow)("Status")
				Case enumRequestStatus.eSuccess, enumRequestStatus.eFail, _
					enumRequestStatus.eCancelled, enumRequestStatus.eTerminated
					Return True
				Case Else
					Return False

			End Select
		End Get
	End Property

	Private Function GetStatusDesc(ByVal iStatus As Integer) As String
		Select Case iStatus
            Case enumRequestStatus.eWaiting
				Return "Your request is waiting to be processed"
            Case enumRequestStatus.eShelled
                Return "Your request has been acknowledged."
            Case enumRequestStatus.eRunning
                Return "Your report is being processed"
            Case enumRequestStatus.eSuccess
                Return "Your report has run successfully"
            Case enumRequestStatus.eFail
                Return "Your report has failed"
            Case enumRequestStatus.eCancelled
				Return "Your request was cancelled"
            Case enumRequestStatus.eTerminated
				Return "Your request was terminated"
            Case enumRequestStatus.eDelivered
                Return "Your report has been delivered"
		End Select
	End Function

	''' <summary>
	''' Example: "Loaded|" &amp; vbCrLf &amp; "Ran" becomes "Loaded&lt;br&gt;Ran". Line breaks not
	''' preceded by a pipe are left as they are.
	''' </summary>
	Private Function FormatExecutionStatus(ByVal strExecutionStatus As String) As String

		Return Replace(strExecutionStatus, "|" & vbCrLf, "<br>")

	End Function

	Public ReadOnly Property ASPRefresh() As Integer
		Get
			Return GConfig.ASPRefresh
		End Get
	End Property

	''' <summary>
	''' Uses row 0 because the load is restricted to the one id. An unknown id changes nothing.
	''' </summary>
	Function MarkAsRunning(ByVal iRequestID As Integer) As Integer
		'An ASP has acknowledged the request

		miRequestID = iRequestID
		Refresh()
		If dvData.Count > 0 Then
			dvData(0)("Status") = enumRequestStatus.eRunning
			UpdateRequest()
		End If

	End Function

	''' <summary>
	''' Sets success and stores the output path in one update. The update's WHERE clause also
	''' requires the status that Refresh loaded, so if another process changed the status meanwhile,
	''' the update fails.
	''' </summary>
	Function MarkAsComplete(ByVal iRequestID As Integer, ByVal outPutFile As String) As Integer

		miRequestID = iRequestID
		Refresh()
		If dvData.Count > 0 Then
			dvData(0)("Status") = enumRequestStatus.eSuccess
			dvData(0)("OutputFile") = outPutFile
			UpdateRequest()
		End If

	End Function

    ''' <summary>
    ''' The status is saved before the file is removed, so if the deletion throws, the request still
    ''' stays delivered.
    ''' </summary>
    Function MarkAsDelivered(ByVal iRequestID As Integer) As Integer
        Dim strFileName As String

        miRequestID = iRequestID
        Refresh()
        If dvData.Count > 0 Then
            dvData(0)("Status") = enumRequestStatus.eDelivered
            UpdateRequest()

            ' We should now delete the file
            strFileName = dvData(0)("OutputFile")

            ' A file is deleted only when the DeleteDeliveredFile setting is on; files whose
            ' FileFormat is 3 are always kept.
            If GConfig.DeleteDeliveredFile And Not dvData(0)("FileFormat") = 3 Then
                File.Delete(strFileName)
            End If

        End If


    End Function


	''' <summary>
	''' Callers must edit rows of the current data set first, because only modified rows produce an
	''' UPDATE. Example: a Status loaded as 0 and set to 1 sends Status=1, the current OutputFile,
	''' the id and OldStatus=0. If another writer has already set the row to 4, no row matches and
	''' the adapter raises DBConcurrencyException.
	''' </summary>
	Public Sub UpdateRequest()
		'Prepare the UPDATE command
		daDataAdapter.UpdateCommand = GetUpdateCommand()
		daDataAdapter.UpdateCommand.Connection.Open()


		Try
			daDataAdapter.Update(dsDataSet, Table)
			' AcceptChanges makes the saved values the new originals, so a second UpdateRequest on
			' the same data does not resend them.
			dsDataSet.AcceptChanges()
		Catch eX As DBConcurrencyException When eX.Row("Status", DataRowVersion.Original).Equals(eX.Row("Status")) AndAlso eX.Row("OutputFile", DataRowVersion.Original).Equals(eX.Row("OutputFile"))
			' MariaDB counts no row for an update that changes no value; the row already holds it.
			dsDataSet.AcceptChanges()
		Catch
			LogEvent("Request UpdateRequest: " & Err.Description, "Error")
			' RejectChanges restores the loaded values in memory before the rethrow, so the view
			' again matches what was read.
			dsDataSet.RejectChanges()
			Throw
		Finally
			With daDataAdapter
				.UpdateCommand.Connection.Close()
				If .UpdateCommand IsNot Nothing Then
					If .UpdateCommand.Connection IsNot Nothing Then .UpdateCommand.Connection.Dispose()
					.UpdateCommand.Dispose()
				End If
				.Dispose()
			End With
		End Try
	End Sub

	Private Function GetUpdateCommand() As OdbcCommand

		'Create the comannd object
        updateCommand = New OdbcCommand("Update request SET Status = ?, Outputfile = ? WHERE id = ? and status=?", New OdbcConnection(GConfig.SVDConnectionString))

        With updateCommand
            .CommandType = CommandType.Text
            Dim pCollection As OdbcParameterCollection = updateCommand.Parameters

            pCollection.Add(New OdbcParameter("@Status", OdbcType.Int))
            pCollection.Add(New OdbcParameter("@Outputfile", OdbcType.VarChar))
            pCollection.Add(New OdbcParameter("@ID", OdbcType.Int))
            pCollection.Add(New OdbcParameter("@OldStatus", OdbcType.Int))

            pCollection.Item("@Status").SourceColumn = "Status"
            pCollection.Item("@Status").SourceVersion = DataRowVersion.Current
            pCollection.Item("@Outputfile").SourceColumn = "Outputfile"
            pCollection.Item("@Outputfile").SourceVersion = DataRowVersion.Current
            pCollection.Item("@ID").SourceColumn = "id"
            pCollection.Item("@ID").SourceVersion = DataRowVersion.Current
            pCollection.Item("@OldStatus").SourceColumn = "Status"
            pCollection.Item("@OldStatus").SourceVersion = DataRowVersion.Original
        End With

        Return updateCommand

	End Function


	'Browsing functions
	Private Function CastMe() As Object Implements IBrowsable.CastMe
	End Function

	Private ReadOnly Property Children() As IBrowsable Implements IBrowsable.Children
		Get
		End Get
	End Property

	''' <summary>
	''' EOF becomes True once MoveNext steps past the last row. With no rows, it is True right after
	''' MoveFirst.
	''' </summary>
	Private ReadOnly Property EOF() As Boolean Implements IBrowsable.EOF
		Get
			If miCurrRow = dvData.Count Then
				EOF = True
			Else
				EOF = False
			End If
		End Get
	End Property

	Private ReadOnly Property ID() As Integer Implements IBrowsable.ID
		Get
			Return dvData(miCurrRow)("id")
		End Get
	End Property

	Private Sub MoveFirst() Implements IBrowsable.MoveFirst
		miCurrRow = 0
	End Sub

	''' <summary>
	''' With no rows, this leaves the cursor at -1.
	''' </summary>
	Private Sub MoveLast() Implements IBrowsable.MoveLast
		miCurrRow = dvData.Count - 1
	End Sub

	Private Sub MoveNext() Implements IBrowsable.MoveNext
		miCurrRow += 1
	End Sub

	Private Sub MovePrevious() Implements IBrowsable.MovePrevious
		miCurrRow -= 1
	End Sub

    Private ReadOnly Property Name() As String Implements IBrowsable.Name
        Get
            Return dvData(miCurrRow)("Name")
        End Get
    End Property

	Private Property Parent() As IBrowsable Implements IBrowsable.Parent
		Get
		End Get
		Set(ByVal Value As IBrowsable)
		End Set
	End Property


	''' <summary>
	''' Reloads from the database on every call and resets the cursor to the first row. The select
	''' command and its connection are disposed whether or not Fill succeeds, and failures are
	''' logged and rethrown.
	''' </summary>
	Private Sub Refresh() Implements IBrowsable.Refresh

		daDataAdapter = New OdbcDataAdapter
		If Not dvData Is Nothing Then
			dvData.Dispose()
			dvData = Nothing
		End If
		miCurrRow = 0

		'Fill the data adapter
		With daDataAdapter
			Try
				.SelectCommand = GetLoadCommand()
				dsDataSet = New DataSet()
				.Fill(dsDataSet, Table)

				Dim temdvData As DataTable
				temdvData = dsDataSet.Tables(Table)
				dvData = temdvData.DefaultView
			Catch eX As Exception
				LogEvent("Request Refresh: " & eX.Message, "Error")
				Throw
			Finally
				If .SelectCommand IsNot Nothing Then
					If .SelectCommand.Connection IsNot Nothing Then .SelectCommand.Connection.Dispose()
					.SelectCommand.Dispose()
				End If
				.Dispose()
			End Try
		End With

		' The filter is applied to the in-memory view after the fill, so Count and the cursor see
		' only matching rows.
		If mstrFilter > "" Then
			dvData.RowFilter = mstrFilter
		End If

	End Sub

	Private Function SSeek(ByVal ID As Long) As Boolean Implements IBrowsable.SSeek
	End Function

    ''' <summary>
    ''' Doubling the single quotes keeps a quote in the name or password inside the RowFilter string
    ''' literal. The filter is cleared after the load, so only this Refresh is filtered, but the
    ''' descending order stays for later loads.
    ''' </summary>
    Public Sub GetRequestsByUser(ByVal strUserName As String, ByVal strPassword As String)

        'Get the requests for the user making the Request for report page. Select all requests in descending order
        'User Name and Password must be right in order to execute the report
        mstrFilter = "UserName = '" & Replace(strUserName, "'", "''") & "' and UserPassword = '" & Replace(strPassword, "'", "''") & "'"

        mstrOrder = "request.id DESC"
        Refresh()
        mstrFilter = ""

    End Sub
    ''' <summary>
    ''' Same as GetRequestsByUser, but it leaves the order ascending for later loads.
    ''' </summary>
    Public Sub GetRequestsByUserAsc(ByVal strUserName As String, ByVal strPassword As String)

        'Get the requests for the user making the Request for report page. Select all requests in ascending order
        'User Name and Password must be right in order to execute the report
        mstrFilter = "UserName = '" & Replace(strUserName, "'", "''") & "' and UserPassword = '" & Replace(strPassword, "'", "''") & "'"

        mstrOrder = "request.id ASC"
        Refresh()
        mstrFilter = ""

    End Sub
    ''' <summary>
    ''' Passes this instance to CastXBrowsable and returns that result.
    ''' </summary>
    Public Function CastBrowsable() As IBrowsable
        Dim oICast As ICast
        oICast = New ICast
        With oICast
            CastBrowsable = .CastXBrowsable(Me)
        End With
        oICast = Nothing
    End Function

    Public ReadOnly Property Waiting() As Boolean
        Get
            Select Case dvData(miCurrRow)("Status")
                Case enumRequestStatus.eWaiting
                    Return True

                Case Else
                    Return False
            End Select
        End Get
    End Property

    Public ReadOnly Property Delivered() As Boolean
        Get
            Select Case dvData(miCurrRow)("Status")
                Case enumRequestStatus.eDelivered
                    Return True

                Case Else
                    Return False
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Returns True when no row has the id. Any error, including the concurrency failure from
    ''' UpdateRequest, is swallowed and returns False.
    ''' </summary>
    Public Function CancelRequest(ByVal iRequestID As Integer) As Boolean

        miRequestID = iRequestID
        Try
            Refresh()
            If dvData.Count > 0 Then
                dvData(0)("Status") = enumRequestStatus.eCancelled
                UpdateRequest()
            End If
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Joins the four process columns with HTML line breaks for display.
    ''' </summary>
    Public ReadOnly Property GetRequestDetails() As String
        Get
            Return "InstanceID: " & dvData(miCurrRow)("InstanceID") & "<br>" & _
                    "ProcessServer: " & dvData(miCurrRow)("ProcessServer") & "<br>" & _
                    "ProcessID: " & dvData(miCurrRow)("ProcessID") & "<br>" & _
                    "ExcelProcessID: " & dvData(miCurrRow)("ExcelProcessID")

        End Get
    End Property

    Private ReadOnly Property raw_data() As System.Data.DataRowView Implements IBrowsable.raw_data
        Get
            raw_data = dvData(miCurrRow)
        End Get
    End Property
    ''' <summary>
    ''' True when the loaded view, after any filter, has no rows.
    ''' </summary>
    Private ReadOnly Property NoData() As Boolean Implements IBrowsable.NoData
        Get
            'youre bof you have no data
            Return IIf(dvData.Count = 0, True, False)
        End Get
    End Property

    ''' <summary>
    ''' Follows the same sequence as the Mark methods but accepts any status. An unknown id is
    ''' ignored.
    ''' </summary>
    Public Sub SetRequestStatus(ByVal iRequestID As Integer, ByVal iNewStatus As enumRequestStatus)


        miRequestID = iRequestID
        Refresh()
        If dvData.Count > 0 Then
            dvData(0)("Status") = iNewStatus
            UpdateRequest()
        End If

    End Sub

End Class
