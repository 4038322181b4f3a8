' Links a tenant to an accesor by holding the two ids as Long values, which
' SetFieldPropertyMappings pairs with "tenant_id" and "accesor_id". The class is declared Friend,
' so only code in the same assembly can create it.
Option Strict On
Option Explicit On 
Imports System.Data.SqlTypes
Imports FENVELIN.CData
Imports GARMEFEN

Friend Class cTenantAccesor
    Inherits FENVELIN.CDataEntity

    Private gIntTenantId As Long
    Private gIntAccesorId As Long

    Public Property TenantId() As Long
        Get
            Return gIntTenantId
        End Get
        Set(ByVal Value As Long)
            gIntTenantId = Value
        End Set
    End Property
    Public Property AccesorId() As Long
        Get
            Return gIntAccesorId
        End Get
        Set(ByVal Value As Long)
            gIntAccesorId = Value
        End Set
    End Property


    Public Sub New(ByVal ConnectionString As String)
        ' Unlike cTenant, the base gets the ConnectionString of a new CSAASDB built from the
        ' argument, not the argument itself.
        MyBase.New("tenant_accesors", "id", "Id", New CSAASDB(ConnectionString).ConnectionString, True)
    End Sub
    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub
    Public Overrides Function GetNewInstance() As Object

        ' The copy is built from this instance's ConnectionString, so its own constructor runs
        ' that value through the CSAASDB step as well.
        Dim objNewClass = New cTenantAccesor(ConnectionString)

        Return objNewClass

    End Function
    Protected Overrides Sub SetChildObjectExposers()

    End Sub
    Protected Overrides Sub SetFieldPropertyMappings()

        AddFieldPropertyMap("tenant_id", "TenantId", SQLFormatEnum.eNumeric)
        AddFieldPropertyMap("accesor_id", "AccesorId", SQLFormatEnum.eNumeric)

    End Sub
    Protected Overrides Sub SetForeignObjectExposers()

    End Sub
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

        Return Nothing

    End Function

End Class
