''' <summary>
''' An explorer plug-in node, as ALEntity loads one by its ClassID ("FenvelinTests.TenantNode"): a
''' tenant entity's fields to edit, the tenants as children (filtered by "Code=…" pairs joined with
''' AND), and a status message when it is saved.
''' </summary>
Public Class TenantNode
    Inherits ALInheritableBase
    Implements IAEditable, IAFilterChildren, IAReportStatus

    Public Event Status(ByVal Message As String) Implements IAReportStatus.Status
    Private mobjTenant As TenantEntity
    Private mstrFilter As String = ""

    Private ReadOnly Property Tenant() As TenantEntity
        Get
            If mobjTenant Is Nothing Then
                mobjTenant = New TenantEntity(ConnectionString)
                If UniqueIdentifier IsNot Nothing Then mobjTenant.GetByID(CLng(UniqueIdentifier))
            End If
            Return mobjTenant
        End Get
    End Property

    Public Overrides Property TypeName() As String
        Get
            Return "Tenant"
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Overrides ReadOnly Property Children() As Collection
        Get
            Dim filter As CDataEntityFilter = Nothing
            For Each pair As String In Split(mstrFilter, " AND ")
                If pair.Contains("=") Then
                    If filter Is Nothing Then filter = Tenant.GetNewFilter()
                    filter.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.ejAND), New CDataEntityProperty(Split(pair, "=")(0).Trim()), New CDEExprOperator(CDEExprOperator.Types.otEqualTo), Split(pair, "=")(1).Trim())
                End If
            Next
            Dim nodes As New Collection
            For Each t As TenantEntity In Tenant.GetListOf(filter, "Name")
                Dim node As New TenantNode
                node.ConnectionString = ConnectionString
                node.UniqueIdentifier = t.ID
                node.Name = t.Name
                nodes.Add(node)
            Next
            Return nodes
        End Get
    End Property

    Public ReadOnly Property HasEdits() As Boolean Implements IAEditable.HasEdits
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property EditFields() As CFieldPropertyMap() Implements IAEditable.EditFields
        Get
            Return Tenant.FieldPropertyMappings
        End Get
    End Property

    Public Sub Update(ByVal Fields() As CFieldPropertyMap) Implements IAEditable.Update
        Tenant.Save()
        RaiseEvent Status("Saved " & Tenant.Name)
    End Sub

    Public Function ValueField(ByVal strPropertyName As String) As Object Implements IAEditable.ValueField
        Return CallByName(Tenant, strPropertyName, CallType.Get)
    End Function

    Public ReadOnly Property CanBeFiltered() As Boolean Implements IAFilterChildren.CanBeFiltered
        Get
            Return True
        End Get
    End Property

    Public Property FilterCriteria() As String Implements IAFilterChildren.FilterCriteria
        Get
            Return mstrFilter
        End Get
        Set(ByVal value As String)
            mstrFilter = value
        End Set
    End Property
End Class
