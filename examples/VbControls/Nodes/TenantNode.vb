''' <summary>
''' The explorer's node over the repository's tenant table: without an identifier it is "Tenants", with the
''' tenants as its children; a tenant's code and name are its edit fields.
''' </summary>
Public Class TenantNode
    Inherits ALInheritableBase
    Implements IAEditable

    Public Sub New()
        ClsID = "VbControlsNodes.TenantNode"
        Name = "Tenants"
    End Sub

    Public ReadOnly Property Tenant() As cTenant
        Get
            Dim t As New cTenant(ConnectionString)
            t.GetByID(CLng(UniqueIdentifier))
            Return t
        End Get
    End Property

    Public Overrides ReadOnly Property Children() As Collection
        Get
            Dim nodes As New Collection
            If CStr(UniqueIdentifier) <> "" Then Return nodes
            For Each t As cTenant In New cTenant(ConnectionString).GetListOf(Nothing, "Name")
                nodes.Add(New TenantNode With {.UniqueIdentifier = t.ID, .Name = t.Name, .TypeName = "Tenant"})
            Next
            Return nodes
        End Get
    End Property

    Public ReadOnly Property HasEdits() As Boolean Implements IAEditable.HasEdits
        Get
            Return CStr(UniqueIdentifier) <> ""
        End Get
    End Property

    Public ReadOnly Property EditFields() As CFieldPropertyMap() Implements IAEditable.EditFields
        Get
            If Not HasEdits Then Return Nothing
            Return New CFieldPropertyMapExtended() {New CFieldPropertyMapExtended("Code", "Code", FieldTypeEnum.eString), New CFieldPropertyMapExtended("Name", "Name", FieldTypeEnum.eString)}
        End Get
    End Property

    Public Function ValueField(ByVal strPropertyName As String) As Object Implements IAEditable.ValueField
        Return CallByName(Tenant, strPropertyName, CallType.Get)
    End Function

    Public Sub Update(ByVal Fields() As CFieldPropertyMap) Implements IAEditable.Update
        Tenant.Save()
    End Sub
End Class
