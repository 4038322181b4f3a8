' Maps one row of the saas_connection_info_visualdescs table onto a CDataEntity subclass that
' holds display settings for a connection's fields. For each of server, catalog, user ID and
' password it keeps an alias, a help text, a default value and a hide flag, plus a title and the
' ID of the connection info record it belongs to. SetFieldPropertyMappings pairs each column name
' with a property name and an SQL format. The constructor passes the base class the table name and
' a connection string. The class itself has no load or save logic.
Imports System.xml
Imports FENVELIN.CData

''' <summary>
''' Marks the class with an editable-entity attribute whose argument is its display label.
''' </summary>
<ALGUIEditableDataEntity("Connection Info Visual Description")> _
Public Class CSAASConnectionInfoVisualDesc
	Inherits FENVELIN.CDataEntity

#Region " Property Exposers "

#End Region

#Region " Public Properties "

	''' <summary>
	''' Foreign key to the connection info record these settings describe, stored through the
	''' numeric fk_connection_info_id column.
	''' </summary>
	Private mlngFKConnectionInfoId As Long
	Public Property FKConnectionInfoId() As Long
		Get
			Return mlngFKConnectionInfoId
		End Get
		Set(ByVal value As Long)
			mlngFKConnectionInfoId = value
		End Set
	End Property
	Private mstrTitleDescription As String
	Public Property TitleDescription() As String
		Get
			Return mstrTitleDescription
		End Get
		Set(ByVal value As String)
			mstrTitleDescription = value
		End Set
	End Property
	''' <summary>
	''' The groups that follow repeat one pattern for each connection field (Svr, Cat, UID, Pswd):
	''' an Alias, a Help and a Default string, each read and written unchanged, with no trimming or
	''' null check.
	''' </summary>
	Private mstrSvrAlias As String
	Public Property SvrAlias() As String
		Get
			Return mstrSvrAlias
		End Get
		Set(ByVal value As String)
			mstrSvrAlias = value
		End Set
	End Property
	Private mstrCatAlias As String
	Public Property CatAlias() As String
		Get
			Return mstrCatAlias
		End Get
		Set(ByVal value As String)
			mstrCatAlias = value
		End Set
	End Property
	Private mstrUIDAlias As String
	Public Property UIDAlias() As String
		Get
			Return mstrUIDAlias
		End Get
		Set(ByVal value As String)
			mstrUIDAlias = value
		End Set
	End Property
	Private mstrPswdAlias As String
	Public Property PswdAlias() As String
		Get
			Return mstrPswdAlias
		End Get
		Set(ByVal value As String)
			mstrPswdAlias = value
		End Set
	End Property
	Private mstrSvrHelp As String
	Public Property SvrHelp() As String
		Get
			Return mstrSvrHelp
		End Get
		Set(ByVal value As String)
			mstrSvrHelp = value
		End Set
	End Property
	Private mstrCatHelp As String
	Public Property CatHelp() As String
		Get
			Return mstrCatHelp
		End Get
		Set(ByVal value As String)
			mstrCatHelp = value
		End Set
	End Property
	Private mstrUIDHelp As String
	Public Property UIDHelp() As String
		Get
			Return mstrUIDHelp
		End Get
		Set(ByVal value As String)
			mstrUIDHelp = value
		End Set
	End Property
	Private mstrPswdHelp As String
	Public Property PswdHelp() As String
		Get
			Return mstrPswdHelp
		End Get
		Set(ByVal value As String)
			mstrPswdHelp = value
		End Set
	End Property
	Private mstrSvrDefault As String
	Public Property SvrDefault() As String
		Get
			Return mstrSvrDefault
		End Get
		Set(ByVal value As String)
			mstrSvrDefault = value
		End Set
	End Property
	Private mstrCatDefault As String
	Public Property CatDefault() As String
		Get
			Return mstrCatDefault
		End Get
		Set(ByVal value As String)
			mstrCatDefault = value
		End Set
	End Property
	Private mstrUIDDefault As String
	Public Property UIDDefault() As String
		Get
			Return mstrUIDDefault
		End Get
		Set(ByVal value As String)
			mstrUIDDefault = value
		End Set
	End Property
	Private mstrPswdDefault As String
	Public Property PswdDefault() As String
		Get
			Return mstrPswdDefault
		End Get
		Set(ByVal value As String)
			mstrPswdDefault = value
		End Set
	End Property

	''' <summary>
	''' The hide flags are Booleans in memory, but SetFieldPropertyMappings registers their columns
	''' with SQLFormatEnum.SQLString rather than SQLNumber.
	''' </summary>
	Private mblnHideSvr As Boolean
	Public Property HideSvr() As Boolean
		Get
			HideSvr = mblnHideSvr
		End Get
		Set(ByVal Value As Boolean)
			mblnHideSvr = Value
		End Set
	End Property

	Private mblnHideCat As Boolean
	Public Property HideCat() As Boolean
		Get
			HideCat = mblnHideCat
		End Get
		Set(ByVal Value As Boolean)
			mblnHideCat = Value
		End Set
	End Property

	Private mblnHideUID As Boolean
	Public Property HideUID() As Boolean
		Get
			HideUID = mblnHideUID
		End Get
		Set(ByVal Value As Boolean)
			mblnHideUID = Value
		End Set
	End Property

	Private mblnHidePswd As Boolean
	Public Property HidePswd() As Boolean
		Get
			HidePswd = mblnHidePswd
		End Get
		Set(ByVal Value As Boolean)
			mblnHidePswd = Value
		End Set
	End Property


