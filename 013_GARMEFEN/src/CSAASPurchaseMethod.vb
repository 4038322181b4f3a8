' Maps rows of the saas_purchasemethod table to objects with a Name property through CDataEntity,
' and adds PurchaseMethodEnum, whose single member Online has the value 1.
Imports FENVELIN
<FENVELIN.ElneLiaAttribute()> Public Class CSAASPurchaseMethod : Inherits CDataEntity

#Region "Purchase Method"
    Public Enum PurchaseMethodEnum
        Online = 1
    End Enum
#End Region

#Region "Declarations"
    Private mstrName As String
#End Region

#Region "Public Properties"
    Public Property Name() As String
        Get
            Name = mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property
#End Region

    Public Overrides Function GetNewInstance() As Object
        Return New CSAASPurchaseMethod
    End Function

    Protected Overrides Sub SetFieldPropertyMappings()

        AddFieldPropertyMap("name", "Name", CData.SQLFormatEnum.SQL_TEXT)

    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

        ' Only the master object is kept; no foreign key is set and the function returns Nothing.
        Me.MasterRelation = masterRelation

    End Function

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    Protected Overrides Sub SetChildObjectExposers()

    End Sub

    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub

    Public Sub New()
        ' Uses the table saas_purchasemethod, with id as the key column and ID as the key
        ' property.
        MyBase.New("saas_purchasemethod", "id", "ID", CType(New GARMEFEN.CSAASDB(String.Empty), GARMEFEN.CSAASDB).ConnectionString, True)
    End Sub

End Class
