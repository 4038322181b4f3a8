Imports FENVELIN

''' <summary>
''' Wraps group, report and criteria cursors for the front end. Most members log the failure under
''' their own name and then rethrow it, so callers still see every exception.
''' </summary>
Public Class CReportManager
	Inherits IPassesInConnectionString

	Private objGroups As CGroup
	Private objReports As IBrowsable
	Private objRptEntity As IBrowsable
	Private mstrConnectionString As String = ""

	Public Function SetUser(ByVal strUsername As String, ByVal strPassword As String, _
		ByRef strMsg As String) As Boolean

		Try

			Dim objSecurity As CSecurity
			objSecurity = New CSecurity(Me.ConnectionString)
			Dim blnVerify As Boolean
			blnVerify = objSecurity.CheckUserExists(strUsername, strPassword, strMsg)

			If blnVerify = True Then
				' The ID is set on both the groups and their child reports, so listing and running
				' reports use the same login.
				Me.objGroups.LoginID = CType(objSecurity.LoginId, Long)
				Me.objReports.CastMe().LoginID = objSecurity.LoginId
			Else
				' On a failed check both cursors fall back to login 0 rather than keeping an
				' earlier user's ID.
				Me.objGroups.LoginID = 0
				Me.objReports.CastMe().LoginID = 0
			End If

			'Return the result of CheckUserExists
			SetUser = blnVerify
			Exit Function

		Catch ex As Exception
			LogEvent("SetUser - " & ex.Message, "Error")
			Throw ex
		End Try
	End Function

	Public Sub New(ByVal ConnectionString As String)
		MyBase.New(ConnectionString)

		InitObjects()

	End Sub

	Public Sub New()

		InitObjects()

	End Sub

	Private Sub InitObjects()
		' GConfig is created only once and then reused by every later instance, so its connection
		' string comes from the first manager built.
		If IsNothing(GConfig) Then
			GConfig = New CConfiguration(ConnectionString)
		End If
		objGroups = New CGroup(ConnectionString)
		' The report cursor is the group's child set, so group and report navigation are linked
		' through objGroups.
		objReports = objGroups.CastBrowsable.Children

		Try
			' Security must be switched on for both cursors, or the report list would ignore the
			' secure mode the groups honour.
			If GConfig.SecureMode = True Then
				objGroups.UseSecurity = True
				objReports.CastMe().UseSecurity = True
			End If
		Catch ex As Exception
			' Any failure here is rethrown as a new exception that carries only the original
			' message.
			Throw New Exception("Error setting security on ; " & ex.Message)
		End Try


	End Sub

	Public Sub Groups_Refresh()
		Try
			Me.objGroups.CastBrowsable.Refresh()
		Catch ex As Exception
			LogEvent("Groups_Refresh - " & ex.Message, "Error")
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Used with Groups_MoveNext to walk the groups: read ID and Name while this returns False.
	''' </summary>
	Public Function Groups_EOF() As Boolean
		Try
			Return Me.objGroups.CastBrowsable.EOF
		Catch ex As Exception
			LogEvent("Groups_EOF - " & ex.Message, "Error")
			Throw ex
		End Try
	End Function

	Public Function Groups_ID() As Integer
		Try
			Return Me.objGroups.CastBrowsable.ID
		Catch ex As Exception
			LogEvent("Groups_ID - " & ex.Message, "Error")
			Throw ex
		End Try
	End Function

	Public Function Groups_Name() As String
		Try
			Return Me.objGroups.CastBrowsable.Name
		Catch ex As Exception
			LogEvent("Groups_Name - " & ex.Message, "Error")
			Throw ex
		End Try
	End Function

	Public Sub Groups_MoveNext()
		Try
			Me.objGroups.CastBrowsable.MoveNext()
		Catch ex As Exception
			LogEvent("Groups_MoveNext - " & ex.Message, "Error")
			Throw ex
		End Try
	End Sub

	Public Function Groups_Seek(ByVal lngGrpID As Long) As Boolean
		Try
			Return Me.objGroups.CastBrowsable.SSeek(lngGrpID)
		Catch ex As Exception
			LogEvent("Groups_Seek - " & ex.Message, "Error")
			Throw ex
		End Try
	End Function

	Public Sub Reports_GetByGroup()

		Try
			'Refresh the report folder
			Me.objReports.Refresh()

			Me.objReports.CastMe.ByGroup()
		Catch ex As Exception
			LogEvent("Reports_GetByGroup - " & ex.Message, "Error")
			Throw ex
		End Try

	End Sub

	''' <summary>This function returns the report folder's dataview</summary>
	''' <remarks>The dataview is usefull when binding to a combobox, listbox,...</remarks>
	Public Function Reports_DataView() As DataView
		Try
			Reports_DataView = Me.objReports.raw_data.DataView
		Catch ex As Exception
			LogEvent("Reports_ReturnDataView - " & ex.Message, "Error")
			Throw ex
		End Try
	End Function

	Public Function Reports_EOF() As Boolean

		Try
			Return Me.objReports.EOF
		Catch ex As Exception
			LogEvent("Reports_EOF - " & ex.Message, "Error")
			Throw ex
		End Try

	End Function

	Public Function Reports_ID() As Integer
		Try
			Return Me.objReports.ID
		Catch ex As Exception
			LogEvent("Reports_ID - " & ex.Message, "Error")
			Throw ex
		End Try

	End Function

	Public Function Reports_Name() As String
		Try
			Return Me.objReports.Name
		Catch ex As Exception
			LogEvent("Reports_Name - " & ex.Message, "Error")
			Throw ex
		End Try
	End Function

	Public Sub Reports_MoveNext()
		Try
			Me.objReports.MoveNext()
		Catch ex As Exception
			LogEvent("Reports_MoveNext - " & ex.Message, "Error")
			Throw ex
		End Try
	End Sub

	''' <summary>This function runs given report with its parameter values</summary>
	''' <remarks>Returns the output path of the report file</remarks>
	Public Function Reports_RunReport(ByVal iReportID As Integer, _
		ByVal strUserName As String, ByVal strPassword As String, _
		ByVal iFileFormat As Integer, ByVal strParams As String, Optional ByRef strError As String = "", Optional ByVal strExternalDataFile As String = "") As Integer

		Try
			'Refresh the report folder
			Me.objReports.Refresh()
			Return Me.objReports.CastMe.RunReport(iReportID, strUserName, strPassword, iFileFormat, strParams, strExternalDataFile)

		Catch ex As Exception
			LogEvent("Reports_RunReport - " & ex.Message, "Error")
			Throw ex
		End Try

	End Function

	''' <summary>
	''' This returns the entity_ids for all of the reports that are joined by a union report.
	''' </summary>
	''' <param name="unionReportID">The Report ID for the Union Report</param>
	''' <returns>An array of entity_ids</returns>
	''' <remarks>For non-union queries, you will get an exception thrown.</remarks>
	Public Function GetUnionReportChildrenIDs(ByVal unionReportID As Long) As Long()
		Dim ids() As Long
		Dim debugging As Boolean = False

		Try
			' Each lookup builds its own CReport and must call Refresh before SSeek. It never
			' moves the manager's own report cursor.
			Dim objRpt As New CReport(ConnectionString)
			objRpt.CastBrowsable.Refresh()
			objRpt.CastBrowsable.SSeek(unionReportID)
			' The IDs are read from the "entity_id" column of the union's children.
			ids = GetUnionQueryChildren(objRpt, "entity_id")
			objRpt = Nothing

		Catch ex As Exception
			LogEvent("GetUnionReportChildrenIDs - " & ex.Message, "Error")
			Throw ex
		End Try

		'Return the function value
		Return ids
	End Function

	''' <summary>
	''' This will return SAAS_MAX_QUERY_ROWS as set in the configuration file.  This value must remain consitant across
	''' all code including the VB portion.  Do NOT change unless you changed it in the other places.
	''' 
	''' Here is the list of presently know places:
	''' (1)	VB	CReportManager.SAASMaxQueryRowsAllowed
	''' (2)	C++	Forms.cpp  __ReportSync()::saas_max_query_rows
	''' 
	''' </summary>
	''' <returns>Number of rows allowed in a "Save As" query.</returns>
	Public Shared Function SAASMaxQueryRowsAllowed() As Long
		' This builds a new CConfiguration with no connection string instead of using GConfig, so
		' it also works from the shared context.
		Dim objCfg As New CConfiguration()
		Return objCfg.SAASMaxQueryRowsAllowed()
	End Function

	''' <summary>
	'''This returns if a given report is a union query
	''' </summary>
	''' <param name="iReportID">The Report ID for the Union Report</param>
	''' <returns>True if a union query, else False</returns>
	Public Function IsUnionReport(ByVal iReportID As Long) As Boolean

		Dim blnIsUnionRpt As Boolean = False

		Try
			Dim objRpt As New CReport(ConnectionString)
			objRpt.CastBrowsable.Refresh()
			objRpt.CastBrowsable.SSeek(iReportID)
			blnIsUnionRpt = objRpt.IsUnionReport()
			objRpt = Nothing

			'Return the function value
			Return blnIsUnionRpt

		Catch ex As Exception
			blnIsUnionRpt = False
            LogEvent("IsUnionReport - " & ex.Message, "Error")
            Throw ex
		End Try
	End Function

    ''' <summary>
    ''' There is no Try block here, so failures reach the caller without being logged.
    ''' </summary>
    Public Function GetReportParameters(ByVal reportID As Long) As CReportParameter()
        Dim objCon As New CCon(ConnectionString)
        Dim objRpt As New CReport(ConnectionString)
        objRpt.CastBrowsable.Refresh()
        objRpt.CastBrowsable.SSeek(reportID)
        Dim params As CReportParameter() = objRpt.GetParameters()
        objRpt = Nothing
        Return params
    End Function

	''' <summary>
	''' This will take the given Report ID and return the SQL that used to produce the report.
	''' </summary>
	''' <param name="iReportID">The Report ID</param>
	''' <param name="strReportSQL">Report SQL</param>
	''' <param name="strError">Error</param>
	''' <remarks>Please do not remove the strError parameter, it is required to be in the
	''' SW tool bar object. </remarks>
	Public Function GetReportSQL(ByVal iReportID As Integer, ByRef strReportSQL As String, Optional ByRef strError As String = "") As Boolean

		Try
			Dim objCon As New CCon(ConnectionString)
			Dim objRpt As New CReport(ConnectionString)
			objRpt.CastBrowsable.Refresh()
			objRpt.CastBrowsable.SSeek(iReportID)
			objCon = CType(objRpt.MyConnection, CCon)
            ' The date mask and delimiter come from the report's own connection, not the manager's
            ' connection string.
            strReportSQL = objRpt.GetSQL(-1, objCon.DateFormatMask, objCon.DateDelimiter, "SQL", False, , True)
			objRpt = Nothing
			objCon = Nothing
			Return True

		Catch ex As Exception
			' strError is filled before the rethrow, so a caller holding the ByRef variable can
			' still read the message. The function never returns False normally.
			strError = ex.Message
			GetReportSQL = False
			LogEvent("GetReportSQL - " & ex.Message, "Error")
			Throw ex
		End Try
	End Function

	''' <summary>
	''' This will take the given Report ID and return the Connection String that the report uses.
	''' </summary>
	''' <param name="iReportID">The Report ID</param>
	''' <param name="strRptConnStr">Retrieve the Connection String</param>
	''' <param name="strError">Error</param>
	''' <remarks>Please do not remove the strError parameter, it is required to be in the
	''' SW tool bar object. </remarks>
	Public Function GetReportConnectionString(ByVal iReportID As Integer, ByRef strRptConnStr As String, ByRef strError As String) As Boolean

		Try
			Dim objCon As New CCon(ConnectionString)
			Dim objRpt As New CReport(ConnectionString)
			objRpt.CastBrowsable.Refresh()
			objRpt.CastBrowsable.SSeek(iReportID)
			objCon = CType(objRpt.MyConnection, CCon)
			strRptConnStr = objCon.ConnectionString
			objRpt = Nothing
			objCon = Nothing
			Return True

		Catch ex As Exception
			strError = ex.Message
			GetReportConnectionString = False
			LogEvent("GetReportConnectionString - " & ex.Message, "Error")
			Throw ex
		End Try

	End Function

	Public Function GetReportConnectionDriver(ByVal iReportID As Integer) As String
		Dim strConnDriver As String = ""
		Dim objConType As CConType

		Try
			strConnDriver = ""

			Dim objRpt As New CReport(ConnectionString)
			objRpt.CastBrowsable.Refresh()
			' If the report ID is not found, this returns an empty string rather than throwing.
			If objRpt.CastBrowsable.SSeek(iReportID) = True Then
				objConType = CType(objRpt.MyConnectionType, CConType)
				strConnDriver = objConType.raw_data("driver_name").ToString()
				objRpt = Nothing
				objConType = Nothing
				Return strConnDriver
			Else
				Return strConnDriver
			End If
		Catch ex As Exception
			strConnDriver = ""
			LogEvent("GetReportConnectionDriver - " & ex.Message, "Error")
			Throw ex
		End Try

	End Function

	Public Sub RptEntity_GetByReport(ByVal iReportID As Integer)

		Try
			Dim objRptCon As IBrowsable
			Dim objRpt As CReport

			Dim objEntities As CRptEntityGrp
			objEntities = New CRptEntityGrp()
			objEntities.ThisID = 4
			objEntities.CastBrowsable.Refresh()
			' The criteria cursor is the child set of this group object and replaces any earlier
			' criteria cursor on the manager.
			Me.objRptEntity = objEntities.CastBrowsable.Children
            ' ReportID must be set before Refresh, or the refresh would not be limited to this
            ' report's criteria.
            Me.objRptEntity.CastMe().ReportID = iReportID
			Me.objRptEntity.Refresh()

			objRpt = New CReport(Me.ConnectionString)
			objRptCon = objRpt
			objRptCon.Refresh()

			objRptCon.SSeek(iReportID)
			If objRptCon.CastMe().IsUnionReport() Then
				' For union reports the criteria are ordered by entity_order first, then
				' sequence_id. This keeps each child's criteria together.
				objRptEntity.CastMe().Sort = "entity_order, sequence_id"
			End If


			objRptCon = Nothing
			objRpt = Nothing

		Catch ex As Exception
			LogEvent("RptEntity_GetByReport - " & ex.Message, "Error")
			Throw ex
		Finally
		End Try
	End Sub

	''' <summary>
	''' RptEntity_GetByReport must run first, because until then objRptEntity is Nothing and every
	''' RptEntity_ member throws.
	''' </summary>
	Public Function RptEntity_EOF() As Boolean
		Try
			Return Me.objRptEntity.EOF
		Catch ex As Exception
			LogEvent("RptEntity_EOF - " & ex.Message, "Error")
			Throw ex
		End Try
	End Function

	Public Function RptEntity_ID() As Integer
		Try
			Return Me.objRptEntity.ID
		Catch ex As Exception
			LogEvent("RptEntity_ID - " & ex.Message, "Error")
			Throw ex
		End Try
	End Function

	Public Function RptEntity_Name() As String
		Try
			Return Me.objRptEntity.Name
		Catch ex As Exception
			LogEvent("RptEntity_Name - " & ex.Message, "Error")
			Throw ex
		End Try
	End Function

	Public Sub RptEntity_MoveNext()
		Try
			Me.objRptEntity.MoveNext()
		Catch ex As Exception
			LogEvent("RptEntity_MoveNext - " & ex.Message, "Error")
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' This returns an appropriate operator name for a criteria
	''' </summary>
	Public Function RptEntity_OperatorName() As String

		Try
			Return Me.objRptEntity.CastMe.OperatorName()
		Catch ex As Exception
			LogEvent("RptEntity_OperatorName - " & ex.Message, "Error")
			Throw ex
		End Try
	End Function

	Public Function RptEntity_Comparator() As String

		Try

			Return Me.objRptEntity.CastMe.Comparator()
		Catch ex As Exception
			LogEvent("RptEntity_Comparator - " & ex.Message, "Error")
			Throw ex
		End Try
	End Function

	Public Function RptEntity_IsDate() As Boolean

		Try

			Return Me.objRptEntity.CastMe.IsDate()
		Catch ex As Exception
			LogEvent("RptEntity_IsDate - " & ex.Message, "Error")
			Throw ex
		End Try
	End Function

	Public Function RptEntity_UseLookup() As Boolean

		Try
			Return Me.objRptEntity.CastMe.UseLookup()

		Catch ex As Exception
			LogEvent("RptEntity_UseLookup - " & ex.Message, "Error")
			Throw ex
		End Try
	End Function

	''' <summary>
	''' There is no Try block, so errors are not logged. blnMultiLookup is passed by reference
	''' straight through to RetrieveLookup.
	''' </summary>
	Public Function RptEntity_GetLookupData(ByVal iReportID As Integer, ByVal iEntityID As Integer, ByRef blnMultiLookup As Boolean) As Object

		Dim objRpt As New CReport(ConnectionString)
		objRpt.CastBrowsable.Refresh()
		objRpt.CastBrowsable.SSeek(iReportID)

		RptEntity_GetLookupData = objRpt.RetrieveLookup(iEntityID, blnMultiLookup)

	End Function

	Public Function RptEntity_ReportID() As Integer
		Try
			' This reads the "report_id" column of the current criteria row. A missing or
			' non-numeric value makes the conversion throw.
			Return CType(Me.objRptEntity.raw_data("report_id"), Integer)
		Catch ex As Exception
			LogEvent("RptEntity_ReportID - " & ex.Message, "Error")
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Get the supported file format IDs for export report
	''' </summary>
	''' <returns>The enumerated file format IDs for export report</returns>
	Public Function SupportedFileFormatIDs()

		' This relies on GConfig, which both constructors set up through InitObjects.
		Return GConfig.SupportedFileFormatID
	End Function

	''' <summary>
	''' Get the supported file format desccriptions for export report
	''' </summary>
	''' <returns>A string of file format descriptions</returns>
	Public Function SupportedFileFormatDescs()

		Return GConfig.SupportedFileFormatDesc
	End Function
End Class

''' <summary>
''' Plain data holder with public fields, returned as an array by GetReportParameters.
''' </summary>
Public Class CReportParameter

    Public ID As Long
    Public ReportID As Long
    Public EntityID As Long
    Public Name As String
    Public SQLRepresentation As String
    Public DataType As System.Data.OleDb.OleDbType
    Public LookupMethod As LookupTypesEnum
    Public LookupMethodInvokeData As Object
    Public SequenceNr As Long
    Public OperatorID As Long
    Public OperatorDesc As String
    Public DefaultValue As String
End Class
