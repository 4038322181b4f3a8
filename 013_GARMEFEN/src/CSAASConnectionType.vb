' Holds one row of the connection_type table as typed properties, and tells the CDataEntity base
' how each column pairs with a property. Both constructors first resolve the connection string
' through CSAASDB, then hand it to the base together with the table name and the "id"/"ID" pair.
' AddFlags carries a colon-separated pair of tokens: ServerSelectMethod decodes the first into an
' eConAddFlags value and CatalogSelectMethod decodes the second. DriverInstalled and
' DriverTechnicalName build a FenveLinAccessDriverChecker from Format on every call. Option Strict
' Off is needed because the flag parsers index a late-bound Object array.
Option Strict Off

Imports FENVELIN
Imports FENVELIN.CData

Public Class CSAASConnectionType
    Inherits CDataEntity

	''' <summary>
	''' String backing fields start as Nothing and Long ones as 0 until they are set, so a fresh
	''' instance reports empty text and zero flags.
	''' </summary>
	Private mstrName As String
	Private mstrFormat As String
	''' <summary>
	''' Numeric columns are kept as Long and mapped as sqlNumber, and nothing in this class limits
	''' their range, so readers should not assume only 0 or 1.
	''' </summary>
	Private mlngSupportsAsyncExec As Long
	Private mlngSqlStandardId As Long
	Private mstrSvrAlias As String
	Private mstrCatAlias As String
	Private mstrUidAlias As String
	Private mstrPswdAlias As String
	Private mstrDateFormat As String
	Private mstrTimeFormat As String
	Private mstrDatetimeFormat As String
	Private mstrDatetimeDelimeter As String
	''' <summary>
	''' Raw selection tokens such as "DSN:PATH"; only ServerSelectMethod and CatalogSelectMethod
	''' interpret them.
	''' </summary>
	Private mstrAddFlags As String
	Private mlngLicenseLevel As Long
    Private mlngLiteralsSupport As Long
    Private mlngDistinctSupport As Long
    Private mlngScalarfuncSupport As Long
    Private mlngSubquerySupport As Long
    Private mlngGroupbySupport As Long
    Private mlngToprowsSupport As Long
    Private mlngMaxrowsSupport As Long
    Private mlngStoredprocSupport As Long
    Private mlngCanPvsAutoConnect As Long
    Private mlngHidden As Long
	Private mstrConnSuffix As String
	Private mlngOlapTypeId As Long
	Private mstrDriverName As String
    Private mlngUseGroupByAlias As Long
    Private mstrDownloadUrl As String


    ''' <summary>
    ''' Passing an empty string makes CSAASDB take its connection from configuration; GetNewInstance
    ''' relies on this form.
    ''' </summary>
    Public Sub New()

		MyBase.New("connection_type", "id", "ID", New CSAASDB("").ConnectionString, True)

	End Sub

	''' <summary>
	''' A value starting with "INI:" or "SVD:" is resolved through configuration by CSAASDB, and any
	''' other non-empty value reaches the base unchanged.
	''' </summary>
	Public Sub New(ByVal ConnectionString As String)

		MyBase.New("connection_type", "id", "ID", New CSAASDB(ConnectionString).ConnectionString, True)

	End Sub

	Public Property Name() As String
		Get
			Name = mstrName
		End Get
		Set(ByVal Value As String)
			mstrName = Value
		End Set
	End Property


	Public Property Format() As String
		Get
			Format = mstrFormat
		End Get
		Set(ByVal Value As String)
			mstrFormat = Value
		End Set
	End Property


	Public Property SupportsAsyncExec() As Long
		Get
			SupportsAsyncExec = mlngSupportsAsyncExec
		End Get
		Set(ByVal Value As Long)
			mlngSupportsAsyncExec = Value
		End Set
	End Property


	Public Property SqlStandardId() As Long
		Get
			SqlStandardId = mlngSqlStandardId
		End Get
		Set(ByVal Value As Long)
			mlngSqlStandardId = Value
		End Set
	End Property


	Public Property SvrAlias() As String
		Get
			SvrAlias = mstrSvrAlias
		End Get
		Set(ByVal Value As String)
			mstrSvrAlias = Value
		End Set
	End Property


	Public Property CatAlias() As String
		Get
			CatAlias = mstrCatAlias
		End Get
		Set(ByVal Value As String)
			mstrCatAlias = Value
		End Set
	End Property


	Public Property UidAlias() As String
		Get
			UidAlias = mstrUidAlias
		End Get
		Set(ByVal Value As String)
			mstrUidAlias = Value
		End Set
	End Property


	Public Property PswdAlias() As String
		Get
			PswdAlias = mstrPswdAlias
		End Get
		Set(ByVal Value As String)
			mstrPswdAlias = Value
		End Set
	End Property


	Public Property DateFormat() As String
		Get
			DateFormat = mstrDateFormat
		End Get
		Set(ByVal Value As String)
			mstrDateFormat = Value
		End Set
	End Property


	Public Property TimeFormat() As String
		Get
			TimeFormat = mstrTimeFormat
		End Get
		Set(ByVal Value As String)
			mstrTimeFormat = Value
		End Set
	End Property


	Public Property DatetimeFormat() As String
		Get
			DatetimeFormat = mstrDatetimeFormat
		End Get
		Set(ByVal Value As String)
			mstrDatetimeFormat = Value
		End Set
	End Property


	Public Property DatetimeDelimeter() As String
		Get
			DatetimeDelimeter = mstrDatetimeDelimeter
		End Get
		Set(ByVal Value As String)
			mstrDatetimeDelimeter = Value
		End Set
	End Property


	''' <summary>
	''' Returned exactly as stored; an empty or Nothing value makes both select-method properties
	''' fall back to eType.
	''' </summary>
	Public Property AddFlags() As String
		Get
			AddFlags = mstrAddFlags
		End Get
		Set(ByVal Value As String)
			mstrAddFlags = Value
		End Set
	End Property


	Public Property LicenseLevel() As Long
		Get
			LicenseLevel = mlngLicenseLevel
		End Get
		Set(ByVal Value As Long)
			mlngLicenseLevel = Value
		End Set
	End Property


	Public Property LiteralsSupport() As Long
		Get
			LiteralsSupport = mlngLiteralsSupport
		End Get
		Set(ByVal Value As Long)
			mlngLiteralsSupport = Value
		End Set
	End Property


    Public Property DistinctSupport() As Long
        Get
            DistinctSupport = mlngDistinctSupport
        End Get
        Set(ByVal Value As Long)
            mlngDistinctSupport = Value
        End Set
    End Property


    Public Property ScalarfuncSupport() As Long
		Get
			ScalarfuncSupport = mlngScalarfuncSupport
		End Get
		Set(ByVal Value As Long)
			mlngScalarfuncSupport = Value
		End Set
	End Property


	Public Property SubquerySupport() As Long
		Get
			SubquerySupport = mlngSubquerySupport
		End Get
		Set(ByVal Value As Long)
			mlngSubquerySupport = Value
		End Set
	End Property


	Public Property GroupbySupport() As Long
		Get
			GroupbySupport = mlngGroupbySupport
		End Get
		Set(ByVal Value As Long)
			mlngGroupbySupport = Value
		End Set
	End Property


	Public Property ToprowsSupport() As Long
		Get
			ToprowsSupport = mlngToprowsSupport
		End Get
		Set(ByVal Value As Long)
			mlngToprowsSupport = Value
		End Set
	End Property


	Public Property MaxrowsSupport() As Long
		Get
			MaxrowsSupport = mlngMaxrowsSupport
		End Get
		Set(ByVal Value As Long)
			mlngMaxrowsSupport = Value
		End Set
	End Property


	Public Property StoredprocSupport() As Long
		Get
			StoredprocSupport = mlngStoredprocSupport
		End Get
		Set(ByVal Value As Long)
			mlngStoredprocSupport = Value
		End Set
	End Property


	Public Property CanPvsAutoConnect() As Long
		Get
			CanPvsAutoConnect = mlngCanPvsAutoConnect
		End Get
		Set(ByVal Value As Long)
			mlngCanPvsAutoConnect = Value
		End Set
	End Property


	Public Property Hidden() As Long
		Get
			Hidden = mlngHidden
		End Get
		Set(ByVal Value As Long)
			mlngHidden = Value
		End Set
	End Property


	Public Property ConnSuffix() As String
		Get
			ConnSuffix = mstrConnSuffix
		End Get
		Set(ByVal Value As String)
			mstrConnSuffix = Value
		End Set
	End Property


	Public Property OlapTypeId() As Long
		Get
			OlapTypeId = mlngOlapTypeId
		End Get
		Set(ByVal Value As Long)
			mlngOlapTypeId = Value
		End Set
	End Property


	Public Property DriverName() As String
		Get
			DriverName = mstrDriverName
		End Get
		Set(ByVal Value As String)
			mstrDriverName = Value
		End Set
	End Property


    Public Property UseGroupByAlias() As Long
        Get
            UseGroupByAlias = mlngUseGroupByAlias
        End Get
        Set(ByVal Value As Long)
            mlngUseGroupByAlias = Value
        End Set
    End Property

    Public Property DriverDownloadUrl() As String
        Get
            DriverDownloadUrl = mstrDownloadUrl
        End Get
        Set(ByVal Value As String)
            mstrDownloadUrl = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the parameterless constructor, so the new instance gets the configured default
    ''' connection rather than this instance's ConnectionString.
    ''' </summary>
    Public Overrides Function GetNewInstance() As Object

        GetNewInstance = New CSAASConnectionType

    End Function

    ''' <summary>
    ''' Each entry pairs a column name, a property name given as a string, and a SQLFormatEnum
    ''' chosen by the property's type: sqlString for String properties and sqlNumber for Long ones.
    ''' Renaming a property without updating its string here breaks the pairing, as would the
    ''' DriverDownloadUrl entry for download_url.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()
        'populate the field property map for this database object.
        AddFieldPropertyMap("name", "Name", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("format", "Format", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("supports_async_exec", "SupportsAsyncExec", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("sql_standard_id", "SqlStandardId", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("svr_alias", "SvrAlias", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("cat_alias", "CatAlias", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("uid_alias", "UidAlias", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("pswd_alias", "PswdAlias", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("date_format", "DateFormat", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("time_format", "TimeFormat", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("datetime_format", "DatetimeFormat", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("datetime_delimeter", "DatetimeDelimeter", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("add_flags", "AddFlags", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("license_level", "LicenseLevel", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("literals_support", "LiteralsSupport", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("distinct_support", "DistinctSupport", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("scalarfunc_support", "ScalarfuncSupport", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("subquery_support", "SubquerySupport", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("groupby_support", "GroupbySupport", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("toprows_support", "ToprowsSupport", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("maxrows_support", "MaxrowsSupport", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("storedproc_support", "StoredprocSupport", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("can_pvs_auto_connect", "CanPvsAutoConnect", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("hidden", "Hidden", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("conn_suffix", "ConnSuffix", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("olap_type_id", "OlapTypeId", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("driver_name", "DriverName", SQLFormatEnum.sqlString)
        AddFieldPropertyMap("use_group_by_alias", "UseGroupByAlias", SQLFormatEnum.sqlNumber)
        AddFieldPropertyMap("download_url", "DriverDownloadUrl", SQLFormatEnum.sqlString)
    End Sub

    ''' <summary>
    ''' Stores the relation on the base; with no Return statement the function yields Nothing.
    ''' </summary>
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        Me.MasterRelation = masterRelation
    End Function

    ''' <summary>
    ''' This entity exposes no foreign or child objects.
    ''' </summary>
    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    ''' <summary>
    ''' Rejects every child by throwing; because the message calls obj.ToString, a Nothing argument
    ''' raises a NullReferenceException instead.
    ''' </summary>
    Public Overrides Sub AddChild(ByVal obj As Object)
        Throw New Exception("Can't add this type of object " & obj.ToString)
		
    End Sub

    ''' <summary>
    ''' Members run from eType = 0 to ePVDBAUTOCREATEPATH = 7. eType doubles as the fallback for
    ''' "NA", "TEXT", unknown tokens and an empty AddFlags.
    ''' </summary>
    Public Enum eConAddFlags
		eType
		ePath
		eFile
		eDSN
		ePVDB
		eSRV
		eOLAPDB
		ePVDBAUTOCREATEPATH
	End Enum
	
	''' <summary>
	''' Decodes the first AddFlags token: for "DSN:PATH", Split gives {"DSN", "PATH"}, so this
	''' returns eDSN.
	''' </summary>
	Public ReadOnly Property ServerSelectMethod() As eConAddFlags
		Get
			Dim lvntArr As Object
			Dim lvntVal As String

			' VB string comparison treats Nothing as equal to "", so both Nothing and "" skip the
			' split and leave lvntArr as Nothing.
			If Me.AddFlags > "" Then
				lvntArr = Split(Me.AddFlags, ":")
			End If

			' When no array was built, the Get ends without a Return and yields the enum default,
			' eType.
			If IsArray(lvntArr) = True Then
				lvntVal = lvntArr(LBound(lvntArr))
				' Tokens are compared as whole text; "NA", "TEXT" and any unlisted token all map
				' to eType, so eType alone cannot tell them apart.
				Select Case lvntVal
					Case "NA"
						Return eConAddFlags.eType
					Case "PATH"
						Return eConAddFlags.ePath
					Case "FILE"
						Return eConAddFlags.eFile
					Case "DSN"
						Return eConAddFlags.eDSN
					Case "TEXT"
						Return eConAddFlags.eType
					Case "PVDB"
						Return eConAddFlags.ePVDB
					Case "SRV"
						Return eConAddFlags.eSRV
					Case "OLAPDB"
						Return eConAddFlags.eOLAPDB
					Case "PVDBCREATEPATH"
						Return eConAddFlags.ePVDBAUTOCREATEPATH
					Case Else
						Return eConAddFlags.eType
				End Select
			End If
		End Get
	End Property

	''' <summary>
	''' Decodes the second AddFlags token, so "DSN:PATH" returns ePath.
	''' </summary>
	Public ReadOnly Property CatalogSelectMethod() As eConAddFlags
		Get
			Dim lvntArr As Object
			Dim lvntVal As String

			If Me.AddFlags > "" Then
				lvntArr = Split(Me.AddFlags, ":")
			End If

			If IsArray(lvntArr) = True Then
				' Index LBound + 1 exists only when AddFlags contains a colon; a single token such
				' as "DSN" makes this read go out of range and throw.
				lvntVal = lvntArr(LBound(lvntArr) + 1)
				Select Case lvntVal
					Case "NA"
						Return eConAddFlags.eType
					Case "PATH"
						Return eConAddFlags.ePath
					Case "FILE"
						Return eConAddFlags.eFile
					Case "DSN"
						Return eConAddFlags.eDSN
					Case "TEXT"
						Return eConAddFlags.eType
					Case "PVDB"
						Return eConAddFlags.ePVDB
					Case "SRV"
						Return eConAddFlags.eSRV
					Case "OLAPDB"
						Return eConAddFlags.eOLAPDB
					Case "PVDBCREATEPATH"
						Return eConAddFlags.ePVDBAUTOCREATEPATH
					Case Else
						Return eConAddFlags.eType
				End Select
			End If
        End Get
    End Property

    ''' <summary>
    ''' eUnknown is set to -1, so eNotInstalled and eInstalled follow as 0 and 1.
    ''' </summary>
    Public Enum eDriverInstallState
        eUnknown = -1
        eNotInstalled
        eInstalled
    End Enum

    ''' <summary>
    ''' Builds a new checker from Format on each call and returns its IsDriverInstalled result;
    ''' nothing is cached between calls.
    ''' </summary>
    Public Function DriverInstalled() As eDriverInstallState
        Dim clsChecker As FenveLinAccessDriverChecker
        clsChecker = New FenveLinAccessDriverChecker(Me.Format)
        Return clsChecker.IsDriverInstalled
    End Function

    ''' <summary>
    ''' Builds the checker the same way as DriverInstalled and returns its
    ''' DriverRegistrySearchString value.
    ''' </summary>
    Public Function DriverTechnicalName() As String
        Dim clsChecker As FenveLinAccessDriverChecker
        clsChecker = New FenveLinAccessDriverChecker(Me.Format)
        Return clsChecker.DriverRegistrySearchString
    End Function


	
End Class
