' Records which tenants may see a metadata object as rows of the tenant_access table, keyed by
' object id and object type. Reading returns the raw tenant rows. Assigning first counts the
' matching rows and saves a new access record only when none exist, so repeated assigns leave a
' single row. Deleting every row for an object makes it global, and unassigning removes one
' tenant's row.
Imports GARMEFEN
Imports FENVELIN
Friend Class ALTenanAssignment
    Inherits ALTenantAccess

    Sub New(Optional ByVal ConnectionString As String = "")

        MyBase.new(ConnectionString)

    End Sub

    ''' <summary>
    ''' Returns one entry per tenant_access row, and each entry's first element holds the tenant id;
    ''' CountTenantsForObject and the control's IsIn both read it as row(0).
    ''' </summary>
    Public Function GetTenantsForObject(ByVal ObjectID As Long, ByVal ObjectType As eMetaDataObjectType) As System.Collections.ArrayList

        Dim objData As New FENVELIN.CData(Me.ConnectionString)
        Return objData.GetDataArrayList("SELECT tenant_id FROM tenant_access WHERE object_id = " & ObjectID & " AND object_type_id = " & ObjectType)

    End Function
    Public Function CountTenantsForObject(ByVal TenantId As Long, ByVal ObjectId As Long, ByVal ObjectTypeId As eMetaDataObjectType) As Long
        ' Counts the rows that already give this tenant this object.
        For Each row As Object() In GetTenantsForObject(ObjectId, ObjectTypeId)
            ' The function's return variable starts at 0, so no rows gives 0; for rows 3, 5, 3 and
            ' TenantId 3 the result is 2.
            If CLng(row(0)) = TenantId Then CountTenantsForObject += 1
        Next
    End Function
    Public Sub AssignObjectToTenant(ByVal TenantId As Long, ByVal ObjectId As Long, ByVal ObjectTypeId As eMetaDataObjectType)
        Dim lngAssignedComponents As Long
        Dim csamt As GARMEFEN.ALTenantAccess

        lngAssignedComponents = CountTenantsForObject(TenantId, ObjectId, ObjectTypeId)
        ' Only a count of zero creates a record, which keeps one row per tenant, object and type.
        If lngAssignedComponents = 0 Then
            csamt = GetNewInstance()
            With csamt
                .TenantId = TenantId
                .ObjectId = ObjectId
                .ObjectTypeId = ObjectTypeId
                .Save()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Deletes every tenant row for the object with no tenant filter; the control treats an object
    ''' with no rows as open to all tenants.
    ''' </summary>
    Public Sub GlobaliseObjectTenancy(ByVal ObjectId As Long, ByVal ObjectTypeId As eMetaDataObjectType)
        Dim iData As New FENVELIN.CData(Me.ConnectionString)
        iData.ExecTransaction("DELETE FROM tenant_access WHERE object_id = " & ObjectId & " AND object_type_id = " & ObjectTypeId)

    End Sub
    Public Sub UnassignObjectFromTenant(ByVal TenantId As Long, ByVal ObjectId As Long, ByVal ObjectTypeId As eMetaDataObjectType)
        Dim iData As New FENVELIN.CData(Me.ConnectionString)
        iData.ExecTransaction("DELETE FROM tenant_access WHERE object_id = " & ObjectId & " AND object_type_id = " & ObjectTypeId & " AND tenant_id = " & TenantId)
    End Sub

#Region " eMetaDataObjectType "
    ''' <summary>
    ''' Members count up from ConnectionType = 1, so Container is 3, Folder is 5 and Report is 6;
    ''' these numbers are concatenated into the SQL as object_type_id.
    ''' </summary>
    Public Enum eMetaDataObjectType
        ConnectionType = 1
        Connection
        Container
        Expression
        Folder
        Report
        ReportEntity
        Root
        AdminRoot
        AdminConnection
        AdminContainer
        AdminConnType
    End Enum
#End Region
End Class
