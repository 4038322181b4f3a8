' Maps rows of the saas_paymentstatus table to objects with a single Name property, using the same
' CDataEntity pattern as the other lookup entities: the constructor names the table and its id
' key, and SetFieldPropertyMappings binds the name column.
Imports FENVELIN
<FENVELIN.ElneLiaAttribute()> Public Class CSAASPaymentStatus : Inherits CDataEntity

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
        Return New CSAASPaymentStatus
    End Function

    Protected Overrides Sub SetFieldPropertyMappings()

        AddFieldPropertyMap("name", "Name", CData.SQLFormatEnum.SQL_TEXT)

    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

        ' Only stores the master object; no foreign key is set for it and the function returns
        ' Nothing.
        Me.MasterRelation = masterRelation

    End Function

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    Protected Overrides Sub SetChildObjectExposers()

    End Sub

    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub

    Public Sub New()
        MyBase.New("saas_paymentstatus", "id", "ID", CType(New GARMEFEN.CSAASDB(String.Empty), GARMEFEN.CSAASDB).ConnectionString, True)
    End Sub
End Class
