' Helper functions for reports. They read an expression's source text, build a report's SQL
' through a CReport found with SSeek, and collect per-row values from the entities of a report's
' union-query group. Each function creates its own browsable objects and calls Refresh before
' SSeek or before moving through rows.
Option Strict Off
Option Explicit On

Imports FENVELIN

Module modReport
	
	' DESCRIPTION:
	'   Gets the source of an expression
    Public Function GetExpressionSource(ByVal ExptrID As Long) As String

        Dim m_Cdata As New CData(GConfig.SVDConnectionString)
        Dim SQL As String
        Dim Src As Object

        ' Any error from the scalar query, such as a bad connection, is swallowed, and the source
        ' becomes an empty string.
        Try
            SQL = "SELECT [source] " & _
                   "FROM [expression] " & _
                   "WHERE id = " & ExptrID
            Src = m_Cdata.ExecuteScalar(SQL)
        Catch
            Src = ""
        End Try

        GetExpressionSource = CStr(Src)

	End Function
	
    
    Public Function GetReportSQL(ByVal RepID As Long, Optional ByVal LimitRows As Long = -1, Optional ByVal DateFormat As String = "", Optional ByVal DateDelimiter As String = "", Optional ByVal ThisClauseOnly As String = "SQL", Optional ByVal SubstituteParams As Boolean = False, Optional ByVal ParamVals As Object = Nothing, Optional ByVal MatchParamIdentifiers As Boolean = True) As String

        Dim thisReport As IBrowsable

        thisReport = New CReport
        ' The override flag is set before Refresh and SSeek, so it is already in force when the
        ' report is loaded and positioned.
        thisReport.CastMe.OverRideHiddenReportsFlag = True

        thisReport.Refresh()
        thisReport.SSeek(RepID)

        ' Every option passes straight through to CReport.GetSQL; this function only finds the
        ' report by ID.
        GetReportSQL = thisReport.CastMe.GetSQL(LimitRows, DateFormat, DateDelimiter, ThisClauseOnly, SubstituteParams, ParamVals, MatchParamIdentifiers)

        thisReport = Nothing

    End Function

    Public Function GetUnionQueryChildren(ByRef Report As GARMEFEN.CReport, Optional ByVal ReturnFieldName As String = "entity_id") As Long()

        Dim A_Children() As Long
        Dim idx As Long
        Dim rptChild As CReport
        Dim ThisEntity As CRptEntityGrp

        Dim IBrowse As IBrowsable
        Dim IGroup As CRptEntity

        ' The group browser is positioned on group 9. The entity browser below then takes it as
        ' Parent and is limited to this report's ID before its Refresh.
        ThisEntity = New CRptEntityGrp
        IBrowse = ThisEntity
        IBrowse.Refresh()
        'Move to the union query entity group
        IBrowse.SSeek(9)

        IGroup = New CRptEntity
        IGroup.ReportID = Report.CastBrowsable.ID
        IBrowse = IGroup
        IBrowse.Parent = ThisEntity
        IBrowse.Refresh()

        With IBrowse

            If Not .NoData Then

                ' For "consolidator", a separate CReport browser is loaded once before the loop
                ' and reused to seek each child report.
                If (ReturnFieldName = "consolidator") Then
                    rptChild = New CReport
                    Call New ICast().CastXBrowsable(rptChild).Refresh()
                End If

                idx = 0
                Do While Not .EOF

                    ' The array grows by one element for each row. If there are no rows it is
                    ' never dimensioned, and the function returns Nothing.
                    If IsArray(A_Children) = True Then
                        ReDim Preserve A_Children(UBound(A_Children) + 1)
                    Else
                        ' first element
                        ReDim A_Children(0)
                    End If
                    ' "comparator" maps null to 1. "consolidator" reads the child report's
                    ' consolidator field, mapping null to eNormalReport. Any other field name is
                    ' converted straight to Long. For example, rows with entity_id 11, 12 and 15
                    ' give {11, 12, 15}.
                    If ReturnFieldName = "comparator" Then
                        A_Children(idx) = CLng(MapNull(.raw_data(ReturnFieldName), 1L))
                    ElseIf (ReturnFieldName = "consolidator") Then
                        Dim IC As ICast
                        IC = New ICast
                        IC.CastXBrowsable(rptChild).SSeek(.raw_data("entity_id"))

                        A_Children(idx) = CLng(MapNull(IC.CastXBrowsable(rptChild).raw_data("consolidator"), CGroup.enumReportTypes.eNormalReport))
                    Else
                        A_Children(idx) = CLng(.raw_data(ReturnFieldName))
                    End If

                    .MoveNext()
                    idx = idx + 1

                Loop

            End If

        End With

        GetUnionQueryChildren = A_Children

    End Function

End Module
