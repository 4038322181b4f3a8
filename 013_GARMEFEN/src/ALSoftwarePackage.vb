Imports System.IO
Imports FENVELIN
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' Data entity for one row of software_package_type, keyed by id. It can be written to XML and read
''' back, and it imports new or newer package definitions from a folder of those XML files.
''' </summary>
Public Class ALSoftwarePackage
    Inherits CDataEntity

    ''' <summary>
    ''' Code drives every prefix test further down, such as UsesCSVLoad, UsesManualTrialBalanceEntry
    ''' and the IsPastel methods. It also names the package's adapter subfolder in
    ''' UpdateExistingPackage. Those tests call StartsWith on it directly, so while it is Nothing
    ''' each of them throws a NullReferenceException.
    ''' </summary>
    Private mstrCode As String
    ''' <summary>
    ''' Name is one of the two values that LoadNewPackages and UpdateExistingPackages match against
    ''' stored rows. It is also the text passed to both events.
    ''' </summary>
    Private mstrName As String
    ''' <summary>
    ''' The GUID key is the other match value in the import SQL. It is the only value that
    ''' UpdateExistingPackage uses, through GetByGUID, to find the row it changes.
    ''' </summary>
    Private mstrGUIDKey As String
    ''' <summary>
    ''' Changed only through the ConnectionTypeId setter, which validates the id before storing it.
    ''' The default 0 is never checked.
    ''' </summary>
    Private mlngConnectionTypeId As Long
    ''' <summary>
    ''' Cached lookup result that pairs with mlngConnectionTypeId. The setter assigns both together,
    ''' so they agree after every successful set.
    ''' </summary>
    Private mobjConnectionType As CSAASConnectionType
    ''' <summary>
    ''' The four auto-connection defaults are plain strings with no checks. Each maps one-to-one to
    ''' an auto_conn_*_default column.
    ''' </summary>
    Private mstrAutoConnCatalogDefault As String
    Private mstrAutoConnServerDefault As String
    Private mstrAutoConnUserDefault As String
    Private mstrAutoConnPasswordDefault As String
    Private mblnUseAutoCreatePVDB As Boolean
    ''' <summary>
    ''' The two ordinary cab names are mapped to metadata_cab and templates_cab, while the two data
    ''' warehouse names below them have no column at all.
    ''' </summary>
    Private mstrTemplatesCab As String
    Private mstrMetaDataCab As String
    Private mstrDWTemplatesCab As String
    Private mstrDWMetaDataCab As String
    Private mblnAuditYearRequired As Boolean
    ''' <summary>
    ''' Thirteen period derivation strings, one per audit_periodN_derivation column. The class only
    ''' stores, maps and serializes them and never parses their content.
    ''' </summary>
    Private mstrDerivePeriod1 As String
    Private mstrDerivePeriod2 As String
    Private mstrDerivePeriod3 As String
    Private mstrDerivePeriod4 As String
    Private mstrDerivePeriod5 As String
    Private mstrDerivePeriod6 As String
    Private mstrDerivePeriod7 As String
    Private mstrDerivePeriod8 As String
    Private mstrDerivePeriod9 As String
    Private mstrDerivePeriod10 As String
    Private mstrDerivePeriod11 As String
    Private mstrDerivePeriod12 As String
    Private mstrDerivePeriod13 As String
    ''' <summary>
    ''' Same thirteen-slot layout as the period set, stored in the audit_priorN_derivation columns.
    ''' </summary>
    Private mstrDerivePrior1 As String
    Private mstrDerivePrior2 As String
    Private mstrDerivePrior3 As String
    Private mstrDerivePrior4 As String
    Private mstrDerivePrior5 As String
    Private mstrDerivePrior6 As String
    Private mstrDerivePrior7 As String
    Private mstrDerivePrior8 As String
    Private mstrDerivePrior9 As String
    Private mstrDerivePrior10 As String
    Private mstrDerivePrior11 As String
    Private mstrDerivePrior12 As String
    Private mstrDerivePrior13 As String
    ''' <summary>
    ''' Same thirteen-slot layout again, stored in the audit_prior_priorN_derivation columns.
    ''' </summary>
    Private mstrDerivePriorPrior1 As String
    Private mstrDerivePriorPrior2 As String
    Private mstrDerivePriorPrior3 As String
    Private mstrDerivePriorPrior4 As String
    Private mstrDerivePriorPrior5 As String
    Private mstrDerivePriorPrior6 As String
    Private mstrDerivePriorPrior7 As String
    Private mstrDerivePriorPrior8 As String
    Private mstrDerivePriorPrior9 As String
    Private mstrDerivePriorPrior10 As String
    Private mstrDerivePriorPrior11 As String
    Private mstrDerivePriorPrior12 As String
    Private mstrDerivePriorPrior13 As String
    ''' <summary>
    ''' Twenty variable derivation slots. DeriveUserSelectVariables and RequiresUserVariableEntry
    ''' both read all twenty through the DeriveVariable properties, so the count of 20 is written
    ''' out in the declarations, the loop bound and the long Or chains.
    ''' </summary>
    Private mstrDeriveVariable1 As String
    Private mstrDeriveVariable2 As String
    Private mstrDeriveVariable3 As String
    Private mstrDeriveVariable4 As String
    Private mstrDeriveVariable5 As String
    Private mstrDeriveVariable6 As String
    Private mstrDeriveVariable7 As String
    Private mstrDeriveVariable8 As String
    Private mstrDeriveVariable9 As String
    Private mstrDeriveVariable10 As String
    Private mstrDeriveVariable11 As String
    Private mstrDeriveVariable12 As String
    Private mstrDeriveVariable13 As String
    Private mstrDeriveVariable14 As String
    Private mstrDeriveVariable15 As String
    Private mstrDeriveVariable16 As String
    Private mstrDeriveVariable17 As String
    Private mstrDeriveVariable18 As String
    Private mstrDeriveVariable19 As String
    Private mstrDeriveVariable20 As String
    ''' <summary>
    ''' Kept as a Boolean here but stored as a number in allow_load_prior_from_diff_db.
    ''' </summary>
    Private mblnAllowLoadFromPriorDB As Boolean
    Private mstrRemoteDataCollectorGUID As String
    Private mstrJournalExportFormatMask As String
    ''' <summary>
    ''' These four Long settings live in the generic extra_int_1 to extra_int_4 columns, in
    ''' declaration order. The class applies no range to them.
    ''' </summary>
    Private mlngMainAccountCharCount As Long
    Private mlngAllowLoadPriorIntoCurrent As Long
    Private mlngDoesNotRequiresRetainedIncomeDerivation As Long
    Private mlngRequiresYear As Long

    ''' <summary>
    ''' Both events carry only the package name, not the object, so a handler that needs more detail
    ''' must look the package up itself.
    ''' </summary>
    Public Event NewSoftwarePackageTypeAdded(ByVal Name As String)
    Public Event SoftwarePackageTypeUpdated(ByVal Name As String)

    ''' <summary>
    ''' True only when the object was built with an explicit connection string. ExcludedReports
    ''' depends on this flag.
    ''' </summary>
    Private mblnConnectedMode As Boolean
    ''' <summary>
    ''' The metadata version of the package. It maps to etl_metadata_ver and is the one value that
    ''' UpdateExistingPackage copies from an import file onto the stored row.
    ''' </summary>
    Private mlngReportSetVersionID As Long

    ''' <summary>
    ''' Connected mode: all lookups and saves use the given connection string.
    ''' </summary>
    Public Sub New(ByVal ConnectionString As String)
        ' The base class is given the table software_package_type, its key column id and the key
        ' property ID, so every lookup and save of this class targets that one table.
        MyBase.New("software_package_type", "id", "ID", ConnectionString, True)
        InitVariables()
        ' Set after InitVariables. Apart from the connection string, this flag is the only state
        ' that differs between the two constructors.
        mblnConnectedMode = True
    End Sub

    ''' <summary>
    ''' Disconnected mode: the data source is the config.svd file in the application folder.
    ''' </summary>
    Public Sub New()
        ' The Jet OLE DB provider opens config.svd in the folder returned by
        ' My.Application.Info.DirectoryPath, so the file must sit beside the running application
        ' whatever the current directory is.
        MyBase.New("software_package_type", "id", "ID", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & My.Application.Info.DirectoryPath & "\config.svd;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;", True)
        InitVariables()
        mblnConnectedMode = False
    End Sub

    ''' <summary>
    ''' Only the data warehouse cab names get defaults. Every other field starts as Nothing, 0 or
    ''' False until it is loaded.
    ''' </summary>
    Private Sub InitVariables()
        ' An XML file that carries DWMetaDataCab or DWTemplatesCab elements overwrites these
        ' defaults during deserialization, because both are public read-write properties.
        mstrDWMetaDataCab = "ReportMetaDataFinancialWarehouse.cab"
        mstrDWTemplatesCab = "ReportTemplatesFinancialWarehouse.cab"
        mblnAllowLoadFromPriorDB = False
    End Sub

    ''' <summary>
    ''' XmlSerializer names each element after its property by default. Renaming Name, GuidKey or
    ''' ReportSetVersionID therefore changes the element that GetXMLElement searches for in the
    ''' import files.
    ''' </summary>
    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal value As String)
            mstrName = value
        End Set
    End Property

    Public Property Code() As String
        Get
            Return mstrCode
        End Get
        Set(ByVal value As String)
            mstrCode = value
        End Set
    End Property

    ''' <summary>
    ''' GuidKey is the property name that GetByGUID puts in its search array, and its text is the
    ''' XML element that GetXMLElement reads during imports.
    ''' </summary>
    Public Property GuidKey() As String
        Get
            Return mstrGUIDKey
        End Get
        Set(ByVal value As String)
            mstrGUIDKey = value
        End Set
    End Property

    ''' <summary>
    ''' Every assignment runs a database lookup through a new CSAASConnectionType on this object's
    ''' current ConnectionString. This includes an assignment made by XmlSerializer while it reads a
    ''' file.
    ''' </summary>
    Public Property ConnectionTypeId() As Long
        Get
            Return mlngConnectionTypeId
        End Get
        Set(ByVal value As Long)
            'check that the object is found
            Dim objConnectionType As New CSAASConnectionType(ConnectionString)
            If objConnectionType.GetByID(value) Then
                mlngConnectionTypeId = value
                mobjConnectionType = objConnectionType
            Else
                ' For example, assigning 7 when no connection type 7 is found throws with the
                ' message "Invalid Connection Type ID : 7".
                Throw New Exception("Invalid Connection Type ID : " & value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Set only by the ConnectionTypeId setter. It stays Nothing until a valid id has been
    ''' assigned.
    ''' </summary>
    Public ReadOnly Property ConnectionType() As CSAASConnectionType
        Get
            Return mobjConnectionType
        End Get
    End Property

    Public Property AutoConnCatalogDefault() As String
        Get
            Return mstrAutoConnCatalogDefault
        End Get
        Set(ByVal value As String)
            mstrAutoConnCatalogDefault = value
        End Set
    End Property

    Public Property AutoConnServerDefault() As String
        Get
            Return mstrAutoConnServerDefault
        End Get
        Set(ByVal value As String)
            mstrAutoConnServerDefault = value
        End Set
    End Property

    Public Property AutoConnUserDefault() As String
        Get
            Return mstrAutoConnUserDefault
        End Get
        Set(ByVal value As String)
            mstrAutoConnUserDefault = value
        End Set
    End Property

    ''' <summary>
    ''' Like every public read-write property, this default is written out as an element by
    ''' PersistsToFile.
    ''' </summary>
    Public Property AutoConnPasswordDefault() As String
        Get
            Return mstrAutoConnPasswordDefault
        End Get
        Set(ByVal value As String)
            mstrAutoConnPasswordDefault = value
        End Set
    End Property

    ''' <summary>
    ''' Mapped as a number to auto_conn_use_auto_create_pvdb.
    ''' </summary>
    Public Property UseAutoCreatePVDB() As Boolean
        Get
            Return mblnUseAutoCreatePVDB
        End Get
        Set(ByVal value As Boolean)
            mblnUseAutoCreatePVDB = value
        End Set
    End Property

    Public Property MetaDataCab() As String
        Get
            Return mstrMetaDataCab
        End Get
        Set(ByVal value As String)
            mstrMetaDataCab = value
        End Set
    End Property

    Public Property TemplatesCab() As String
        Get
            Return mstrTemplatesCab
        End Get
        Set(ByVal value As String)
            mstrTemplatesCab = value
        End Set
    End Property

    ''' <summary>
    ''' Neither DW property is mapped to a column. A value set here lasts only for this object and
    ''' for any XML that PersistsToFile writes from it.
    ''' </summary>
    Public Property DWMetaDataCab() As String
        Get
            Return mstrDWMetaDataCab
        End Get
        Set(ByVal value As String)
            mstrDWMetaDataCab = value
        End Set
    End Property

    Public Property DWTemplatesCab() As String
        Get
            Return mstrDWTemplatesCab
        End Get
        Set(ByVal value As String)
            mstrDWTemplatesCab = value
        End Set
    End Property

    ''' <summary>
    ''' Mapped as a number to audit_year_required.
    ''' </summary>
    Public Property AuditYearRequired() As Boolean
        Get
            Return mblnAuditYearRequired
        End Get
        Set(ByVal value As Boolean)
            mblnAuditYearRequired = value
        End Set
    End Property

    ''' <summary>
    ''' DerivePeriod1 to DerivePeriod13 are plain pass-through properties. Their names appear as
    ''' text in SetFieldPropertyMappings, so renaming any of them means changing the matching
    ''' mapping too.
    ''' </summary>
    Public Property DerivePeriod1() As String
        Get
            Return mstrDerivePeriod1
        End Get
        Set(ByVal value As String)
            mstrDerivePeriod1 = value
        End Set
    End Property

    Public Property DerivePeriod2() As String
        Get
            Return mstrDerivePeriod2
        End Get
        Set(ByVal value As String)
            mstrDerivePeriod2 = value
        End Set
    End Property

    Public Property DerivePeriod3() As String
        Get
            Return mstrDerivePeriod3
        End Get
        Set(ByVal value As String)
            mstrDerivePeriod3 = value
        End Set
    End Property

    Public Property DerivePeriod4() As String
        Get
            Return mstrDerivePeriod4
        End Get
        Set(ByVal value As String)
            mstrDerivePeriod4 = value
        End Set
    End Property

    Public Property DerivePeriod5() As String
        Get
            Return mstrDerivePeriod5
        End Get
        Set(ByVal value As String)
            mstrDerivePeriod5 = value
        End Set
    End Property

    Public Property DerivePeriod6() As String
        Get
            Return mstrDerivePeriod6
        End Get
        Set(ByVal value As String)
            mstrDerivePeriod6 = value
        End Set
    End Property

    Public Property DerivePeriod7() As String
        Get
            Return mstrDerivePeriod7
        End Get
        Set(ByVal value As String)
            mstrDerivePeriod7 = value
        End Set
    End Property

    Public Property DerivePeriod8() As String
        Get
            Return mstrDerivePeriod8
        End Get
        Set(ByVal value As String)
            mstrDerivePeriod8 = value
        End Set
    End Property

    Public Property DerivePeriod9() As String
        Get
            Return mstrDerivePeriod9
        End Get
        Set(ByVal value As String)
            mstrDerivePeriod9 = value
        End Set
    End Property

    Public Property DerivePeriod10() As String
        Get
            Return mstrDerivePeriod10
        End Get
        Set(ByVal value As String)
            mstrDerivePeriod10 = value
        End Set
    End Property

    Public Property DerivePeriod11() As String
        Get
            Return mstrDerivePeriod11
        End Get
        Set(ByVal value As String)
            mstrDerivePeriod11 = value
        End Set
    End Property

    Public Property DerivePeriod12() As String
        Get
            Return mstrDerivePeriod12
        End Get
        Set(ByVal value As String)
            mstrDerivePeriod12 = value
        End Set
    End Property

    Public Property DerivePeriod13() As String
        Get
            Return mstrDerivePeriod13
        End Get
        Set(ByVal value As String)
            mstrDerivePeriod13 = value
        End Set
    End Property

    ''' <summary>
    ''' DerivePrior1 to DerivePrior13 follow the same pattern and map to audit_prior1_derivation
    ''' through audit_prior13_derivation.
    ''' </summary>
    Public Property DerivePrior1() As String
        Get
            Return mstrDerivePrior1
        End Get
        Set(ByVal value As String)
            mstrDerivePrior1 = value
        End Set
    End Property

    Public Property DerivePrior2() As String
        Get
            Return mstrDerivePrior2
        End Get
        Set(ByVal value As String)
            mstrDerivePrior2 = value
        End Set
    End Property

    Public Property DerivePrior3() As String
        Get
            Return mstrDerivePrior3
        End Get
        Set(ByVal value As String)
            mstrDerivePrior3 = value
        End Set
    End Property

    Public Property DerivePrior4() As String
        Get
            Return mstrDerivePrior4
        End Get
        Set(ByVal value As String)
            mstrDerivePrior4 = value
        End Set
    End Property

    Public Property DerivePrior5() As String
        Get
            Return mstrDerivePrior5
        End Get
        Set(ByVal value As String)
            mstrDerivePrior5 = value
        End Set
    End Property

    Public Property DerivePrior6() As String
        Get
            Return mstrDerivePrior6
        End Get
        Set(ByVal value As String)
            mstrDerivePrior6 = value
        End Set
    End Property

    Public Property DerivePrior7() As String
        Get
            Return mstrDerivePrior7
        End Get
        Set(ByVal value As String)
            mstrDerivePrior7 = value
        End Set
    End Property

    Public Property DerivePrior8() As String
        Get
            Return mstrDerivePrior8
        End Get
        Set(ByVal value As String)
            mstrDerivePrior8 = value
        End Set
    End Property

    Public Property DerivePrior9() As String
        Get
            Return mstrDerivePrior9
        End Get
        Set(ByVal value As String)
            mstrDerivePrior9 = value
        End Set
    End Property

    Public Property DerivePrior10() As String
        Get
            Return mstrDerivePrior10
        End Get
        Set(ByVal value As String)
            mstrDerivePrior10 = value
        End Set
    End Property

    Public Property DerivePrior11() As String
        Get
            Return mstrDerivePrior11
        End Get
        Set(ByVal value As String)
            mstrDerivePrior11 = value
        End Set
    End Property

    Public Property DerivePrior12() As String
        Get
            Return mstrDerivePrior12
        End Get
        Set(ByVal value As String)
            mstrDerivePrior12 = value
        End Set
    End Property

    Public Property DerivePrior13() As String
        Get
            Return mstrDerivePrior13
        End Get
        Set(ByVal value As String)
            mstrDerivePrior13 = value
        End Set
    End Property

    ''' <summary>
    ''' DerivePriorPrior1 to DerivePriorPrior13 map to the audit_prior_priorN_derivation columns in
    ''' the same order.
    ''' </summary>
    Public Property DerivePriorPrior1() As String
        Get
            Return mstrDerivePriorPrior1
        End Get
        Set(ByVal value As String)
            mstrDerivePriorPrior1 = value
        End Set
    End Property

    Public Property DerivePriorPrior2() As String
        Get
            Return mstrDerivePriorPrior2
        End Get
        Set(ByVal value As String)
            mstrDerivePriorPrior2 = value
        End Set
    End Property

    Public Property DerivePriorPrior3() As String
        Get
            Return mstrDerivePriorPrior3
        End Get
        Set(ByVal value As String)
            mstrDerivePriorPrior3 = value
        End Set
    End Property

    Public Property DerivePriorPrior4() As String
        Get
            Return mstrDerivePriorPrior4
        End Get
        Set(ByVal value As String)
            mstrDerivePriorPrior4 = value
        End Set
    End Property

    Public Property DerivePriorPrior5() As String
        Get
            Return mstrDerivePriorPrior5
        End Get
        Set(ByVal value As String)
            mstrDerivePriorPrior5 = value
        End Set
    End Property

    Public Property DerivePriorPrior6() As String
        Get
            Return mstrDerivePriorPrior6
        End Get
        Set(ByVal value As String)
            mstrDerivePriorPrior6 = value
        End Set
    End Property

    Public Property DerivePriorPrior7() As String
        Get
            Return mstrDerivePriorPrior7
        End Get
        Set(ByVal value As String)
            mstrDerivePriorPrior7 = value
        End Set
    End Property

    Public Property DerivePriorPrior8() As String
        Get
            Return mstrDerivePriorPrior8
        End Get
        Set(ByVal value As String)
            mstrDerivePriorPrior8 = value
        End Set
    End Property

    Public Property DerivePriorPrior9() As String
        Get
            Return mstrDerivePriorPrior9
        End Get
        Set(ByVal value As String)
            mstrDerivePriorPrior9 = value
        End Set
    End Property

    Public Property DerivePriorPrior10() As String
        Get
            Return mstrDerivePriorPrior10
        End Get
        Set(ByVal value As String)
            mstrDerivePriorPrior10 = value
        End Set
    End Property

    Public Property DerivePriorPrior11() As String
        Get
            Return mstrDerivePriorPrior11
        End Get
        Set(ByVal value As String)
            mstrDerivePriorPrior11 = value
        End Set
    End Property

    Public Property DerivePriorPrior12() As String
        Get
            Return mstrDerivePriorPrior12
        End Get
        Set(ByVal value As String)
            mstrDerivePriorPrior12 = value
        End Set
    End Property

    Public Property DerivePriorPrior13() As String
        Get
            Return mstrDerivePriorPrior13
        End Get
        Set(ByVal value As String)
            mstrDerivePriorPrior13 = value
        End Set
    End Property

    ''' <summary>
    ''' Each variable slot's text decides two things. A value starting with "USERVAR||" in any case
    ''' becomes an ALDerivedVariableInfo entry, and a value starting with upper-case "USER" makes
    ''' RequiresUserVariableEntry return True.
    ''' </summary>
    Public Property DeriveVariable1() As String
        Get
            Return mstrDeriveVariable1
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable1 = value
        End Set
    End Property

    Public Property DeriveVariable2() As String
        Get
            Return mstrDeriveVariable2
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable2 = value
        End Set
    End Property

    Public Property DeriveVariable3() As String
        Get
            Return mstrDeriveVariable3
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable3 = value
        End Set
    End Property

    Public Property DeriveVariable4() As String
        Get
            Return mstrDeriveVariable4
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable4 = value
        End Set
    End Property

    Public Property DeriveVariable5() As String
        Get
            Return mstrDeriveVariable5
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable5 = value
        End Set
    End Property

    Public Property DeriveVariable6() As String
        Get
            Return mstrDeriveVariable6
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable6 = value
        End Set
    End Property

    Public Property DeriveVariable7() As String
        Get
            Return mstrDeriveVariable7
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable7 = value
        End Set
    End Property

    Public Property DeriveVariable8() As String
        Get
            Return mstrDeriveVariable8
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable8 = value
        End Set
    End Property

    Public Property DeriveVariable9() As String
        Get
            Return mstrDeriveVariable9
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable9 = value
        End Set
    End Property

    Public Property DeriveVariable10() As String
        Get
            Return mstrDeriveVariable10
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable10 = value
        End Set
    End Property

    Public Property DeriveVariable11() As String
        Get
            Return mstrDeriveVariable11
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable11 = value
        End Set
    End Property

    Public Property DeriveVariable12() As String
        Get
            Return mstrDeriveVariable12
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable12 = value
        End Set
    End Property

    Public Property DeriveVariable13() As String
        Get
            Return mstrDeriveVariable13
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable13 = value
        End Set
    End Property

    Public Property DeriveVariable14() As String
        Get
            Return mstrDeriveVariable14
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable14 = value
        End Set
    End Property

    Public Property DeriveVariable15() As String
        Get
            Return mstrDeriveVariable15
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable15 = value
        End Set
    End Property

    Public Property DeriveVariable16() As String
        Get
            Return mstrDeriveVariable16
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable16 = value
        End Set
    End Property

    Public Property DeriveVariable17() As String
        Get
            Return mstrDeriveVariable17
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable17 = value
        End Set
    End Property

    Public Property DeriveVariable18() As String
        Get
            Return mstrDeriveVariable18
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable18 = value
        End Set
    End Property

    Public Property DeriveVariable19() As String
        Get
            Return mstrDeriveVariable19
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable19 = value
        End Set
    End Property

    Public Property DeriveVariable20() As String
        Get
            Return mstrDeriveVariable20
        End Get
        Set(ByVal value As String)
            mstrDeriveVariable20 = value
        End Set
    End Property

    ''' <summary>
    ''' Stored in extra_int_1, a generic column, so the column name gives no hint of this meaning
    ''' when the table is read directly.
    ''' </summary>
    Public Property MainAccountCharCount() As Long
        Get
            Return mlngMainAccountCharCount
        End Get
        Set(ByVal value As Long)
            mlngMainAccountCharCount = value
        End Set
    End Property

    ''' <summary>
    ''' A new list is built on every read, so changes to the returned list are not kept.
    ''' </summary>
    Public ReadOnly Property DeriveUserSelectVariables() As ArrayList
        Get
            Dim objTempArray As New ArrayList
            Dim strTempVariableEvdaviaInfo As String
            ' The counter runs from 1 to 20 inclusive, so it reads exactly the twenty
            ' DeriveVariable properties and keeps their slot order. For example, matches in slots
            ' 3 and 7 give a two-item list with slot 3 first.
            For intVariableCounter As Long = 1 To 20
                ' CallByName resolves the properties by the text "DeriveVariable" plus 1 to 20.
                ' Renaming those properties, or changing their count, silently breaks this loop at
                ' run time.
                strTempVariableEvdaviaInfo = CStr(CallByName(Me, "DeriveVariable" & intVariableCounter.ToString, CallType.Get))
                ' The prefix test is case-insensitive. For example, "uservar||x" and "USERVAR||x"
                ' both produce an entry, and empty or Nothing slots are skipped.
                If Not String.IsNullOrEmpty(strTempVariableEvdaviaInfo) AndAlso strTempVariableEvdaviaInfo.ToUpper.StartsWith("USERVAR||") Then
                    'create a new object to hold this information
                    objTempArray.Add(New ALDerivedVariableInfo(strTempVariableEvdaviaInfo))
                End If
            Next


            ' With no matching slot the list is empty rather than Nothing, so callers can read
            ' Count directly.
            Return objTempArray
        End Get
    End Property

    Public Property AllowLoadFromPriorDB() As Boolean
        Get
            Return mblnAllowLoadFromPriorDB
        End Get
        Set(ByVal value As Boolean)
            mblnAllowLoadFromPriorDB = value
        End Set
    End Property

    ''' <summary>
    ''' Held as a Long and stored in extra_int_2. This class gives no meaning to particular values.
    ''' </summary>
    Public Property AllowLoadPriorIntoCurrent() As Long
        Get
            Return mlngAllowLoadPriorIntoCurrent
        End Get
        Set(ByVal value As Long)
            mlngAllowLoadPriorIntoCurrent = value
        End Set
    End Property

    ''' <summary>
    ''' Stored in extra_int_3 as a Long.
    ''' </summary>
    Public Property DoesNotRequiresRetainedIncomeDerivation() As Long
        Get
            Return mlngDoesNotRequiresRetainedIncomeDerivation
        End Get
        Set(ByVal value As Long)
            mlngDoesNotRequiresRetainedIncomeDerivation = value
        End Set
    End Property
    ''' <summary>
    ''' Stored in extra_int_4 as a Long.
    ''' </summary>
    Public Property RequiresYear() As Long
        Get
            Return mlngRequiresYear
        End Get
        Set(ByVal value As Long)
            mlngRequiresYear = value
        End Set
    End Property

    ''' <summary>
    ''' Mapped to journal_export_format as a string, with no format check made here.
    ''' </summary>
    Public Property JournalExportFormatMask() As String
        Get
            Return mstrJournalExportFormatMask
        End Get
        Set(ByVal value As String)
            mstrJournalExportFormatMask = value
        End Set
    End Property

    ''' <summary>
    ''' Mapped to remote_data_collect_guid. No GUID format check is made.
    ''' </summary>
    Public Property RemoteDataCollectorGUID() As String
        Get
            Return mstrRemoteDataCollectorGUID
        End Get
        Set(ByVal value As String)
            mstrRemoteDataCollectorGUID = value
        End Set
    End Property

    ''' <summary>
    ''' When the stored value is lower than an import file's value, UpdateExistingPackages picks
    ''' that file.
    ''' </summary>
    Public Property ReportSetVersionID() As Long
        Get
            Return mlngReportSetVersionID
        End Get
        Set(ByVal value As Long)
            mlngReportSetVersionID = value
        End Set
    End Property

    ''' <summary>
    ''' The override is empty, so objects passed to AddChild are ignored and no child collection is
    ''' kept.
    ''' </summary>
    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub


    Public Overrides Function GetNewInstance() As Object
        ' Passing on this connection string keeps instances created by the base class in connected
        ' mode.
        Return New ALSoftwarePackage(Me.ConnectionString)
    End Function

    ''' <summary>
    ''' Nothing is registered here, so this entity exposes no child objects to the base class.
    ''' </summary>
    Protected Overrides Sub SetChildObjectExposers()

    End Sub

    ''' <summary>
    ''' Booleans are stored as numbers. The generic extra_int_1 to extra_int_4 columns carry the
    ''' four Long settings, so reusing those columns elsewhere would clash. The DW cab names have no
    ''' column and keep their InitVariables defaults after a load.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()
        ' Each map pairs a column name with a property name given as text and a SQL format. The
        ' compiler does not check these strings, so the property names must match the declarations
        ' exactly.
        AddFieldPropertyMap("name", "Name", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("guid_key", "GuidKey", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("code", "Code", CData.SQLFormatEnum.SQLFormatString)
        ' The id is written as a number. SetForeignObjectExposers links this same property to the
        ' ConnectionType object.
        AddFieldPropertyMap("connection_type_id", "ConnectionTypeId", CData.SQLFormatEnum.SQLFormatNumber)
        AddFieldPropertyMap("auto_conn_server_default", "AutoConnServerDefault", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("auto_conn_catalog_default", "AutoConnCatalogDefault", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("auto_conn_user_default", "AutoConnUserDefault", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("auto_conn_password_default", "AutoConnPasswordDefault", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("auto_conn_use_auto_create_pvdb", "UseAutoCreatePVDB", CData.SQLFormatEnum.SQLFormatNumber)
        AddFieldPropertyMap("metadata_cab", "MetaDataCab", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("templates_cab", "TemplatesCab", CData.SQLFormatEnum.SQLFormatString)
        ' etl_metadata_ver is the column that UpdateExistingPackages compares against the file's
        ' ReportSetVersionID.
        AddFieldPropertyMap("etl_metadata_ver", "ReportSetVersionID", CData.SQLFormatEnum.SQLFormatNumber)

        AddFieldPropertyMap("audit_year_required", "AuditYearRequired", CData.SQLFormatEnum.SQLFormatNumber)

        'Derivations
        AddFieldPropertyMap("audit_period1_derivation", "DerivePeriod1", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_period2_derivation", "DerivePeriod2", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_period3_derivation", "DerivePeriod3", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_period4_derivation", "DerivePeriod4", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_period5_derivation", "DerivePeriod5", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_period6_derivation", "DerivePeriod6", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_period7_derivation", "DerivePeriod7", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_period8_derivation", "DerivePeriod8", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_period9_derivation", "DerivePeriod9", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_period10_derivation", "DerivePeriod10", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_period11_derivation", "DerivePeriod11", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_period12_derivation", "DerivePeriod12", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_period13_derivation", "DerivePeriod13", CData.SQLFormatEnum.SQLFormatString)


        AddFieldPropertyMap("audit_prior1_derivation", "DerivePrior1", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior2_derivation", "DerivePrior2", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior3_derivation", "DerivePrior3", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior4_derivation", "DerivePrior4", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior5_derivation", "DerivePrior5", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior6_derivation", "DerivePrior6", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior7_derivation", "DerivePrior7", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior8_derivation", "DerivePrior8", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior9_derivation", "DerivePrior9", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior10_derivation", "DerivePrior10", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior11_derivation", "DerivePrior11", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior12_derivation", "DerivePrior12", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior13_derivation", "DerivePrior13", CData.SQLFormatEnum.SQLFormatString)


        AddFieldPropertyMap("audit_prior_prior1_derivation", "DerivePriorPrior1", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior_prior2_derivation", "DerivePriorPrior2", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior_prior3_derivation", "DerivePriorPrior3", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior_prior4_derivation", "DerivePriorPrior4", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior_prior5_derivation", "DerivePriorPrior5", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior_prior6_derivation", "DerivePriorPrior6", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior_prior7_derivation", "DerivePriorPrior7", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior_prior8_derivation", "DerivePriorPrior8", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior_prior9_derivation", "DerivePriorPrior9", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior_prior10_derivation", "DerivePriorPrior10", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior_prior11_derivation", "DerivePriorPrior11", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior_prior12_derivation", "DerivePriorPrior12", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("audit_prior_prior13_derivation", "DerivePriorPrior13", CData.SQLFormatEnum.SQLFormatString)

        AddFieldPropertyMap("variable1_derivation", "DeriveVariable1", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable2_derivation", "DeriveVariable2", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable3_derivation", "DeriveVariable3", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable4_derivation", "DeriveVariable4", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable5_derivation", "DeriveVariable5", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable6_derivation", "DeriveVariable6", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable7_derivation", "DeriveVariable7", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable8_derivation", "DeriveVariable8", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable9_derivation", "DeriveVariable9", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable10_derivation", "DeriveVariable10", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable11_derivation", "DeriveVariable11", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable12_derivation", "DeriveVariable12", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable13_derivation", "DeriveVariable13", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable14_derivation", "DeriveVariable14", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable15_derivation", "DeriveVariable15", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable16_derivation", "DeriveVariable16", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable17_derivation", "DeriveVariable17", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable18_derivation", "DeriveVariable18", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable19_derivation", "DeriveVariable19", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("variable20_derivation", "DeriveVariable20", CData.SQLFormatEnum.SQLFormatString)

        AddFieldPropertyMap("allow_load_prior_from_diff_db", "AllowLoadFromPriorDB", CData.SQLFormatEnum.SQLFormatNumber)
        AddFieldPropertyMap("journal_export_format", "JournalExportFormatMask", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("remote_data_collect_guid", "RemoteDataCollectorGUID", CData.SQLFormatEnum.SQLFormatString)
        AddFieldPropertyMap("extra_int_1", "MainAccountCharCount", CData.SQLFormatEnum.SQLFormatNumber)
        AddFieldPropertyMap("extra_int_2", "AllowLoadPriorIntoCurrent", CData.SQLFormatEnum.SQLFormatNumber)
        AddFieldPropertyMap("extra_int_3", "DoesNotRequiresRetainedIncomeDerivation", CData.SQLFormatEnum.SQLFormatNumber)
        AddFieldPropertyMap("extra_int_4", "RequiresYear", CData.SQLFormatEnum.SQLFormatNumber)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()
        ' Ties the id to the ConnectionType object, which the editor offers as a pick-one list.
        AddForeignObjectExposer("ConnectionTypeId", "ConnectionType", GUIEditMethodEnum.Pick_One_From_List, New CSAASConnectionType(Me.ConnectionString))
    End Sub

    ''' <summary>
    ''' No master relationship exists, so this returns Nothing.
    ''' </summary>
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

    End Function

    ''' <summary>
    ''' XmlSerializer writes the public read-write properties as elements under a root named
    ''' ALSoftwarePackage. Read-only properties such as ConnectionType, DeriveUserSelectVariables
    ''' and ExcludedReports are not written.
    ''' </summary>
    Public Sub PersistsToFile(ByVal FileName As String)
        ' FileMode.Create overwrites any existing file with the same name.
        Dim s As New FileStream(FileName, FileMode.Create)

        Dim ns As XmlSerializerNamespaces = _
            New XmlSerializerNamespaces()
        ' The empty prefix and namespace keep the default xsi and xsd declarations out of the
        ' written XML.
        ns.Add("", "")
        ' GetType(ALSoftwarePackage) sets the root element name that DePersistsFromFile expects
        ' when it reads the file back.
        Dim xmlS As New XmlSerializer(GetType(ALSoftwarePackage))
        ' The third argument passes the empty namespace mapping built above.
        xmlS.Serialize(s, Me, ns)
        s.Close()
        s.Dispose()
        xmlS = Nothing
    End Sub

    ''' <summary>
    ''' Reads one file written by PersistsToFile and returns a new object. The instance it is called
    ''' on only lends its connection string and is otherwise left as it was.
    ''' </summary>
    Public Function DePersistsFromFile(ByVal FileName As String) As ALSoftwarePackage
        ' FileMode.Open throws when the file is missing.
        Dim s As New FileStream(FileName, FileMode.Open)

        Dim ns As XmlSerializerNamespaces = _
            New XmlSerializerNamespaces()
        ns.Add("", "")
        ' The serializer is built for the same type that PersistsToFile uses, so the element names
        ' must match what that method writes.
        Dim xmlS As New XmlSerializer(GetType(ALSoftwarePackage))
        ' XmlSerializer builds the result through the parameterless constructor, so the returned
        ' object is in disconnected mode and then takes this instance's connection string. Its
        ' ConnectionTypeId setter runs during deserialization, still on the default connection,
        ' and throws for an id that the lookup does not find.
        Try
            DePersistsFromFile = CType(xmlS.Deserialize(s), ALSoftwarePackage)
            ' Save on the returned object uses this string, so LoadNewPackage and
            ' UpdateExistingPackage write to the caller's database rather than to config.svd.
            ' mblnConnectedMode on the result still stays False.
            DePersistsFromFile.ConnectionString = Me.ConnectionString
        Finally
            ' The Finally releases the file handle even when Deserialize throws, for example on
            ' malformed XML.
            s.Close()
            s.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Scans one folder for import files and reads Name and GuidKey from each. It hands only
    ''' unknown packages to LoadNewPackage, which deserializes and saves them one at a time.
    ''' </summary>
    Public Sub LoadNewPackages(ByVal UpdateFilePath As String, ByVal UpdateFileWildCard As String)
        Dim objCData As CData
        Dim lngCount As Long
        Dim strGUID As String
        Dim strName As String

        Dim strSQL As String
        Dim strFileName As String

        ' {0} takes the name and {1} the GUID. Both are placed inside quotes after escaping, and
        ' because of the OR a match on either value counts.
        strSQL = "SELECT COUNT(*) FROM software_package_type WHERE name = '{0}' OR guid_key = '{1}'"
        'Pick the new files, figure which ones to add & add them.
        objCData = New CData(Me.ConnectionString)

        ' The file list is taken with SearchTopLevelOnly. With a wildcard such as "*.xml", only
        ' files directly in UpdateFilePath are checked, in the order GetFiles returns them.
        Try
            ' The Try wraps the whole loop. The first failing file stops the run, and packages
            ' loaded before it stay saved. The rethrown message ends with that file's path.
            For Each strFileName In My.Computer.FileSystem.GetFiles(UpdateFilePath, FileIO.SearchOption.SearchTopLevelOnly, UpdateFileWildCard)
                'See if the new software package exists already
                strName = GetXMLElement(strFileName, "Name")
                strGUID = GetXMLElement(strFileName, "GuidKey")
                ' Single quotes are doubled so that names such as O'Brien stay inside the SQL
                ' literal as 'O''Brien'. A file whose name or GUID already exists is skipped, so
                ' only packages that match on neither value are added.
                lngCount = CLng(objCData.ExecuteScalar(String.Format(strSQL, Replace(strName, "'", "''"), Replace(strGUID, "'", "''"))))
                ' Only a count of 0 reaches LoadNewPackage, so a second run on the same folder
                ' adds nothing that the first run saved.
                If lngCount = 0 Then
                    'if doesnt exist then call the subroutine to load the file into the db.
                    LoadNewPackage(strFileName)
                End If
            Next
        Catch ex As Exception
            ' strFileName still holds the file being processed. If GetFiles fails before the first
            ' file, strFileName is Nothing and the message ends with blank lines. A failure inside
            ' LoadNewPackage already carries the path, so the path then appears twice.
            Throw New Exception(ex.Message & ControlChars.NewLine & ControlChars.NewLine & strFileName)
        End Try
    End Sub

    ''' <summary>
    ''' AdaptesFolder is the root under which each package's adapter folder is named after its Code.
    ''' </summary>
    Public Sub UpdateExistingPackages(ByVal UpdateFilePath As String, ByVal UpdateFileWildCard As String, ByVal AdaptesFolder As String)
        ' Scans the folder the same way as LoadNewPackages but keeps only files whose package is
        ' already stored with an older etl_metadata_ver. Each of those files is passed to
        ' UpdateExistingPackage together with the adapter root.
        Dim objCData As CData
        Dim lngCount As Long
        Dim lngNextCount As Long
        Dim strGUID As String
        Dim strName As String

        Dim strSQL As String
        Dim strFileName As String

        ' A row is stale only when its stored version is lower than the file's ReportSetVersionID,
        ' and a NULL etl_metadata_ver counts as 0. For example, stored NULL and file 3 gives 0 <
        ' 3, so the row is updated; stored 3 and file 3 is skipped, so rerunning the import is
        ' harmless.
        strSQL = "SELECT COUNT(*) FROM software_package_type WHERE (name = '{0}' OR guid_key = '{1}') AND (CLNG(IIF(ISNULL(etl_metadata_ver),'0',etl_metadata_ver)) < {2})"
        'Pick the new files, figure which ones to add & add them.
        objCData = New CData(Me.ConnectionString)
        Try
            For Each strFileName In My.Computer.FileSystem.GetFiles(UpdateFilePath, FileIO.SearchOption.SearchTopLevelOnly, UpdateFileWildCard)
                'See if the new software package exists already
                strName = GetXMLElement(strFileName, "Name")
                strGUID = GetXMLElement(strFileName, "GuidKey")
                ' CLng turns the element text into a number, so "3" gives 3. Non-numeric text
                ' throws and stops the whole run.
                lngNextCount = CLng(MapNull(GetXMLElement(strFileName, "ReportSetVersionID"), 0))
                ' The version is put into the SQL unquoted, as a number. MapNull covers a file
                ' that has no ReportSetVersionID element.
                lngCount = CLng(objCData.ExecuteScalar(String.Format(strSQL, Replace(strName, "'", "''"), Replace(strGUID, "'", "''"), lngNextCount)))
                ' Any positive count triggers the update. UpdateExistingPackage then looks the
                ' package up by GuidKey alone, so a row that matched here only by name is not the
                ' row it changes.
                If lngCount > 0 Then
                    'means there is a version in place with less meta data than latest.
                    'call the subroutine to load the file into the db.
                    UpdateExistingPackage(strFileName, AdaptesFolder)
                End If
            Next
        Catch ex As Exception
            ' As in LoadNewPackages, the first failing file ends the run, updates made before it
            ' stay saved, and the path is appended to the message.
            Throw New Exception(ex.Message & ControlChars.NewLine & ControlChars.NewLine & strFileName)
        End Try
    End Sub

    ''' <summary>
    ''' Imports a single XML package file as a new row. LoadNewPackages calls it only after
    ''' confirming that neither the name nor the GUID exists, but a direct call makes no such check.
    ''' </summary>
    Public Sub LoadNewPackage(ByVal Filename As String)
        Dim objSoftwarePackage As ALSoftwarePackage

        Try
            'Load the file into an object
            objSoftwarePackage = Me.DePersistsFromFile(Filename)

            ' The event fires after the file has been read and before Save, so handlers see the
            ' name even if the save then fails.
            RaiseEvent NewSoftwarePackageTypeAdded(objSoftwarePackage.Name)
            'Save it to the db
            objSoftwarePackage.Save()
        Catch ex As Exception
            ' Errors from reading or saving are rethrown as a plain Exception with the file path
            ' after a blank line. The original exception is not kept as an inner exception.
            Throw New Exception(ex.Message & ControlChars.NewLine & ControlChars.NewLine & Filename)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes a stored package from an import file. It copies only the version, removes the
    ''' package's evdavia.svd file and Templates folder under AdaptersPath, and saves the stored
    ''' row.
    ''' </summary>
    Public Sub UpdateExistingPackage(ByVal Filename As String, ByVal AdaptersPath As String)
        Dim objSoftwarePackage As ALSoftwarePackage
        Dim objOriginalSoftwarePackage As ALSoftwarePackage
        Dim strSVDFile As String
        Dim strTemplatesFolder As String
        Try
            'Load the file into an object
            objOriginalSoftwarePackage = New ALSoftwarePackage(Me.ConnectionString)
            ' A file that fails to deserialize stops the method here, before any file or folder is
            ' deleted.
            objSoftwarePackage = Me.DePersistsFromFile(Filename)

            'Find out what the original version (which we want to update) looks like
            objOriginalSoftwarePackage = objOriginalSoftwarePackage.GetByGUID(objSoftwarePackage.GuidKey)

            ' When no row has the file's GUID, nothing is deleted, no event is raised and nothing
            ' is saved, and the method returns without error.
            If objOriginalSoftwarePackage IsNot Nothing Then

                    ' Only the version number is taken from the file. Every other value in the XML
                    ' is ignored, and the stored row keeps its current settings.
                    objOriginalSoftwarePackage.ReportSetVersionID = objSoftwarePackage.ReportSetVersionID

                    'delete the EVDAVIA.svd file and the templates folder.
                    strSVDFile = WrapPath(AdaptersPath & objOriginalSoftwarePackage.Code) + "evdavia.svd"
                    ' The path is AdaptersPath followed directly by Code, with no separator added
                    ' at this step. With AdaptersPath "C:\Adapters\" and Code "Z_CSV_GENERIC", the
                    ' text passed to WrapPath is "C:\Adapters\Z_CSV_GENERIC". A missing file is
                    ' simply skipped.
                    If File.Exists(strSVDFile) Then
                        Try
                            'Delete the File.
                            File.Delete(strSVDFile)
                        Catch ex As Exception
                            ' The inner error text follows a blank line, and the outer Catch then
                            ' adds the import file path after another blank line.
                            Throw New Exception("Error occurred trying to delete the file " & strSVDFile & "." & Environment.NewLine & Environment.NewLine & ex.Message)
                        End Try
                    End If

                    ' Uses the same base as the evdavia.svd path, with "Templates" appended to the
                    ' WrapPath result.
                    strTemplatesFolder = WrapPath(AdaptersPath & objOriginalSoftwarePackage.Code) + "Templates"

                    ' A missing Templates folder is skipped, just like a missing evdavia.svd.
                    If Directory.Exists(strTemplatesFolder) Then
                        Try
                            'Delete the Folder.
                            Directory.Delete(strTemplatesFolder, True)
                        Catch ex As Exception
                            ' Directory.Delete with True removes the folder and everything under
                            ' it. A locked file inside makes it throw and stops the update, and by
                            ' then evdavia.svd may already be deleted.
                            Throw New Exception("Error occurred trying to delete the folder " & strTemplatesFolder & "." & Environment.NewLine & Environment.NewLine & ex.Message)
                        End Try
                    End If

                'Save it to the db
                RaiseEvent SoftwarePackageTypeUpdated(objOriginalSoftwarePackage.Name)
                ' The files are removed before this Save runs. If Save fails, the row keeps its
                ' old version while the files are already gone, and the next run still sees the
                ' old version and selects the file again.
                objOriginalSoftwarePackage.Save()
            End If
            objOriginalSoftwarePackage = Nothing
            objSoftwarePackage = Nothing
        Catch ex As Exception
            Throw New Exception(ex.Message & ControlChars.NewLine & ControlChars.NewLine & Filename)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the text of the first element with the given name found anywhere in the file, at any
    ''' depth. For example, &lt;Name&gt;Sample&lt;/Name&gt; with ElementName "Name" gives "Sample",
    ''' and an empty &lt;Name /&gt; gives an empty string.
    ''' </summary>
    Private Function GetXMLElement(ByVal FileName As String, ByVal ElementName As String) As String
        Dim strReturnValue As String
        ' The file is opened again for every element requested, so each import file is read three
        ' times per pass. XmlResolver is set to Nothing so that the reader fetches no external
        ' DTDs or entities.
        Dim objXMLTextReader As New System.Xml.XmlTextReader(FileName)
        objXMLTextReader.XmlResolver = Nothing
        Try
        While objXMLTextReader.Read
            ' The match is on the qualified element name and is case-sensitive. The first matching
            ' element wins. When nothing matches, the function ends without a value and returns
            ' Nothing.
            If objXMLTextReader.NodeType = XmlNodeType.Element AndAlso objXMLTextReader.Name = ElementName Then
                ' ReadString gathers the element's text up to the next markup, so an element with
                ' child elements yields only the text before its first child.
                strReturnValue = objXMLTextReader.ReadString
                objXMLTextReader.Close()
                Return strReturnValue
            End If
        End While
        Finally
            ' Runs on every path, including the early Return, so the file handle is released
            ' whether or not the element is found.
            objXMLTextReader.Close()
        End Try
    End Function

    ''' <summary>
    ''' UpdateExistingPackage relies on this lookup to find the row to refresh, and a Nothing result
    ''' makes it skip the file.
    ''' </summary>
    Public Function GetByGUID(ByVal GUID As String) As ALSoftwarePackage
        ' Search array layout: row 0 holds the property name and row 1 holds the value, with one
        ' column per condition.
        Dim objSearch(1, 0) As Object
        Dim objList As ArrayList

        objSearch(0, 0) = "GuidKey"
        objSearch(1, 0) = GUID
        objList = GetSearchedListOf(objSearch)

        ' If several rows share the GUID, the first one returned wins. Nothing means no match.
        If objList.Count > 0 Then
            Return CType(objList(0), ALSoftwarePackage)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Uses the same single-condition search layout as GetByGUID, keyed on the Name property. With
    ''' duplicates the first row returned is used, and no match gives Nothing.
    ''' </summary>
    Public Function GetByName(ByVal Name As String) As ALSoftwarePackage
        Dim objSearch(1, 0) As Object
        Dim objList As ArrayList

        objSearch(0, 0) = "Name"
        objSearch(1, 0) = Name
        objList = GetSearchedListOf(objSearch)

        If objList.Count > 0 Then
            Return CType(objList(0), ALSoftwarePackage)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Code must be set before calling any of these prefix tests. The comparisons are
    ''' case-sensitive.
    ''' </summary>
    Public Function IsPastelPartner() As Boolean
        ' For example, "PAS_ACC_2009" and "PAS_ACC_52" both pass, while "pas_acc_2009" and
        ' "PAS_EVO_7" do not.
        If Code.StartsWith("PAS_ACC") Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function IsPastelEvolution() As Boolean
        ' PastelVersion never calls this test, so a PAS_EVO code gets -1 there.
        If Code.StartsWith("PAS_EVO") Then
            Return True
        Else
            Return False
        End If
    End Function


    Public Function IsPastelPartner52() As Boolean
        ' This is a prefix test, so "PAS_ACC_520" also counts as 5.2 here.
        If Me.Code.StartsWith("PAS_ACC_52") Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function IsPastelPartner60() As Boolean
        If Me.Code.StartsWith("PAS_ACC_60") Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function IsPastelPartner2004() As Boolean
        ' Each of these version prefixes starts with PAS_ACC, so any code that passes one of them
        ' also passes IsPastelPartner.
        If Me.Code.StartsWith("PAS_ACC_2004") Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function IsPastelPartner2005() As Boolean
        If Me.Code.StartsWith("PAS_ACC_2005") Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function IsPastelPartner2007() As Boolean
        If Me.Code.StartsWith("PAS_ACC_2007") Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function IsPastelPartner2009() As Boolean
        If Me.Code.StartsWith("PAS_ACC_2009") Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The order of the checks below does not matter, because none of these prefixes is a prefix of
    ''' another.
    ''' </summary>
    Public Function PastelVersion() As Long
        'Modalities
        'Used by the Pastel Import routine
        'Executes different code for different pastel versions
        '5 - Pastel 5.2
        '6 - Pastel 6.0
        '7 - Pastel 2004
        '8 - Pastel 2005
        '9 - Pastel 2007
        '10 - Pastel 2009

        If IsPastelPartner() Then
            ' Worked example: Code "PAS_ACC_2007_X" passes IsPastelPartner, fails the 2009 test,
            ' passes the 2007 test and returns 9.
            If IsPastelPartner2009() Then
                Return 10
            ElseIf IsPastelPartner2007() Then
                Return 9
            ElseIf IsPastelPartner2005() Then
                Return 8
            ElseIf IsPastelPartner2004() Then
                Return 7
            ElseIf IsPastelPartner60() Then
                Return 6
            ElseIf IsPastelPartner52() Then
                Return 5
            Else
                ' A PAS_ACC code with any other suffix, such as "PAS_ACC_51", lands here and gets
                ' -1, the same value as a code that does not match at all.
                Return -1
            End If
        Else
            ' Every code outside PAS_ACC, including PAS_EVO and the Z_ codes, returns -1.
            Return -1
        End If

    End Function

    ''' <summary>
    ''' The same two prefix tests also decide ExcludedReports, so a code that makes this True gets
    ''' the four-entry list there when the instance is connected.
    ''' </summary>
    Public ReadOnly Property SupportsAccountantsPackOnly() As Boolean
        Get
            ' True for codes that start with "Z_MANUAL_" or "Z_CSV". Both operands are always
            ' evaluated because Or does not short-circuit.
            If UsesManualTrialBalanceEntry Or UsesCSVLoad Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property UsesManualTrialBalanceEntry() As Boolean
        Get
            ' The trailing underscore is required, so "Z_MANUAL_TB" returns True but "Z_MANUAL"
            ' alone returns False.
            If Code.StartsWith("Z_MANUAL_") Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property UsesCSVLoad() As Boolean
        Get
            ' No underscore is required, so "Z_CSV" and "Z_CSVIMPORT" both return True.
            If Code.StartsWith("Z_CSV") Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' True only when at least one of the twenty variable slots starts with "USER". The contents of
    ''' the other slots do not matter.
    ''' </summary>
    Public ReadOnly Property RequiresUserVariableEntry() As Boolean
        Get
            With Me
                ' Or evaluates every operand, so all twenty slots are read even after one is found
                ' non-empty.
                If Not (String.IsNullOrEmpty(.DeriveVariable1)) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable2) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable3) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable4) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable5) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable6) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable7) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable8) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable9) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable10) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable11) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable12) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable13) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable14) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable15) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable16) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable17) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable18) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable19) Or _
                    Not String.IsNullOrEmpty(.DeriveVariable20) Then

                    ' This check is case-sensitive and only needs "USER". It is broader than the
                    ' "USERVAR||" test in DeriveUserSelectVariables and stricter on case, so the
                    ' two can disagree.
                    If StartsWithUser(.DeriveVariable1) Or _
                        StartsWithUser(.DeriveVariable2) Or _
                        StartsWithUser(.DeriveVariable3) Or _
                        StartsWithUser(.DeriveVariable4) Or _
                        StartsWithUser(.DeriveVariable5) Or _
                        StartsWithUser(.DeriveVariable6) Or _
                        StartsWithUser(.DeriveVariable7) Or _
                        StartsWithUser(.DeriveVariable8) Or _
                        StartsWithUser(.DeriveVariable9) Or _
                        StartsWithUser(.DeriveVariable10) Or _
                        StartsWithUser(.DeriveVariable11) Or _
                        StartsWithUser(.DeriveVariable12) Or _
                        StartsWithUser(.DeriveVariable13) Or _
                        StartsWithUser(.DeriveVariable14) Or _
                        StartsWithUser(.DeriveVariable15) Or _
                        StartsWithUser(.DeriveVariable16) Or _
                        StartsWithUser(.DeriveVariable17) Or _
                        StartsWithUser(.DeriveVariable18) Or _
                        StartsWithUser(.DeriveVariable19) Or _
                        StartsWithUser(.DeriveVariable20) Then
                        ' For example, DeriveVariable5 = "USERVAR||Rate" with every other slot
                        ' empty returns True here.
                        Return True
                    Else
                        ' Reached when some slot has text but none starts with upper-case "USER".
                        ' For example, "uservar||x" lands here even though
                        ' DeriveUserSelectVariables would list it.
                        Return False
                    End If
                Else
                    ' Reached when all twenty slots are Nothing or empty. The result always equals
                    ' the inner test alone, because StartsWithUser is False for Nothing and for
                    ' empty text.
                    Return False
                End If
            End With

        End Get
    End Property

    Private Function StartsWithUser(ByVal Value As String) As Boolean
        ' The Nothing check comes first and AndAlso stops there, so an unset slot gives False
        ' instead of throwing. String.StartsWith(String) compares case-sensitively and uses the
        ' current culture.
        Return Value IsNot Nothing AndAlso Value.StartsWith("USER")
    End Function

    Public ReadOnly Property ExcludedReports() As ArrayList
        Get
            ' A disconnected instance, meaning one built with the parameterless constructor or by
            ' deserialization, returns Nothing rather than an empty list. Callers must test for
            ' Nothing.
            If mblnConnectedMode Then
                ' A new list is built on every read, so callers may change it without affecting
                ' later reads.
                Dim objExcluded As New ArrayList
                ' Every other connected package gets an empty list. The four identifiers apply
                ' only to manual and CSV packages.
                If Me.UsesManualTrialBalanceEntry Or Me.UsesCSVLoad Then
                    With objExcluded
                        ' The four identifiers are fixed literals and are always added in this
                        ' order.
                        .Add("135bf3e3-ae53-4ab9-934b-a9e88ad09a08")
                        .Add("907bf3e3-ae53-4ab9-934b-a9e88ad09a77")
                        .Add("8c14b001-bc0a-4912-8a5f-81d4a0a6f971")
                        .Add("109bf3e3-ae53-4ab9-934b-a4e22ad09a12")
                    End With
                End If
                ' For a connected package whose Code has neither prefix, this is an empty list
                ' rather than Nothing.
                Return objExcluded
            Else
                Return Nothing
            End If
        End Get
    End Property
End Class
