' Wraps a licensor component that is loaded at run time from the DLL and class named in LOAD.INI,
' and answers licensing, repository, white-labelling and validation queries by forwarding them to
' it through Specifics. LoadLicenseIntegrationLibrary must run before any member that reaches
' objLicensor (Specifics, the license counts, Validate, SyncUsers, TrialDaysRemaining,
' SplashScreen), because that field stays Nothing until then. Session variables added here live in
' one dictionary that is pushed onto the licensor again before each such access. The class also
' holds tenant, repository and language codes, the connection details and system user, and adds
' users to the repository's security store.
Imports Evdavia.NET.Integration.Interfaces
Imports System.Reflection
Imports Evdavia.NET.Types
Imports Evdavia.NET.Security
Imports Evdavia.NET.Functions.General
Imports Microsoft.Win32

''' <summary>
''' Because the class inherits MarshalByRefObject, a caller in another application domain works
''' through a proxy to this instance rather than a copy of it.
''' </summary>
<Serializable> _
Public Class Integrator
    Inherits MarshalByRefObject
    Implements ISDKIntegrator
    Implements ISyncUsers

    ''' <summary>
    ''' Role names given to new users in _SyncUsers: a name also found in AdminList gets the admin
    ''' role, every other new name gets the user role.
    ''' </summary>
    Private Const SECURITY_ADMIN_ROLE As String = "Administrators"
    Private Const SECURITY_USER_ROLE As String = "Users"

    ''' <summary>
    ''' Created once in the constructor with Parent pointing back at this instance, so the launcher
    ''' can reach the integrator that owns it.
    ''' </summary>
    Private moLauncher As Launcher

    ''' <summary>
    ''' Both set only by the two-argument LoadLicenseIntegrationLibrary; until it succeeds
    ''' objLicensor is Nothing and every Specifics-based member fails on it.
    ''' </summary>
    Private objLicensorAssembly As Assembly
    Private objLicensor As IIntegrator

    Private mstrTenantCode As String
    Public Property TenantCode As String Implements ISDKIntegrator.TenantCode
        Set(ByVal value As String)
            mstrTenantCode = value
        End Set
        Get
            Return mstrTenantCode
        End Get
    End Property

    Private mstrRepositoryCode As String
    Public Property RepositoryCode As String Implements ISDKIntegrator.RepositoryCode
        Set(ByVal value As String)
            mstrRepositoryCode = value
        End Set
        Get
            Return mstrRepositoryCode
        End Get
    End Property


    Private mstrLanguageCode As String
    Public Property LanguageCode As String Implements ISDKIntegrator.LanguageCode
        Set(ByVal value As String)
            mstrLanguageCode = value
        End Set
        Get
            Return mstrLanguageCode
        End Get
    End Property

    ''' <summary>
    ''' Private interface implementation of ISDKIntegrator.Launcher; the public Shadows Launcher
    ''' below casts the same field back to the concrete type for callers that hold an Integrator.
    ''' </summary>
    Private ReadOnly Property Launcher1() As ILauncher Implements ISDKIntegrator.Launcher
        Get
            Return moLauncher
        End Get
    End Property

    Public Shadows ReadOnly Property Launcher() As Launcher
        Get
            Return CType(Launcher1, Launcher)
        End Get
    End Property

    ''' <summary>
    ''' Reads LOAD.INI from the executing assembly's folder, takes the DLL file name from Loader and
    ''' the class name from LoaderClass in its [Main] section, and hands the full DLL path to the
    ''' two-argument overload. It throws when the INI file is missing, either setting is empty, or
    ''' the DLL is not in that folder; CorePath set here is overwritten by the nested call.
    ''' </summary>
    Public Sub LoadLicenseIntegrationLibrary() Implements ISDKIntegrator.LoadLicenseIntegrationLibrary
        Dim strLoaderIniFile As String
        Dim strLoaderClass As String
        Dim strLoaderFile As String
        Dim strActualLoaderFile As String

        Dim strAppPath As String = AppPath.getExecutingPath()
        mstrCorePath = AppPath.getExecutingPath()

        strLoaderIniFile = strAppPath & "\" & "LOAD.INI"

        If System.IO.File.Exists(strLoaderIniFile) Then
            Dim objConfig As New CINIFile(strLoaderIniFile)
            strLoaderFile = objConfig.Setting("Loader", "Main", "")
            strActualLoaderFile = AppPath.getExecutingPath & "\" & strLoaderFile

            strLoaderClass = objConfig.Setting("LoaderClass", "Main", "")

            ' A string comparison with <= "" holds only for an empty value, and VB compares
            ' Nothing as empty, so an unset key with the "" default lands here.
            If strLoaderFile <= "" Then
                Throw New Exception("The Loader setting  has not been set in the [Main] section of the file " & strLoaderIniFile)
            End If

            If strLoaderClass <= "" Then
                Throw New Exception("The LoaderClass setting  has not been set in the [Main] section of the file " & strLoaderIniFile)
            End If

            If System.IO.File.Exists(strActualLoaderFile) Then
                LoadLicenseIntegrationLibrary(strActualLoaderFile, strLoaderClass)
            Else
                Throw New Exception("The Integration Loader DLL file {1} is missing".Replace("{1}", strActualLoaderFile))
            End If
            objConfig = Nothing
        Else
            Throw New Exception("The file {1} is missing".Replace("{1}", strLoaderIniFile))
        End If
    End Sub

    ''' <summary>
    ''' Loads the assembly from the given path and instantiates the named class by its full type
    ''' name; CreateInstance gives Nothing when the type is not found, which the check below turns
    ''' into an exception, while a found type that does not implement IIntegrator fails in CType.
    ''' Afterwards the licensor receives any session variables, the current LanguageCode (default
    ''' "en") as its culture, and supplies the ConnectionType that Validate2 later checks.
    ''' </summary>
    Public Sub LoadLicenseIntegrationLibrary(ByVal AssemblyName As String, ByVal IntegrationClassName As String) Implements ISDKIntegrator.LoadLicenseIntegrationLibrary
        objLicensorAssembly = Assembly.LoadFrom(AssemblyName)
        ' StripPathFromFile keeps the trailing separator: "C:\app\loader.dll" reversed finds "\"
        ' at position 11, Mid keeps "\ppa\:C", and reversing gives "C:\app\".
        mstrCorePath = AppPath.StripPathFromFile(AssemblyName)
        objLicensor = CType(objLicensorAssembly.CreateInstance(IntegrationClassName), IIntegrator)
        If objLicensor Is Nothing Then
            Throw New Exception("Could not load " & IntegrationClassName & " from the assembly " & AssemblyName & ". Please make sure the class exists in the assembly")
        End If
        If SessionVariables IsNot Nothing Then
            objLicensor.SessionVariables = SessionVariables
        End If
        objLicensor.CultureCode = LanguageCode
        DatabaseConnectionDetails.ConnectionType = objLicensor.DatabaseSystemType
    End Sub

    ''' <summary>
    ''' Same flow as the parameterless overload but rooted at a caller-chosen folder, with an empty
    ''' LoadPath falling back to the executing assembly's folder; LoadPath must not be Nothing
    ''' because its Length is read first.
    ''' </summary>
    Public Sub LoadLicenseIntegrationLibrary(ByVal LoadPath As String)
        Dim strLoaderIniFile As String
        Dim strLoaderClass As String
        Dim strLoaderFile As String
        Dim strActualLoaderFile As String

        If LoadPath.Length <= 0 Then
            LoadPath = AppPath.getExecutingPath()
        End If

        strLoaderIniFile = LoadPath & "\" & "LOAD.INI"

        ' Temporary value: after a successful load the nested call replaces it with the DLL's
        ' folder including a trailing backslash.
        mstrCorePath = LoadPath

        If System.IO.File.Exists(strLoaderIniFile) Then
            Dim objConfig As New CINIFile(strLoaderIniFile)
            strLoaderFile = objConfig.Setting("Loader", "Main", "")
            strActualLoaderFile = LoadPath & "\" & strLoaderFile

            strLoaderClass = objConfig.Setting("LoaderClass", "Main", "")

            If strLoaderFile <= "" Then
                Throw New Exception("The Loader setting  has not been set in the [Main] section of the file " & strLoaderIniFile)
            End If

            If strLoaderClass <= "" Then
                Throw New Exception("The LoaderClass setting  has not been set in the [Main] section of the file " & strLoaderIniFile)
            End If

            If System.IO.File.Exists(strActualLoaderFile) Then
                LoadLicenseIntegrationLibrary(strActualLoaderFile, strLoaderClass)
            Else
                Throw New Exception("The Integration Loader DLL file {1} is missing".Replace("{1}", strActualLoaderFile))
            End If
            objConfig = Nothing
        Else
            Throw New Exception("The file {1} is missing".Replace("{1}", strLoaderIniFile))
        End If
    End Sub


    ''' <summary>
    ''' After a successful load this is the folder of the licensor DLL ending in a separator; before
    ''' any load it is Nothing.
    ''' </summary>
    Private mstrCorePath As String
    Public ReadOnly Property CorePath As String
        Get
            Return mstrCorePath
        End Get
    End Property


    Property Modules As IModule Implements ISDKIntegrator.Modules
        Get

        End Get
        Set(ByVal value As IModule)

        End Set
    End Property

    ''' <summary>
    ''' Each license query pushes the current session variables onto the licensor first, so the
    ''' licensor can answer per session; all of them need a loaded licensor.
    ''' </summary>
    Public Function ReportManagerLicenses() As Integer
        SetSessionVariablesOnIntegrationComponent()
        Return objLicensor.Licensing.ReportManagerLicenses
    End Function

    Public Function GeneratorLicenses() As Integer
        SetSessionVariablesOnIntegrationComponent()
        Return objLicensor.Licensing.GeneratorLicenses
    End Function

    Public Function TrialMechanismDays() As Integer
        SetSessionVariablesOnIntegrationComponent()
        Return objLicensor.Licensing.TrialMechanismDays
    End Function

    Public Function AdminToolLicense() As Boolean
        SetSessionVariablesOnIntegrationComponent()
        Return objLicensor.Licensing.AdministratorToolLicensed
    End Function

    Public Function OLAPLicense() As Boolean
        SetSessionVariablesOnIntegrationComponent()
        Return objLicensor.Licensing.OLAPManagerLicensed
    End Function

    Public Function ETLLicensed() As Boolean
        SetSessionVariablesOnIntegrationComponent()
        Return objLicensor.Licensing.ETLManagerLicensed
    End Function

    Public Function ViewerLicenses() As Integer
        SetSessionVariablesOnIntegrationComponent()
        Return objLicensor.Licensing.ViewerLicenses
    End Function

    ''' <summary>
    ''' The DatabaseConnectionDetails field initializer has already run here, so that object exists
    ''' from construction; the language starts as "en" and is passed to the licensor as its culture
    ''' on load.
    ''' </summary>
    Public Sub New()
        If moLauncher Is Nothing Then
            moLauncher = New Launcher()
            moLauncher.Parent = Me
        End If

        If mobjDebugSettings Is Nothing Then
            mobjDebugSettings = New Debug(Me)
        End If

        moSystemUser = New SystemUser
        mstrLanguageCode = "en"
    End Sub


    ''' <summary>
    ''' Returns the licensor after refreshing its session variables; every read through Specifics
    ''' repeats that push, so Validate pushes them once per check.
    ''' </summary>
    Public ReadOnly Property Specifics As IIntegrator Implements ISDKIntegrator.Specifics
        Get
            SetSessionVariablesOnIntegrationComponent()
            Return objLicensor
        End Get
    End Property

    ''' <summary>
    ''' Stops at the first failed check: empty integration key, empty repository path, or a metadata
    ''' or templates CAB name that is empty or not present as a file.
    ''' </summary>
    Public Sub Validate() Implements ISDKIntegrator.Validate
        SetSessionVariablesOnIntegrationComponent()

        If Specifics.Licensing.IntegrationKey <= "" Then
            Throw New Exception("No integration key was returned by the method Licensing.IntegrationKey. Please return the Integration Key as supplied to you in this property")
        End If

        If Specifics.Repository.Path = "" Then
            Throw New Exception("No repository path has been specified. Please implement the Repository.Path Method")
        End If

        If Specifics.Repository.MetaDataCAB = "" Then
            Throw New Exception("No CAB Metadata file has been specified. Please implement the Repository.MetaDataCAB method.")
        Else
            ' The CAB files are looked up in the executing assembly's folder, not in CorePath or
            ' the repository path.
            If System.IO.File.Exists(AppPath.getExecutingPath & "\" & Specifics.Repository.MetaDataCAB) = False Then
                Throw New Exception(Specifics.Repository.MetaDataCAB & " returned by .Repository.MetaDataCAB does not exist in the folder " & AppPath.getExecutingPath)
            End If
        End If

        If Specifics.Repository.TemplatesCAB = "" Then
            Throw New Exception("No CAB Templates file has been specified. Please implement the Repository.TemplatesCAB method.")
        Else
            If System.IO.File.Exists(AppPath.getExecutingPath & "\" & Specifics.Repository.TemplatesCAB) = False Then
                Throw New Exception(Specifics.Repository.TemplatesCAB & " returned by .Repository.TemplatesCAB does not exist in the folder " & AppPath.getExecutingPath)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Comparing with Nothing tests for the type's default value, so this passes once
    ''' ConnectionType holds a non-default value, as set from the licensor's DatabaseSystemType
    ''' during load.
    ''' </summary>
    Public Sub Validate2() Implements ISDKIntegrator.Validate2
        If DatabaseConnectionDetails.ConnectionType = Nothing Then
            Throw New Exception("Please set the properties of the DatabaseConnectionDetails object with the details of your database.")
        End If
    End Sub


    ''' <summary>
    ''' Public typed view of the private interface property; passing through the interface setter an
    ''' IDatabaseConnection that is not a DatabaseConnection makes CType throw InvalidCastException.
    ''' </summary>
    Public Shadows Property DatabaseConnectionDetails() As DatabaseConnection
        Get
            Return CType(DatabaseConnectionDetails1, DatabaseConnection)
        End Get
        Set(ByVal value As DatabaseConnection)
            DatabaseConnectionDetails1 = value
        End Set
    End Property

    Private moDatabaseConnectionDetails As DatabaseConnection = New DatabaseConnection()
    Private Property DatabaseConnectionDetails1() As IDatabaseConnection Implements ISDKIntegrator.DatabaseConnectionDetails
        Get
            Return moDatabaseConnectionDetails
        End Get
        Set(ByVal value As IDatabaseConnection)
            moDatabaseConnectionDetails = CType(value, DatabaseConnection)
        End Set
    End Property

    ''' <summary>
    ''' Same typed-wrapper pattern as DatabaseConnectionDetails; the constructor gives it an empty
    ''' SystemUser, so it is not Nothing unless a caller sets it so.
    ''' </summary>
    Public Shadows Property SystemUser() As SystemUser
        Get
            Return CType(SystemUser1, SystemUser)
        End Get
        Set(ByVal value As SystemUser)
            SystemUser1 = value
        End Set
    End Property

    Private moSystemUser As SystemUser
    Private Property SystemUser1() As ISystemUser Implements ISDKIntegrator.SystemUser
        Get
            Return moSystemUser
        End Get
        Set(ByVal value As ISystemUser)
            moSystemUser = CType(value, SystemUser)
        End Set
    End Property

    ''' <summary>
    ''' Created on first read with a reference to this integrator and reused afterwards.
    ''' </summary>
    Private moAppIcons As AppIconsCOMInterop
    Public ReadOnly Property AppIconsCOM As AppIconsCOMInterop
        Get
            If moAppIcons Is Nothing Then moAppIcons = New AppIconsCOMInterop(Me)
            Return moAppIcons
        End Get
    End Property

    Private moEventControl As EventControl
    Public ReadOnly Property EventControl As IEventControl Implements ISDKIntegrator.EventControl
        Get
            If moEventControl Is Nothing Then moEventControl = New EventControl(Me)
            Return moEventControl
        End Get
    End Property

    ''' <summary>
    ''' The three overloads all funnel into _SyncUsers, with an empty password and an empty tenant
    ''' code standing in for the omitted arguments.
    ''' </summary>
    Public Function SyncUsers(ByVal UserList() As String, ByVal AdminList() As String) As Boolean Implements ISyncUsers.SyncUsers
        Return _SyncUsers(UserList, AdminList)
    End Function

    Public Function SyncUsers(ByVal UserList() As String, ByVal AdminList() As String, ByVal PasswordDefault As String) As Boolean Implements ISyncUsers.SyncUsers
        Return _SyncUsers(UserList, AdminList, PasswordDefault)
    End Function

    Public Function SyncUsers(ByVal UserList() As String, ByVal AdminList() As String, ByVal PasswordDefault As String, ByVal TenantCode As String) As Boolean Implements ISyncUsers.SyncUsers
        Return _SyncUsers(UserList, AdminList, PasswordDefault, TenantCode)
    End Function
    ''' <summary>
    ''' Adds users that the store lacks and never removes or changes existing ones. Example:
    ''' UserList {"ann","bob"}, AdminList {"bob"}, store holding "ann": only "bob" is created, with
    ''' the admin role. The existing names are read once before the loop, so a name listed twice in
    ''' UserList goes to CreateUser twice. A Nothing or empty UserList creates nobody, and the
    ''' result is True whenever no exception escapes.
    ''' </summary>
    Private Function _SyncUsers(ByVal UserList() As String, ByVal AdminList() As String, Optional ByVal PasswordDefault As String = "", Optional ByVal TenantCode As String = "") As Boolean
        Dim blnSuccess As Boolean = False
        Dim objSecMan As SecurityManager
        Dim objUsers() As String
        Dim lngIndex As Long, lngCount As Long


        ' The security store is the file evdavia.svd in the repository folder returned by the
        ' licensor.
        objSecMan = New SecurityManager(RepositoryConnectionString(Specifics.Repository.Path & "\evdavia.svd", Specifics.Repository.Path & "\evdavia.svd"))

        ' An empty tenant code skips tenant creation and is still passed as "" to GetUserNames and
        ' CreateUser.
        If Not String.IsNullOrEmpty(TenantCode) Then
            objSecMan.EnsureTenant(TenantCode)
        End If

        If Get1DArrayCount(UserList) > 0 Then
            objUsers = objSecMan.GetUserNames(TenantCode)

            For lngIndex = LBound(UserList) To UBound(UserList)
                If Not IsIn(objUsers, UserList(lngIndex)) Then
                    lngCount = objSecMan.CreateUser(UserList(lngIndex), CType(IIf(IsIn(AdminList, UserList(lngIndex)), SECURITY_ADMIN_ROLE, SECURITY_USER_ROLE), String), PasswordDefault, TenantCode)
                End If
            Next lngIndex
        End If

        objSecMan = Nothing

        blnSuccess = True

        Return blnSuccess

    End Function

    ''' <summary>
    ''' Reads TrialDays under HKEY_CURRENT_USER\SOFTWARE\&lt;partner&gt;\&lt;product&gt;\Version
    ''' &lt;version&gt;, all three parts taken from the licensor, e.g. "SOFTWARE\P\Prod\Version 2".
    ''' A missing or non-numeric value gives -1; a numeric one is rounded by CLng, so "7.6" gives 8.
    ''' </summary>
    Public Function TrialDaysRemaining() As Long Implements ISDKIntegrator.TrialDaysRemaining
        Dim strViewResult As String = RegValue(Microsoft.Win32.RegistryHive.CurrentUser, "SOFTWARE\" & Specifics.Licensing.IntegrationPartner & "\" & Specifics.WhiteLabelling.ProductName & "\Version " & Specifics.WhiteLabelling.IntegratedProductVersion, "TrialDays")
        If IsNumeric(strViewResult) Then
            Return CLng(strViewResult)
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Array.IndexOf returns the lower bound minus one when nothing matches, so comparing against
    ''' LBound - 1 also works for arrays not starting at zero; matching uses Equals, so string names
    ''' are case-sensitive, and a non-array or Nothing gives False.
    ''' </summary>
    Private Function IsIn(ByRef ArrayObject As Object, ByRef ElementObject As Object) As Boolean
        If Not IsArray(ArrayObject) Then Return False
        If Array.IndexOf(ArrayObject, ElementObject) = LBound(ArrayObject) - 1 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Counts the first dimension only: {"a","b"} gives 1 - 0 + 1 = 2, an empty array gives -1 - 0
    ''' + 1 = 0, and Nothing or a non-array gives 0.
    ''' </summary>
    Private Function Get1DArrayCount(ByRef ArrayObject As Object) As Integer
        If IsArray(ArrayObject) Then
            Return UBound(ArrayObject) - LBound(ArrayObject) + 1
        End If

        Return 0
    End Function

    ''' <summary>
    ''' The dictionary is created on first use and a name already present is removed and re-added,
    ''' so the last value wins; keys use the default case-sensitive comparer. The licensor sees the
    ''' change only on its next session-variable push.
    ''' </summary>
    Public Sub AddSessionVariable(ByVal Name As String, ByVal Value As String, ByVal IncludeInSystemVariables As Boolean) Implements ISDKIntegrator.AddSessionVariable
        Dim objSessionVariable As New SessionVariable(Name, Value, IncludeInSystemVariables)
        If mclnSessionVariables Is Nothing Then mclnSessionVariables = New Dictionary(Of String, ISessionVariable)
        If mclnSessionVariables.TryGetValue(Name, Nothing) Then
            mclnSessionVariables.Remove(Name)
        End If
        mclnSessionVariables.Add(Name, objSessionVariable)
        objSessionVariable = Nothing
    End Sub

    Private mclnSessionVariables As Dictionary(Of String, ISessionVariable)
    Public ReadOnly Property SessionVariables As Dictionary(Of String, ISessionVariable) Implements ISDKIntegrator.SessionVariables
        Get
            Return mclnSessionVariables
        End Get
    End Property

    ''' <summary>
    ''' Unlike the load method, this pushes the dictionary even when it is still Nothing, replacing
    ''' whatever the licensor held.
    ''' </summary>
    Private Sub SetSessionVariablesOnIntegrationComponent()
        If objLicensor IsNot Nothing Then
            objLicensor.SessionVariables = mclnSessionVariables
        End If
    End Sub

    ''' <summary>
    ''' Prefers the WMI processor ID; any failure there falls back to the machine name, and only a
    ''' failure of that second lookup reaches the caller.
    ''' </summary>
    Public ReadOnly Property MachineKey As String Implements ISDKIntegrator.MachineKey
        Get
            Try
                Return MachineIdentifier.GetProcessorID()
            Catch ex As Exception
                Try
                    Return My.Computer.Name
                Catch exName As Exception
                    Throw exName
                End Try
            End Try
        End Get
    End Property

    Private mobjDebugSettings As Debug
    Public ReadOnly Property DebugSettings1 As IDebugSettings Implements ISDKIntegrator.DebugSettings
        Get
            Return mobjDebugSettings
        End Get
    End Property

    Public Shadows ReadOnly Property DebugSettings As Debug
        Get
            Return CType(DebugSettings1, Debug)
        End Get
    End Property


    ''' <summary>
    ''' Returns Nothing whenever the licensor disables the splash screen; otherwise the screen is
    ''' built once from the image returned at that first call, and the cached instance is reused
    ''' even if the image later changes.
    ''' </summary>
    Private mobjSplash As SplashScreen
    Public ReadOnly Property SplashScreen As ISplashScreen Implements ISDKIntegrator.SplashScreen
        Get
            If Specifics.WhiteLabelling.SplashScreenEnabled = True Then
                If mobjSplash Is Nothing Then
                    mobjSplash = New SplashScreen(Specifics.WhiteLabelling.SplashScreenImage)
                End If
                Return mobjSplash
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Maps the hive enum to its root key and opens the subkey read-only; a missing subkey or value
    ''' leaves the result Nothing. GetValue returns an Object that is converted to String here, so a
    ''' DWORD stored as 14 comes back as "14".
    ''' </summary>
    Private Function RegValue(ByVal Hive As RegistryHive, ByVal Key As String, _
                                     ByVal ValueName As String, _
                                     Optional ByRef ErrInfo As String = "") As String
        Dim objRegKey As Microsoft.Win32.RegistryKey
        Dim varTemp As String

        Select Case Hive
            Case RegistryHive.ClassesRoot
                objRegKey = Microsoft.Win32.Registry.ClassesRoot
            Case RegistryHive.CurrentConfig
                objRegKey = Microsoft.Win32.Registry.CurrentConfig
            Case RegistryHive.CurrentUser
                objRegKey = Microsoft.Win32.Registry.CurrentUser
            Case RegistryHive.DynData
                objRegKey = Microsoft.Win32.Registry.DynData
            Case RegistryHive.LocalMachine
                objRegKey = Microsoft.Win32.Registry.LocalMachine
            Case RegistryHive.PerformanceData
                objRegKey = Microsoft.Win32.Registry.PerformanceData
            Case RegistryHive.Users
                objRegKey = Microsoft.Win32.Registry.Users
        End Select

        Try
            Dim theSubKey As Microsoft.Win32.RegistryKey = objRegKey.OpenSubKey(Key)

            If (Not (theSubKey Is Nothing)) Then
                varTemp = theSubKey.GetValue(ValueName)
            End If
        Catch ex As Exception
            ErrInfo = ex.Message
        Finally
            ' VB treats a Nothing string as equal to "", so a missing value with no exception gets
            ' this message.
            If ErrInfo = "" And varTemp = "" Then
                ErrInfo = "No value found for requested registry key"
            End If
        End Try
        Return varTemp
    End Function

End Class
