Imports FENVELIN

''' <summary>
''' A country of the SaaS site (saas_country). Its site currency is the currency master row that
''' saas_country_sitecurrency links to it.
''' </summary>
Public Class CCountry
    Inherits CDataEntity

    Private mstrName As String

    Public Sub New()
        MyBase.New("saas_country", "id", "ID", New CSAASDB("").ConnectionString, True)
    End Sub

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing when no site currency is linked to this country.
    ''' </summary>
    Public ReadOnly Property SiteCurrency() As CSAASCurrencyMaster
        Get
            Dim oLink As New CSAASCountrySiteCurrency
            Dim oFilter As CDataEntityFilter = oLink.GetNewFilter
            oFilter.AddExpression(Nothing, New CDataEntityProperty("FKCountryID"), New CDEExprOperator(CDEExprOperator.Types.otEqualTo), ID)
            For Each oLink In oLink.GetListOf(oFilter)
                Dim oCurrency As New CSAASCurrencyMaster
                If oCurrency.GetByID(oLink.FKCurrencyID) Then Return oCurrency
            Next
            Return Nothing
        End Get
    End Property

    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("name", "Name", CData.SQLFormatEnum.eString)
    End Sub

    Public Overrides Function GetNewInstance() As Object
        Return New CCountry
    End Function

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        Me.MasterRelation = masterRelation
        Return Nothing
    End Function

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub

End Class
