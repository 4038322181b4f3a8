' Reads report and expression metadata through ODBC, using the connection string in
' modAdmin.GConfig. The two report functions run the same steps: build SQL text, fill a DataSet
' table named "data" with an OdbcDataAdapter, then return its DefaultView. In a Finally block they
' dispose the connection, the command and the adapter. When an exception occurs they log it and
' return Nothing. GetContainerSysVarList uses CData instead and returns a plain array built from
' the view.
Option Strict Off
Option Explicit On

Imports FENVELIN
Imports GARMEFEN.modCommonExtensions

Public Module modMetaData

	' DESCRIPTION:
	'   Gets the parameters report using in processing
    Public Function GetReportParameters(ByVal reportID As Long) As DataView

        Dim oRs As DataView

        Dim strSQL As String
        ' The report ID is joined into the SQL text as a Long, and only rows of
        ' report_entity_type_id 4 are selected.
        strSQL = "SELECT " & _
                   "   id, " & _
                   "entity_id, " & _
                   "name, " & _
                   "sequence_id, " & _
                   "operator_id " & _
                   "FROM " & _
                   "     report_entity " & _
                   "WHERE " & _
                   "    report_id = " & reportID & _
                   " AND " & _
                   "      report_entity_type_id = " & 4

        Dim Cmd As New Odbc.OdbcCommand(strSQL, New Odbc.OdbcConnection(modAdmin.GConfig.SVDConnectionString))
        Cmd.CommandType = CommandType.Text

        If oRs IsNot Nothing Then
            oRs.Dispose()
            oRs = Nothing
        End If

        Dim da As New Odbc.OdbcDataAdapter

        With da
            Try
                .SelectCommand = Cmd

                ' Fill the dataset.
                Dim ds As New DataSet()
                .Fill(ds, "data")

                Dim dt As DataTable = ds.Tables("data")
                ' The extra string column operator_desc is filled below with operator names, so
                ' callers get both the ID and its display text.
                Dim NewCol As DataColumn = New DataColumn
                NewCol.ColumnName = "operator_desc"
                NewCol.DataType = Type.GetType("System.String")
                dt.Columns.Add(NewCol)

                Dim row As DataRow

                Dim objOperator As COperator
                objOperator = New COperator
                For Each row In dt.Rows
                    If Not IsDBNull(row("operator_id")) Then
                        ' The operator browser is refreshed before each seek, then positioned on
                        ' the row's operator_id, and its Name is copied into the row. Rows with a
                        ' null operator_id keep a null description.
                        Dim ibOperator As IBrowsable = objOperator.CastBrowsable
                        ibOperator.Refresh()
                        ibOperator.SSeek(row("operator_id"))
                        row("operator_desc") = ibOperator.Name
                        ibOperator = Nothing
                    End If
                Next

                oRs = dt.DefaultView

            Catch objException As Exception
                ' After a failure oRs was never set, so the function returns Nothing and the error
                ' appears only in the log.
                LogEvent("modMetaData_GetReportParameters - " & objException.Message, "Error")
            Finally
                If .SelectCommand IsNot Nothing Then
                    If .SelectCommand.Connection IsNot Nothing Then
                        .SelectCommand.Connection.Dispose()
                    End If
                    .SelectCommand.Dispose()
                End If
                .Dispose()
            End Try
        End With

        GetReportParameters = oRs

    End Function

    Public Function GetReportExpressionData(ByVal arrReportIDs As Object, _
                                            Optional ByVal arrFieldsAsArray As Object = Nothing, _
                                            Optional ByVal OmitSysVars As Boolean = True) As Object
        
        Dim rsExpr As DataView
        Dim strSQLIDs As String
        Dim bSupportsLookups As Boolean
        bSupportsLookups = modFeatureSupport.FeatureSupported(13)

        Dim strSQL As String
        strSQL = _
            "SELECT " & vbCrLf & _
            "expression.id AS expression_id, " & vbCrLf & _
            "expression.name AS expression_name, " & vbCrLf & _
            "expression.source AS expression_source, " & vbCrLf & _
            "expression.is_raw_field AS is_raw_field, " & vbCrLf & _
            "expression.use_dropdown AS use_dropdown, " & vbCrLf & _
            "expression.adType AS adType, " & vbCrLf & _
            "expression.input_mask AS input_mask, " & vbCrLf
        
        ' The lookup columns always exist in the result. On SQL Server a null lookup_type becomes
        ' 1 via COALESCE; other databases use the IIF/ISNULL form. When the feature check fails, a
        ' constant empty lookup and lookup_type 1 take their place.
        If bSupportsLookups Then
            If GConfig.UsingSQLServer Then
                strSQL = strSQL & _
                    "expression.lookup AS lookup, " & vbCrLf & _
                    "COALESCE(expression.lookup_type, " & 1 & ") AS lookup_type, " & vbCrLf
            Else
                strSQL = strSQL & _
                    "expression.lookup AS lookup, " & vbCrLf & _
                    "IIF(ISNULL(expression.lookup_type)," & 1 & ",expression.lookup_type) AS lookup_type, " & vbCrLf
            End If
        Else
            strSQL = strSQL & "'' AS lookup, " & vbCrLf & _
                     1 & " AS lookup_type, " & vbCrLf
        End If
        ' LEFT JOIN keeps report entities that have no matching expression row; their expression
        ' columns come back null.
        strSQL = strSQL & _
            "report_entity.name AS report_entity_name, " & vbCrLf & _
            "report_entity.* " & vbCrLf & _
            "FROM report_entity " & vbCrLf & _
            "LEFT JOIN expression  " & vbCrLf & _
            "ON report_entity.entity_id = expression.id " & vbCrLf

        ' A single scalar ID is wrapped in a one-element array, so the loop below handles both
        ' calling forms.
        If Not IsArray(arrReportIDs) Then
            Dim arrTemp(0) As Object
            arrTemp(0) = arrReportIDs
            arrReportIDs = arrTemp
        End If

        Dim idx As Long
        ' IDs are joined with commas; a non-numeric entry becomes NULL, which matches no row. For
        ' example, (5, "x", 7) gives "5, NULL, 7".
        For idx = LBound(arrReportIDs) To UBound(arrReportIDs)
            If idx <> LBound(arrReportIDs) Then strSQLIDs = strSQLIDs & ", "

            If IsNumeric(arrReportIDs(idx)) Then
                strSQLIDs = strSQLIDs & CLng(arrReportIDs(idx))
            Else
                strSQLIDs = strSQLIDs & "NULL"
            End If
        Next

        ' Only entity types 2, 3, 4, 5, 7 and 8 are returned, ordered by sequence_id so callers
        ' see them in report order.
        strSQL = strSQL & "WHERE report_entity.report_id IN (" & strSQLIDs & ") " & vbCrLf & _
                          "AND report_entity.report_entity_type_id IN (2,3,4,5,7,8) " & vbCrLf

        strSQL = strSQL & "ORDER BY report_entity.sequence_id "
        Dim Cmd As New Odbc.OdbcCommand(strSQL, New Odbc.OdbcConnection(modAdmin.GConfig.SVDConnectionString))
        Cmd.CommandType = CommandType.Text

        Dim da As New Odbc.OdbcDataAdapter

        If rsExpr IsNot Nothing Then
            rsExpr.Dispose()
            rsExpr = Nothing
        End If

        With da
            Try
                .SelectCommand = Cmd

                ' Fill the dataset.
                Dim ds As New DataSet()
                .Fill(ds, "data")

                Dim dt As DataTable = ds.Tables("data")
                rsExpr = dt.DefaultView

            Catch objException As Exception
                LogEvent("modMetaData_GetReportExpressionData - " & objException.Message, "Error")
            Finally
                If .SelectCommand IsNot Nothing Then
                    If .SelectCommand.Connection IsNot Nothing Then
                        .SelectCommand.Connection.Dispose()
                    End If
                    .SelectCommand.Dispose()
                End If
                .Dispose()
            End Try
        End With
        GetReportExpressionData = rsExpr
        rsExpr = Nothing

    End Function

    ' DESCRIPTION:
    '   Gets list of containers sysvars 
    Public Function GetContainerSysVarList(ByVal ContainerID As Long) As Object

        Dim Data As Object
        Dim cdata As New CData(modAdmin.GConfig.SVDConnectionString)
        Dim dt As DataTable
        Dim dv As DataView
        Dim SQL As String

        ' Only expressions of this container whose is_raw_field is 3 are listed, and only their
        ' source column is read.
        SQL = "SELECT [source] FROM [expression] where container_id = " & ContainerID & " AND is_raw_field = " & 3

        Try

            dt = cdata.GetDataTable(SQL)
            dv = dt.DefaultView
            ' The view is turned into an array by DataViewToArray. If the query fails, Data stays
            ' Nothing, the error is logged under the "Reports_Refresh" label, and Nothing is
            ' returned.
            Data = DataViewToArray(dv)

        Catch ex As Exception
            LogEvent("Reports_Refresh - " & ex.Message, "Error")
        Finally

        End Try


        GetContainerSysVarList = Data

    End Function

End Module