#End Region

#Region " Base Implementation Override Methods "

	''' <summary>
	''' This entity takes no children, so the object passed in is ignored.
	''' </summary>
	Public Overrides Sub AddChild(ByVal obj As Object)
	End Sub

	''' <summary>
	''' Lets code that holds only the base type get a fresh, unloaded object of this concrete class.
	''' </summary>
	Public Overrides Function GetNewInstance() As Object
		Return New CSAASConnectionInfoVisualDesc()
	End Function

	Protected Overrides Sub SetChildObjectExposers()
	End Sub

	''' <summary>
	''' Each call pairs a column with the property that holds it and the SQL format for its value.
	''' The property names are passed as strings, so a misspelt name is not caught at compile time.
	''' </summary>
	Protected Overrides Sub SetFieldPropertyMappings()

		AddFieldPropertyMap("fk_connection_info_id", "FKConnectionInfoId", SQLFormatEnum.SQLNumber)
		AddFieldPropertyMap("titledesc", "TitleDescription", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("svr_alias", "SvrAlias", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("cat_alias", "CatAlias", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("uid_alias", "UIDAlias", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("pswd_alias", "PswdAlias", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("svr_help", "SvrHelp", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("cat_help", "CatHelp", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("uid_help", "UIDHelp", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("pswd_help", "PswdHelp", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("svr_default", "SvrDefault", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("cat_default", "CatDefault", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("uid_default", "UIDDefault", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("pswd_default", "PswdDefault", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("hide_svr", "HideSvr", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("hide_cat", "HideCat", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("hide_uid", "HideUID", SQLFormatEnum.SQLString)
		AddFieldPropertyMap("hide_pswd", "HidePswd", SQLFormatEnum.SQLString)
	End Sub

	Protected Overrides Sub SetForeignObjectExposers()
	End Sub

	''' <summary>
	''' The body is empty, so this returns Nothing and does not keep the relation it is given.
	''' </summary>
	Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
	End Function

#End Region

#Region " Relationship Method Overrides "

#End Region

#Region " Extra Methods "

#End Region

       ''' <summary>
       ''' Hands the base class the table name, the "id"/"ID" pair, a connection string from a
       ''' CSAASDB, and True. A new CSAASDB is built every time an instance is constructed.
       ''' </summary>
       Public Sub New()
           MyBase.New("saas_connection_info_visualdescs", "id", "ID", New CSAASDB("").ConnectionString, True)
       End Sub
   End Class
