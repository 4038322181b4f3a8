Option Explicit On
Imports System.Windows.Forms
Imports GARMEFEN.clsWeb
Imports FENVELIN
Imports FENVELIN.CData
Imports System.Runtime.InteropServices.Marshal
Imports IXTABEX.Shell
Imports System.Data.SqlClient

Partial Public Class FmMain
    Inherits System.Windows.Forms.Form

    'Global variables

    Private Sub LoadSecurityMasterDetails()


        Dim objMaster As clsMaster
        objMaster = New clsMaster(Main.GetConfigSVDConnectionString)

        Dim arrMaster As ArrayList = objMaster.GetListOf
        ' With no master row, the globals keep their previous values; on first load that means
        ' security off, paradigm 0 and no password.
        If arrMaster.Count > 0 Then
            gBlnSecurityOn = (CType(arrMaster(0), clsMaster).SecurityOn)
            gIntSecurityParadigm = CType(arrMaster(0), clsMaster).SecurityParadigm
            gStrPassword = CType(arrMaster(0), clsMaster).Password
        End If

        arrMaster = Nothing
        objMaster = Nothing

        ' Comparing a String with Nothing in VB is also true for an empty string, so both a
        ' missing and an empty password end up as String.Empty.
        If gStrPassword = Nothing Then
            gStrPassword = String.Empty
        End If

        ' The tag marks the following check changes as program-driven, the same convention used
        ' for lstReports; it is cleared straight after, so later clicks by the user carry no tag.
        SetProperty(chkSecurityOn, PropertyTypes.CheckboxTag, CONST_AppDriven, Nothing)
        SetProperty(chkSecurityParadigm, PropertyTypes.CheckboxTag, CONST_AppDriven, Nothing)

        SetProperty(chkSecurityOn, PropertyTypes.CheckboxChecked, gBlnSecurityOn, Nothing)
        ' Only paradigm value 2 shows as checked; every other value shows unchecked.
        SetProperty(chkSecurityParadigm, PropertyTypes.CheckboxChecked, gIntSecurityParadigm = 2, Nothing)

        SetProperty(chkSecurityOn, PropertyTypes.CheckboxTag, "", Nothing)
        SetProperty(chkSecurityParadigm, PropertyTypes.CheckboxTag, "", Nothing)

        'If the security is off, switch off the password displayed on screen

        If Not gBlnSecurityOn Then
            SetProperty(lblPassword, PropertyTypes.Enabled, False, Nothing)
            SetProperty(txtPassword, PropertyTypes.Enabled, False, Nothing)
            SetProperty(btnSetPassword, PropertyTypes.Enabled, False, Nothing)
        End If

        'If the user selects Off for allowing web security when logging into the web site
        'the SVD will be cleared up from passwords. At the moment there is a dirty trick
        'to not “blank” the password but use the bogus name “pswd” and do not show anything
        'when security is switched to Off.

        If IsBICore() And (gStrPassword = "pswd") And (Not gBlnSecurityOn) Then
            SetProperty(txtPassword, PropertyTypes.Text, "", Nothing)
            SetProperty(txtPassword, PropertyTypes.TextboxTag, "", Nothing)
        Else
            ' Text and tag start with the same value.
            SetProperty(txtPassword, PropertyTypes.Text, gStrPassword, Nothing)
            SetProperty(txtPassword, PropertyTypes.TextboxTag, gStrPassword, Nothing)
        End If
    End Sub

    Private Sub SetSecurityOn(ByVal value As Boolean)


        'gBlnSecurityOn
        gBlnSecurityOn = value
        If IsBIC() Then
            ' In this mode the security switch also fixes the model: on means web reporting
            ' security, off means advanced security. Both are saved together below.
            gIntSecurityParadigm = IIf(value, eSecurityModel.eWebReportingSecurity, eSecurityModel.eAdvancedSecurity)
        End If

        Dim objMaster As clsMaster
        Try
            objMaster = New clsMaster(Main.GetConfigSVDConnectionString)
            ' Only the master row with id 1 is written. When it is missing, nothing is saved, but
            ' the global above already holds the new value.
            If objMaster.GetByID(1) Then
                ' The flag is stored as 1 or 0.
                objMaster.SecurityOn = IIf(gBlnSecurityOn, 1, 0)
                objMaster.SecurityParadigm = gIntSecurityParadigm
                objMaster.Save()
            End If
        Catch ex As Exception
            Throw ex
        Finally
            objMaster = Nothing
        End Try

    End Sub

    Private Sub SetSecurityParadigm(ByVal value As eSecurityModel)


        'gIntSecurityParadigm
        gIntSecurityParadigm = value

        Dim objMaster As clsMaster
        Try
            objMaster = New clsMaster(Main.GetConfigSVDConnectionString)
            If objMaster.GetByID(1) Then
                objMaster.SecurityParadigm = gIntSecurityParadigm
                objMaster.Save()
            End If
        Catch ex As Exception
            Throw ex
        Finally
            objMaster = Nothing
        End Try

    End Sub

    Private Sub ToggleTabContainerEnabled(ByVal value As Boolean)

        lstUsers.Enabled = value
        lstReports.Enabled = value
        ' Disabling the tab control also disables its child controls.
        TabControlMain.Enabled = value

    End Sub

    Private Sub ToOutput(ByVal Message As String)
        'This function write a message to rich text box called rtfOutput
        rtfOutput.AppendText(Message & vbCrLf)
    End Sub
    Private Sub ToOutput(ByVal PrimaryObject As String, ByVal PrimaryObjectDesc As String, ByVal Action As String, Optional ByVal Role As String = "")
        Dim position As Integer
        Dim Message As String

        ' An empty description writes nothing. With a role, the message reads, for example,
        ' "Company X added Role Users."
        If PrimaryObjectDesc = "" Then Exit Sub

        'A default role has nothing to add, just process company action
        If Role = "" Then

            'Writes message
            If PrimaryObject = "" Then
                Message = PrimaryObjectDesc & " " & Action & "."
            Else
                Message = PrimaryObject & " " & PrimaryObjectDesc & " " & Action & "."
            End If

        Else
            'Company object and specific report role
            Message = PrimaryObject & " " & PrimaryObjectDesc & " " & Action & " Role " & Role & "."

        End If

        rtfOutput.AppendText(Message)

        'Format bold
        position = rtfOutput.Text.LastIndexOf(PrimaryObjectDesc)
        If position <> -1 Then
            rtfOutput.Select(position, PrimaryObjectDesc.Length)
            rtfOutput.SelectionFont = New System.Drawing.Font(rtfOutput.Font.FontFamily, rtfOutput.Font.Size, System.Drawing.FontStyle.Bold)
        End If

        If Role <> "" Then

            'Format bold
            position = rtfOutput.Text.LastIndexOf(Role)
            If position <> -1 Then
                rtfOutput.Select(position, Role.Length)
                rtfOutput.SelectionFont = New System.Drawing.Font(rtfOutput.Font.FontFamily, rtfOutput.Font.Size, System.Drawing.FontStyle.Bold)
            End If

        End If


        'Add new line for next entry and scroll rich text box to bottom
        rtfOutput.AppendText(vbCrLf)
        rtfOutput.ScrollToCaret()
    End Sub
    Private Sub ToOutput(ByVal BoldPart As String, ByVal SecondPart As String)
        'This function write a message to rich text box called rtfOutput but with a proper BizMODE logic
        'Bold only part is in BOLD.
        Dim Message As String
        Dim position As Integer

        ' An empty bold part writes the second part alone.
        If BoldPart = "" Then
            ToOutput(SecondPart & ".")
            Exit Sub
        End If

        'Bold part is in BOLD. Second Part is just second.
        Message = BoldPart & " " & SecondPart & "."

        rtfOutput.AppendText(Message)

        'Format bold
        position = rtfOutput.Text.LastIndexOf(BoldPart)
        If position <> -1 Then
            rtfOutput.Select(position, BoldPart.Length)
            rtfOutput.SelectionFont = New System.Drawing.Font(rtfOutput.Font.FontFamily, rtfOutput.Font.Size, System.Drawing.FontStyle.Bold)
        End If


        'Add new line for next entry and scroll rich text box to bottom
        rtfOutput.AppendText(vbCrLf)
        rtfOutput.ScrollToCaret()
    End Sub
    Private Sub AppErrorHandler(ByVal Message As String)
        System.Windows.Forms.MessageBox.Show(Message, My.Resources.GENERAL_ERROR_HEADER, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
    End Sub

    Public Sub ReleaseCOMObject(ByRef objCOM As Object)
        'Ensures complete release of a COM object from memory
        If Not objCOM Is Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
            FinalReleaseComObject(objCOM)
            objCOM = Nothing
            System.GC.Collect()
        End If
    End Sub

    'Helper function - ensures that an entry for a tenant is present in the table
    Private Sub CreateTenantRecordIfNotExists()
        Dim objSQL As New CData(Main.GetConfigSVDConnectionString)
        Dim objID As Long
        objID = -1
        ' Single quotes are doubled so the tenant code can sit inside a SQL string literal.
        Dim objDR As IDataReader = objSQL.GetDataReader("SELECT id FROM tenant WHERE code = '" & Replace(Main.gStrTenantCode, "'", "''") & "'")
        Try
            'DONT add code that may throw an exception after Read
            'statement as the missing tenant check relies on it
            objDR.Read()
            ' Read returns False when no tenant row exists, and GetValue then throws
            ' InvalidOperationException; that exception is how the missing tenant is detected, so
            ' it must stay the first statement that can fail after Read.
            objID = objDR.GetValue(0)
        Catch ex As System.InvalidOperationException
            'No record - create a new one
            Dim strSQL As String = "INSERT INTO tenant (CODE, NAME) VALUES ('" & Replace(Main.gStrTenantCode, "'", "''") & "', '" & Replace(Main.gStrTenantCode, "'", "''") & "')"
            objDR.Close()
            objSQL.ExecuteScalar(strSQL)
            'Read the ID back
            objDR = objSQL.GetDataReader("SELECT MAX(id) FROM tenant WHERE code = '" & Replace(Main.gStrTenantCode, "'", "''") & "'")
            Do While objDR.Read
                objID = MapNull(objDR.GetValue(0), -1)
            Loop
            'If there is a new entry - we need to create the default
            'roles if administrative user has any access to the application
            CreateDefaultRoleRecords(objSQL, objID)
        Catch ex As Exception
            ' Other errors are only shown and not rethrown, so the caller continues.
            MsgBox(ex.Message)
        Finally
            If objDR IsNot Nothing Then objDR.Close()
        End Try
    End Sub

    'Helper function - creates the default roles administrator and users and binds them to a tenant
    Private Sub CreateDefaultRoleRecords(ByRef objSQL As CData, ByVal TenantID As Long)
        'Creates and repopulates a role table depending on the tenant code
        Dim RoleID As Long

        '1. ADMINISTRATORS ROLE
        'Create default database objects for administrators role
        Dim strSQL As String = "INSERT INTO role (name,access_mode,object_access_mode,admint_access_mode,admint_object_access_mode,extra_1, extra_2, extra_3 ) VALUES ('Administrators',2,2,2,2,0,1,1)  "
        ' The role is inserted even when TenantID is -1; it is then left unbound.
        objSQL.ExecTransaction(strSQL)
        'Now determine the newly-created ID and bind the role to a tenant

        'Check that the tenant in Main.gStrTenantCode exists
        If TenantID <> -1 Then
            ' MAX(id) takes the newest role with this name, which is the one just inserted if
            ' nothing else has been added in between. MAX always returns one row, and NULL maps to
            ' -1.
            Dim objDR As IDataReader = objSQL.GetDataReader("SELECT MAX(id) FROM role WHERE name = 'Administrators'")
            Do While objDR.Read
                RoleID = MapNull(objDR.GetValue(0), -1)
            Loop

            If RoleID <> -1 Then

                strSQL = "INSERT INTO tenant_roles (tenant_id,role_id) VALUES (" & TenantID & "," & RoleID & ")"
                objSQL.ExecTransaction(strSQL)

            End If

        End If


        '2. USERS ROLE
        'Create default database objects for users role
        strSQL = "INSERT INTO role (name,access_mode,object_access_mode,admint_access_mode,admint_object_access_mode,extra_1, extra_2, extra_3 ) VALUES ('Users',2,1,2,2,0,1,1)  "
        ' Users differs from Administrators only in object_access_mode, 1 instead of 2.
        objSQL.ExecTransaction(strSQL)
        'Now determine the newly-created ID and bind the role to the supplied tenant

        'Check that the tenant in Main.gStrTenantCode exists
        If TenantID <> -1 Then
            Dim objDR As IDataReader = objSQL.GetDataReader("SELECT MAX(id) FROM role WHERE name = 'Users'")
            Do While objDR.Read
                RoleID = MapNull(objDR.GetValue(0), -1)
            Loop

            If RoleID <> -1 Then

                strSQL = "INSERT INTO tenant_roles (tenant_id,role_id) VALUES (" & TenantID & "," & RoleID & ")"
                objSQL.ExecTransaction(strSQL)

            End If

        End If


    End Sub

    'Helper function for nulls
    Private Function MapNull(ByVal Value As Object, ByVal MapTo As Object) As Object
        ' Only DBNull is mapped; Nothing passes through unchanged.
        If IsDBNull(Value) Then
            MapNull = MapTo
        Else
            MapNull = Value
        End If
    End Function

    Private Function SQLGetReportList() As ArrayList()

        'Returns a the list of reports
        Dim arrControlEntityIDs As ArrayList
        Dim arrReportIDs As ArrayList
        Dim arrReportNames As ArrayList
        Dim objSQL As New CData(Main.GetConfigSVDConnectionString)
        Dim objDR As IDataReader
        Dim strSQL As String

        'Do not employ tenant/access logic if tenant code is empty
        If Main.gStrTenantCode = "" Then
            ' Type 1 rows carry their entity id; type 9 rows carry 0 in that column. UNION drops
            ' duplicate rows, so a report with several type 9 entries appears once with 0.
            strSQL = "SELECT report.id, report.name, report_entity.entity_id " &
                     "FROM report INNER JOIN report_entity ON report.id = report_entity.report_id " &
                     "WHERE (((report_entity.report_entity_type_id)=1)) " &
                     "UNION " &
                     "SELECT distinct report.id, " &
                     "report.name, " &
                     "0 " &
                     "FROM report INNER JOIN report_entity ON report.id = report_entity.report_id " &
                     "WHERE (((report_entity.report_entity_type_id)=9)) " &
                     "ORDER BY " & gStrReportSortField & " " & IIf(gBlnReportSortDesc, "DESC", "ASC")
        Else
            'For Webreporting: Main.gStrTenantCode contains a tenant code.
            'Determine the corresponding ID and only show reports
            'available to a particular tenant
            Dim objSQL2 As New CData(Main.GetConfigSVDConnectionString)
            Dim strSQL2 As String = "SELECT id FROM tenant WHERE code = '" & Replace(Main.gStrTenantCode, "'", "''") & "'"
            Dim objDR2 As IDataReader = objSQL2.GetDataReader(strSQL2)
            Dim fintTenantID As Long = -1
            Try
                objDR2.Read()
                ' If the tenant code is not found, a message is shown and the id stays -1. The
                ' query below then matches only reports with no tenant access row.
                fintTenantID = CType(objDR2.GetValue(0), Long)
            Catch ex As Exception
                'Something was wrong - report this to the end user
                MsgBox(ex.Message)
            End Try
            strSQL = "SELECT DISTINCT report.id, " &
                                   "report.name, " &
                                   "report_entity.entity_id " &
                     "FROM ((report INNER JOIN report_entity ON report.id = report_entity.report_id) " &
                     "LEFT JOIN vw_tenant_report_acc ON report.id = vw_tenant_report_acc.object_id) " &
                     "WHERE  (((report_entity.report_entity_type_id)=1)) " &
                     "AND ((vw_tenant_report_acc.tenant_id = " & fintTenantID & ") " &
                     "OR (vw_tenant_report_acc.tenant_id IS NULL)) " &
                     "UNION SELECT DISTINCT report.id, " &
                                          "report.name, " &
                                          "0 " &
                            "FROM ((report INNER JOIN report_entity ON report.id = report_entity.report_id) " &
                            "LEFT JOIN vw_tenant_report_acc ON report.id = vw_tenant_report_acc.object_id) " &
                            "WHERE  (((report_entity.report_entity_type_id)=9)) " &
                            "AND ((vw_tenant_report_acc.tenant_id = " & fintTenantID & ") " &
                            "OR (vw_tenant_report_acc.tenant_id IS NULL))" &
                            "ORDER BY " & gStrReportSortField & " " & IIf(gBlnReportSortDesc, "DESC", "ASC")
        End If

        objDR = objSQL.GetDataReader(strSQL)

        arrReportIDs = New ArrayList
        arrControlEntityIDs = New ArrayList
        arrReportNames = New ArrayList

        Do While objDR.Read
            arrReportIDs.Add(CType(objDR.GetValue(0), String))
            arrReportNames.Add(CType(objDR.GetValue(1), String))
            arrControlEntityIDs.Add(CType(objDR.GetValue(2), String))
        Loop

        ' The slot order is ids, entity ids, then names; the names are last, not second.
        Dim arrResult(2) As ArrayList
        arrResult(0) = arrReportIDs
        arrResult(1) = arrControlEntityIDs
        arrResult(2) = arrReportNames

        SQLGetReportList = arrResult

    End Function

    Private Function SQLGetUserList() As ArrayList()
        'Returns a the list of users and roles
        Dim arrCompanyUserAccID As ArrayList
        Dim arrCompanyUserCode As ArrayList
        Dim arrCompanyUserTypeId As ArrayList
        Dim arrCompanyPaSuId As ArrayList

        Dim objSQL As New CData(Main.GetConfigSVDConnectionString)
        Dim objDR As IDataReader


        Dim strSQL As String = "SELECT accesor.id, accesor.name, accesor.extra_1, accesor.type_id FROM (accesor INNER JOIN tenant_accesors ON accesor.id = tenant_accesors.accesor_id) INNER JOIN tenant ON tenant_accesors.tenant_id = tenant.id WHERE (((tenant.code)='" & Replace(Main.gStrTenantCode, "'", "''") & "')) ORDER BY accesor.name"

        objDR = objSQL.GetDataReader(strSQL)

        arrCompanyUserAccID = New ArrayList
        arrCompanyUserCode = New ArrayList
        arrCompanyPaSuId = New ArrayList
        arrCompanyUserTypeId = New ArrayList

        'Admin at the top of the list
        Do While objDR.Read
            Dim fID As Object = objDR.GetValue(0)
            Dim fCode As Object = objDR.GetValue(1)
            Dim fCoupledIDSystem As Object = objDR.GetValue(2)
            Dim lintTypeID As Object = objDR.GetValue(3)
            ' The initializer resets this to 0 on every row, so a null extra_1 gives 0 rather than
            ' the previous row's value.
            Dim fCoupledID As Long = 0
            ' In this mode ADMIN is moved to the top. Every list is inserted at 0 together, so all
            ' four stay aligned by index.
            If IsSageAccBI() And (CType(fCode, String) = "ADMIN") Then

                arrCompanyUserAccID.Insert(0, CType(fID, Long))
                arrCompanyUserCode.Insert(0, CType(fCode, String))
                If Not IsDBNull(fCoupledIDSystem) Then
                    fCoupledID = (CType(fCoupledIDSystem, Long))
                End If
                arrCompanyPaSuId.Insert(0, fCoupledID)
                arrCompanyUserTypeId.Insert(0, CType(lintTypeID, Integer))

            Else

                arrCompanyUserAccID.Add(CType(fID, Long))
                arrCompanyUserCode.Add(CType(fCode, String))
                If Not IsDBNull(fCoupledIDSystem) Then
                    fCoupledID = (CType(fCoupledIDSystem, Long))
                End If
                arrCompanyPaSuId.Add(fCoupledID)
                arrCompanyUserTypeId.Add(CType(lintTypeID, Integer))
            End If

        Loop

        ' The slots are parallel by index: accessor id, name, extra_1, type id.
        Dim arrResult(3) As ArrayList
        arrResult(0) = arrCompanyUserAccID
        arrResult(1) = arrCompanyUserCode
        arrResult(2) = arrCompanyPaSuId
        arrResult(3) = arrCompanyUserTypeId
        SQLGetUserList = arrResult

    End Function

    'Loads the reports (sys permissions) into the ACL
    Private Sub SQLLoadReportACLs()

        Dim vRetVal As Object
        Dim strSQL As String
        Dim objSQL As New CData(Main.GetConfigSVDConnectionString)

        ' Adds one restrictive "Use" ACL entry per report that lacks one with the same object,
        ' type, function and restrictive values, so running it again adds nothing. For example, a
        ' report named Sales gets "Report - [Sales] - Use".
        strSQL = "INSERT INTO acl ( " & _
            "name," & _
            "object_id, " & _
            "object_type_id, " & _
            "function_id, " & _
            "restrictive)" & _
            "SELECT " & _
            "CONCAT('Report - [', new_entries.name, '] - Use') AS name, " & _
            "new_entries.id as object_id, " & _
            "new_entries.object_type_id, " & _
            "new_entries.function_id, " & _
            "new_entries.restrictive " & _
            "FROM " & _
            "( " & _
            "SELECT " & _
            "rp.name, " & _
            "rp.id, " & _
            "6 AS object_type_id, " & _
            "10107 AS function_id, " & _
            "1 AS restrictive " & _
            "FROM [report] as rp) AS new_entries " & _
            "LEFT JOIN acl " & _
            "ON acl.object_id = new_entries.id " & _
            "AND acl.object_type_id = new_entries.object_type_id " & _
            "AND acl.function_id = new_entries.function_id " & _
            "AND acl.restrictive = new_entries.restrictive " & _
            "WHERE(acl.id Is NULL) "

        vRetVal = objSQL.ExecuteScalar(strSQL)

    End Sub

    Private Sub SQLLoadReportListState(ByVal RoleId As Integer)

        Try
            Dim arrControlEntities As ArrayList
            Dim arrReportIDs As ArrayList
            Dim ArrControlIDs As ArrayList
            Dim arrControlTypes As ArrayList

            'Get Report ACE entity IDs
            SQLGetControlEntities(RoleId, arrControlEntities, arrReportIDs, ArrControlIDs, arrControlTypes)

            Dim i As Integer
            Dim lintCount As Integer = 0

            For i = 0 To arrReportIDs.Count - 1

                Dim strReportACEID As String
                Dim strReportACLID As String
                Dim strReportACLType As String

                strReportACEID = arrReportIDs(i)
                strReportACLID = ArrControlIDs(i)
                strReportACLType = arrControlTypes(i)

                ' Object type 6 picks the report entries, matching the type written by
                ' SQLLoadReportACLs; the type arrives as a string, hence the conversion.
                If CType(strReportACLType, Double) = 6 Then
                    lintCount = lintCount + 1
                    'Check off CHECKBOXES depending on what reports appear in the report list
                    Dim lngReportIndex As Integer

                    'Get the report book id in the list box
                    lngReportIndex = gArrReportIds.IndexOf(CType(strReportACLID, Long))
                    If lngReportIndex >= 0 Then

                        'If report book exists
                        lstReports.SetItemChecked(lngReportIndex, True)
                        gArrReportControlEntityIds(lngReportIndex) = CType(arrControlEntities.Item(i), Object)

                        'Now process default container
                        Dim lintContainerId As Integer
                        lintContainerId = CType(gArrReportContainerControlDefinitionIds(lngReportIndex), Integer)
                        ' The container entity id is taken from the container definition id at the
                        ' same index.
                        gArrReportContainerControlEntityIds(lngReportIndex) = lintContainerId
                    End If
                End If

            Next i

            'TO AVOID EVENTS, TAG THE CHECKED LIST BOX
            lstReports.Tag = CONST_AppDriven
            ' All reports count as selected only when every item is checked; an empty list gives 0
            ' = 0 and is shown as checked.
            chkAllReports.Checked = IIf(lstReports.CheckedItems.Count = lstReports.Items.Count, True, False)
            chkAllReports.Text = IIf(lstReports.CheckedItems.Count = lstReports.Items.Count, My.Resources.SELECT_ALL_CHECKBOX_CAPTION1, My.Resources.SELECT_ALL_CHECKBOX_CAPTION2)
            lstReports.Tag = ""

        Catch ex As Exception
            ' Errors are only shown, so any checks already made remain.
            MsgBox("Load report list state: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The third slot of the result is left Nothing; only ids and ACL ids are filled.
    ''' </summary>
    Private Function SQLGetControlEntitiesOld(ByVal RoleId As Integer) As ArrayList()
        Dim arrIDs, arrACLIds As ArrayList
        Dim objSQL As New CData(Main.GetConfigSVDConnectionString)
        Dim objDR As IDataReader

        Dim strSQL As String

        'Create SQL request, pass it to the interpreter
        'and populate two arrays and object ID and ACE ID

        strSQL = "SELECT id, acl_id FROM ace WHERE role_id = " & CType(RoleId, String)
        objDR = objSQL.GetDataReader(strSQL)

        'The SQL returns a list of reports assocted with a role.
        'But only the concatenated IDs of a report ID in DB followed
        'by a specific access group :(
        'report [ID].ACCESSMODE - accees mode, basically

        arrACLIds = New ArrayList
        arrIDs = New ArrayList

        Do While objDR.Read
            arrIDs.Add(CType(objDR.GetValue(0), String))
            arrACLIds.Add(CType(objDR.GetValue(1), String))
        Loop

        Dim arrResult(2) As ArrayList
        arrResult(0) = arrIDs
        arrResult(1) = arrACLIds

        SQLGetControlEntitiesOld = arrResult
    End Function

    ''' <summary>
    ''' The results come back through the ByRef lists, which are parallel by ACE row. All values are
    ''' stored as strings, so callers convert them back.
    ''' </summary>
    Private Sub SQLGetControlEntities(ByVal RoleId As Integer, ByRef arrIDs As ArrayList, ByRef arrACLIds As ArrayList, ByRef arrObjectIds As ArrayList, ByRef arrObjectTypeIds As ArrayList)

        Dim objSQL As New CData(Main.GetConfigSVDConnectionString)
        Dim objDR As IDataReader

        Dim strSQL As String

        'Create SQL request, pass it to the interpreter
        'and populate the arrays of ACE IDs, ACL IDs, object IDs and object types

        strSQL = "SELECT ace.id, ace.acl_id, acl.object_id, acl.object_type_id " & _
                 "FROM ace INNER JOIN acl ON ace.acl_id = acl.id " & _
                 "WHERE (((ace.role_id)=" & CType(RoleId, String) & "))"
        objDR = objSQL.GetDataReader(strSQL)

        'The SQL returns a list of componens assocted with a role.
        'But only the concatenated IDs of the component ID in DB followed
        'by a specific access group :(
        'Componet [ID].ACCESSMODE - accees mode, basically

        arrIDs = New ArrayList
        arrACLIds = New ArrayList
        arrObjectIds = New ArrayList
        arrObjectTypeIds = New ArrayList

        Do While objDR.Read
            arrIDs.Add(CType(objDR.GetValue(0), String))
            arrACLIds.Add(CType(objDR.GetValue(1), String))
            arrObjectIds.Add(CType(objDR.GetValue(2), String))
            arrObjectTypeIds.Add(CType(objDR.GetValue(3), String))
        Loop

        Dim arrResult(3) As ArrayList
        arrResult(0) = arrIDs
        arrResult(1) = arrACLIds
        arrResult(2) = arrObjectIds
        arrResult(3) = arrObjectTypeIds
    End Sub

    'Loads the containers into the ACL
    Private Sub SQLLoadContainerACLs()

        Dim vRetVal As Object
        Dim strSQL As String
        Dim objSQL As New CData(Main.GetConfigSVDConnectionString)

        ' Same anti-join pattern as for reports, with containers as object type 3 and function
        ' 10301. The two name expressions differ only in how the numeric id is made into text in
        ' SQL: & in one, CONCAT in the other.
        strSQL = "INSERT INTO acl ( " & _
            "name," & _
            "object_id, " & _
            "object_type_id, " & _
            "function_id, " & _
            "restrictive)" & _
            "SELECT " & _
            IIf(IsSageAccBI(), _
             "'Container ID ' + '[' & new_entries.id & ']'  + ' - Use in Report'  AS name, ", _
             "CONCAT('Container ID [', new_entries.id, '] - Use in Report') AS name, ") & _
            "new_entries.id as object_id, " & _
            "new_entries.object_type_id, " & _
            "new_entries.function_id, " & _
            "new_entries.restrictive " & _
            "FROM " & _
            "( " & _
            "SELECT " & _
            "co.name, " & _
            "co.id  , " & _
            "3 AS object_type_id,  " & _
            "10301 AS function_id, " & _
            "1 AS restrictive " & _
            "FROM [container] as co) AS new_entries " & _
            "LEFT JOIN acl " & _
            "ON acl.object_id = new_entries.id " & _
            "AND acl.object_type_id = new_entries.object_type_id " & _
            "AND acl.function_id = new_entries.function_id " & _
            "AND acl.restrictive = new_entries.restrictive " & _
            "WHERE(acl.id Is NULL) "

        vRetVal = objSQL.ExecuteScalar(strSQL)
    End Sub

End Class
