' Represents one row of the saas_software_install table: a name, vendor, URL, description and
' install parameters. Both the constructor and GetNewInstance use the configured default
' connection.
Imports FENVELIN
Imports FENVELIN.CData

Public Class CSAASHelperComponent
    Inherits CDataEntity

	Private mstrName As String
	Private mstrVendor As String
	Private mstrUrl As String
	Private mstrDescription As String
	Private mstrInstallParams As String

	Public Sub New()
		MyBase.New("saas_software_install", "id", "ID", New CSAASDB("").ConnectionString, True)
	End Sub

	Public Property Name() As String
		Get
			Name = mstrName
		End Get
		Set(ByVal Value As String)
			mstrName = Value
		End Set
	End Property


	Public Property Vendor() As String
		Get
			Vendor = mstrVendor
		End Get
		Set(ByVal Value As String)
			mstrVendor = Value
		End Set
	End Property


	Public Property URL() As String
		Get
			URL = mstrUrl
		End Get
		Set(ByVal Value As String)
			mstrUrl = Value
		End Set
	End Property


	Public Property Description() As String
		Get
			Description = mstrDescription
		End Get
		Set(ByVal Value As String)
			mstrDescription = Value
		End Set
	End Property


	''' <summary>
	''' Kept as a single text value; nothing here parses it.
	''' </summary>
	Public Property InstallParameters() As String
		Get
			InstallParameters = mstrInstallParams
		End Get
		Set(ByVal Value As String)
			mstrInstallParams = Value
		End Set
	End Property


	''' <summary>
	''' AddChild, the exposer setup and SetMasterRelationShip all do nothing, and
	''' SetMasterRelationShip returns Nothing.
	''' </summary>
	Public Overrides Sub AddChild(ByVal obj As Object)
		
	End Sub

	Public Overrides Function GetNewInstance() As Object
		Return New CSAASHelperComponent
		
	End Function

	Protected Overrides Sub SetChildObjectExposers()
		
	End Sub

	Protected Overrides Sub SetFieldPropertyMappings()
		' Unlike the other entities here, this map also lists the key column explicitly, as
		' sqlString paired with ID.
		AddFieldPropertyMap("id", "ID", SQLFormatEnum.sqlString)
		AddFieldPropertyMap("name", "Name", SQLFormatEnum.sqlString)
		AddFieldPropertyMap("description", "Description", SQLFormatEnum.sqlString)
		AddFieldPropertyMap("url", "URL", SQLFormatEnum.sqlString)
		AddFieldPropertyMap("vendor", "Vendor", SQLFormatEnum.sqlString)
		AddFieldPropertyMap("install_params", "InstallParameters", SQLFormatEnum.sqlString)
	End Sub

	Protected Overrides Sub SetForeignObjectExposers()
		
	End Sub

	Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
		
	End Function
End Class
