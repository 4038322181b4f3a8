' Maps rows of the saas_paymentprocessor table to objects through the CDataEntity base class. Name
' is bound to the name column, and BackOfficeID is a fixed value that is not stored. The
' constructor gives the base class the table, the id key column and the key property, and
' SetFieldPropertyMappings binds each column to a property. No foreign or child objects are
' exposed.
Imports FENVELIN
<FENVELIN.ElneLiaAttribute()> Public Class CSAASPaymentProcessor : Inherits CDataEntity
    Private Const BACKOFFICE_ID As Integer = 1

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

    Public ReadOnly Property BackOfficeID() As Long
        Get
            ' Widens the Integer constant 1 to Long; the value never comes from the database.
            Return BACKOFFICE_ID
        End Get
    End Property
#End Region

    Public Overrides Function GetNewInstance() As Object
        Return New CSAASPaymentProcessor
    End Function

    Protected Overrides Sub SetFieldPropertyMappings()

        AddFieldPropertyMap("name", "Name", CData.SQLFormatEnum.SQL_TEXT)

    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

        Me.MasterRelation = masterRelation

    End Function

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    Protected Overrides Sub SetChildObjectExposers()

    End Sub

    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub

    Public Sub New()
        MyBase.New("saas_paymentprocessor", "id", "ID", CType(New GARMEFEN.CSAASDB(String.Empty), GARMEFEN.CSAASDB).ConnectionString, True)
    End Sub
End Class
