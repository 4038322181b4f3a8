' Starts the external BICore.exe engine, and two companion executables, as separate processes.
' Each public entry point picks a module code and leaves building the command line to
' LaunchBICore. Every method reads its licences, feature switches, paths and connection details
' from Parent, so Parent must be set before any call. LaunchBICore builds one command from the
' module code, the user, any row masks added earlier through AddRowMask, and a -J block of
' connection and session values. It stores that command in mstrLastLaunchCommand before it starts
' anything. GetCommandEncrypted_LaunchReportRequestUnattended relies on this order: it builds the
' command without launching, then encrypts the stored text.
Imports Evdavia.NET.Integration.Interfaces
Imports Evdavia.NET.Security.SDK
Imports Evdavia.NET.WinUI

<Serializable()> _
Public Class Launcher
    Inherits MarshalByRefObject
    Implements ILauncher
    ''' <summary>
    ''' LaunchBICore swaps every "-" in the -J connection block for this token, so a tenant code A-B
    ''' travels as A[__]B and cannot be read as a new switch.
    ''' </summary>
    Private Const CMD_LINE_DASH_SUBSTITUTION  As String = "[__]"

    Private moParent As Integrator
    ''' <summary>
    ''' Supplies licences, paths, connection details and the user to every method here, and each one
    ''' reads it directly, so it must be assigned before any launch.
    ''' </summary>
    Friend Property Parent() As Integrator
        Get
            Return moParent
        End Get
        Set(ByVal Value As Integrator)
            moParent = Value
        End Set
    End Property

    Public Function LaunchReportManager() As Integer Implements ILauncher.LaunchReportManager
        ' Or does not short-circuit, so all three conditions are read even when the first
        ' passes. A trial period or UsesEvdaviaLicensing unlocks the module without its own
        ' license.
        If Parent.ReportManagerLicenses > 0 Or Parent.Specifics.Licensing.TrialMechanismDays > 0 Or Parent.Specifics.Licensing.UsesEvdaviaLicensing Then
            Return LaunchBICore("RMNG", False)
        Else
            Throw New Exception("Report Manager not licesned")
        End If
    End Function

    ''' <summary>
    ''' Follows the same pattern as LaunchReportManager, except that this module's own licence is a
    ''' Boolean flag rather than a count.
    ''' </summary>
    Public Function LaunchAdministratorTool() As Integer Implements ILauncher.LaunchAdministratorTool
        If Parent.AdminToolLicense Or Parent.Specifics.Licensing.TrialMechanismDays > 0 Or Parent.Specifics.Licensing.UsesEvdaviaLicensing Then
            Return LaunchBICore("ADMIN", False)
        Else
            Throw New Exception("Administrator Tool not licesned")
        End If
    End Function


    ''' <summary>
    ''' Only the product feature switch gates this module; no licence or trial check applies.
    ''' </summary>
    Public Function LaunchCommunity() As Integer Implements ILauncher.LaunchCommunity
        If Parent.Specifics.FeautrueSupport.Community Then
            Return LaunchBICore("COMM", False)
        Else
            Throw New Exception("Community module is not supported by " & Parent.Specifics.WhiteLabelling.ProductName)
        End If
    End Function

    ''' <summary>
    ''' Applies two gates in order, each with its own exception: first the product must support
    ''' OLAP, then OLAPLicense, a trial or UsesEvdaviaLicensing must allow it.
    ''' </summary>
    Public Function LaunchOLAPManager() As Integer Implements ILauncher.LaunchOLAPManager
        If Parent.Specifics.FeautrueSupport.OLAP Then
            If Parent.OLAPLicense Or Parent.Specifics.Licensing.TrialMechanismDays > 0 Or Parent.Specifics.Licensing.UsesEvdaviaLicensing Then
                Return LaunchBICore("OLAP", False)
            Else
                Throw New Exception("OLAP Manager not licesned")
            End If
        Else
            Throw New Exception("OLAP is not supported by " & Parent.Specifics.WhiteLabelling.ProductName)
        End If
    End Function

    ''' <summary>
    ''' Uses the same two-step check as LaunchOLAPManager, with the ETL switch and ETLLicensed
    ''' instead.
    ''' </summary>
    Public Function LaunchETLManager() As Integer Implements ILauncher.LaunchETLManager
        If Parent.Specifics.FeautrueSupport.ETL Then
            If Parent.ETLLicensed Or Parent.Specifics.Licensing.TrialMechanismDays > 0 Or Parent.Specifics.Licensing.UsesEvdaviaLicensing Then
                Return LaunchBICore("ETL", False)
            Else
                Throw New Exception("ETL Manager not licesned")
            End If
        Else
            Throw New Exception("ETL is not supported by " & Parent.Specifics.WhiteLabelling.ProductName)
        End If
    End Function

    ''' <summary>
    ''' Opens a ReportViewer set to the parent's culture, tenant and user. Show yields a request ID,
    ''' and only a positive ID starts the engine, with -R and the ID as the module code (57 gives
    ''' -R57). Otherwise Nothing is returned, which converts to 0 for an Integer.
    ''' </summary>
    Public Function LaunchViewer() As Integer Implements ILauncher.LaunchViewer
        Dim o As New Evdavia.NET.WinUI.ReportViewer()
        With o
            .CultureCode = Parent.LanguageCode
            .TenantCode = Parent.TenantCode
            .SystemUser = Parent.SystemUser.User
        End With
        Dim lngRequestID As Long = o.Show
        o = Nothing

        If lngRequestID > 0 Then
            Return LaunchBICore("-R" & lngRequestID, False)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Both branches pass EnforceLaunchAssertions False, so the licensing modules start even with
    ''' no system user set. UsesEvdaviaLicensing selects SERIALISE over LICMAN.
    ''' </summary>
    Public Function LaunchLicenseManager() As Integer Implements ILauncher.LaunchLicenseManager
        If Parent.Specifics.Licensing.UsesEvdaviaLicensing Then
            Return LaunchBICore("SERIALISE", False, False)
        Else
            Return LaunchBICore("LICMAN", False, False)
        End If
    End Function

    ''' <summary>
    ''' The module code is -R followed by the ID, so ReportID 42 sends " -R42".
    ''' </summary>
    Public Function LaunchReport(ByVal ReportID As Long) As Integer Implements ILauncher.LaunchReport
        Return LaunchBICore("-R" & ReportID.ToString, False)
    End Function

    ''' <summary>
    ''' The -RU prefix requests the unattended run; ReportID 42 sends " -RU42".
    ''' </summary>
    Public Function LaunchReportUnattended(ByVal ReportID As Long) As Integer Implements ILauncher.LaunchReportUnattended
        Return LaunchBICore("-RU" & ReportID.ToString, False)
    End Function

    Private ReadOnly Property GetEngineEXE() As String
        Get
            Return "BICore.exe"
        End Get
    End Property

    ''' <summary>
    ''' Appends a backslash to CorePath, so a CorePath of C:\App makes GetEngineEXEWithPath return
    ''' C:\App\BICore.exe.
    ''' </summary>
    Private ReadOnly Property GetEngineEXEPath() As String
        Get
            Return Parent.CorePath & "\"
        End Get
    End Property

    Private ReadOnly Property GetEngineEXEWithPath() As String
        Get
            Return GetEngineEXEPath & GetEngineEXE
        End Get
    End Property

    Private Function BuildSessionVariableCommandLine() As String
        If Parent.Specifics.FeautrueSupport.Tenanting Then
            Return "-J{@TENANTCODE@=" & Parent.TenantCode & "} "
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Builds the engine command and, unless told otherwise, starts it. WaitUntilComplete blocks
    ''' until the process exits. EnforceLaunchAssertions False allows a launch with no user.
    ''' ShowCommand forces the input box. DontLaunchJustGetCommand builds and stores the command but
    ''' starts nothing. Returns the process ID, or 0 when no process was started.
    ''' </summary>
    Private Function LaunchBICore(ByVal ModuleCode As String, ByVal WaitUntilComplete As Boolean, Optional ByVal EnforceLaunchAssertions As Boolean = True, Optional ByVal ShowCommand As Boolean = False, Optional ByVal DontLaunchJustGetCommand As Boolean = False) As Long
        Dim strCommand As String = ""
        Dim lngModallity As Long
        Dim oVars As Interfaces.SessionVariable
        Dim DontLaunchAtAll As Boolean = False

        ' The command starts with a space and the module code; for ReportID 42 and user U1 it
        ' begins " -R42 -IU1".
        strCommand &= " " & ModuleCode

        'Most command also take a user

        If Parent.SystemUser.User > "" Then
            strCommand &= " -I" & Parent.SystemUser.User
        Else
            If EnforceLaunchAssertions Then
                Throw New Exception("Property [Integrator.SystemUser.User] must be set to before launching the application.")
            End If
        End If

        'Pass in Row Masks
        Dim strRowMask As String = RowMaskString
        ' Row masks are appended after -9 as they stand, because the dash substitution applies
        ' only to the -J block built below.
        If strRowMask > "" Then
            strCommand = strCommand & " -9" & strRowMask
        End If

        'Our command line parameters are pass are split in with special characters
        lngModallity = Parent.DatabaseConnectionDetails.ConnectionType

        Dim strConnectionParams As String = ""
        If Parent.TenantCode > "" Then
            strConnectionParams = strConnectionParams & "{TENANT_CODE=" & Parent.TenantCode & "}"
        End If
        If Parent.RepositoryCode > "" Then
            strConnectionParams = strConnectionParams & "{REPOSCODE=" & Parent.RepositoryCode & "}"
        End If
        ' A ConnectionType of 0 or below adds no DBTYPE entry.
        If lngModallity > 0 Then
            strConnectionParams = strConnectionParams & "{DBTYPE=" & lngModallity & "}"

        End If
        ' These five entries are always appended, so the -J block is never empty even when tenant,
        ' repository and language are all blank.
        strConnectionParams &= "{_privatePSWDAUTOGET=1}" & _
                                "{_privateDBSERVER=" & Parent.DatabaseConnectionDetails.Server & "}" & _
                                "{_privateDBCATALOG=" & Parent.DatabaseConnectionDetails.Catalog & "}" & _
                                "{_privateDBUSER=" & Parent.DatabaseConnectionDetails.UserName & "}" & _
                                "{_privateDBPASSWORD=" & Parent.DatabaseConnectionDetails.PasswordToPassToCore & "}"

        If Parent.LanguageCode > "" Then
            strConnectionParams = strConnectionParams & "{_publicLANGCODE=" & Parent.LanguageCode & "}"
        End If
        ' Each session variable becomes {_publicName=Value} when VisibleAsSystemVariable is set,
        ' and {_privateName=Value} otherwise, in the order that Values enumerates them.
        If Parent.SessionVariables IsNot Nothing Then
            For Each oVars In Parent.SessionVariables.Values
                If oVars.VisibleAsSystemVariable Then
                    strConnectionParams = strConnectionParams & _
                                                        "{_public" & oVars.Name & "=" & oVars.Value & "}"
                Else
                    strConnectionParams = strConnectionParams & _
                                                        "{_private" & oVars.Name & "=" & oVars.Value & "}"
                End If
            Next
        End If

        ' The substitution covers the whole block, values included, and runs before " -J" is
        ' prefixed, so the switch keeps its own dash while a server named DB-01 is sent as
        ' DB[__]01.
        strConnectionParams = Replace(strConnectionParams, "-", CMD_LINE_DASH_SUBSTITUTION)
        strConnectionParams = " -J" & strConnectionParams

        strCommand = strCommand & strConnectionParams


        Dim strExe As String = GetEngineEXEWithPath
        ' In shell debug mode, or when ShowCommand is set, the command is shown in an input box.
        ' An empty reply, including Cancel, skips the launch and returns 0. Only emptiness is
        ' checked; edited text is not used.
        If Parent.DebugSettings.ShellDebugMode Or ShowCommand Then
            DontLaunchAtAll = InputBox(strCommand, strExe & " " & strCommand, strCommand) = ""
        End If
        If Not DontLaunchAtAll Then
            Dim oApp As System.Diagnostics.Process
            Dim procID As Integer

            ' A missing engine throws even when the caller only wants the command built.
            If IO.File.Exists(strExe) Then

                'Save the last launch command
                mstrLastLaunchCommand = strExe & "<D3L!M!T3R>" & strCommand

                ' The command is stored just before this check, so callers that only need the text
                ' can read it even though nothing starts; in that case procID stays 0.
                If Not DontLaunchJustGetCommand Then
                    oApp = System.Diagnostics.Process.Start(strExe, strCommand)
                    procID = oApp.Id

                    If WaitUntilComplete Then
                        ' Polls in one-second waits until the process exits, which lets
                        ' EnsureMetaDataExists check for the metadata file only after the engine
                        ' has finished.
                        Do Until oApp.HasExited
                            oApp.WaitForExit(1000)
                        Loop
                    End If
                    oApp = Nothing
                End If

                Return procID
            Else
                Throw New Exception(strExe & " cannot be found. Please make sure it is installed on this workstation.")
            End If
        End If
        Return 0
    End Function

    ''' <summary>
    ''' These are parallel lists: the condition at each index belongs to the field at the same
    ''' index. Nothing in this class clears them, so every mask added applies to all later launches
    ''' from this instance.
    ''' </summary>
    Private marrRowMaskField As New ArrayList
    Private marrRowMaskCondition As New ArrayList

    Public Sub AddRowMask(ByVal FieldName As String, ByVal Condition As String) Implements ILauncher.AddRowMask
        ' Only the presence of a dot is checked: Orders.Region passes, Region throws, and the
        ' condition text is never validated.
        If FieldName.Contains(".") Then
            marrRowMaskField.Add(FieldName)
            marrRowMaskCondition.Add(Condition)
        Else
            Throw New Exception(String.Format("The FieldName {0} is not in in the Row Filter Condition : {1}", FieldName, Condition))
        End If
    End Sub

    ''' <summary>
    ''' Joins each pair as {ROWMASK:field}{condition}; AddRowMask("T.Region", "='N'") gives
    ''' {ROWMASK:T.Region}{='N'}, which LaunchBICore then appends after -9.
    ''' </summary>
    Private ReadOnly Property RowMaskString() As String
        Get
            Dim lngCounter As Long
            Dim objField, objCondition As Object
            Dim strRowMask As String
            If marrRowMaskField.Count > 0 Then
                strRowMask = ""
                For lngCounter = 0 To marrRowMaskField.Count - 1
                    objField = marrRowMaskField(lngCounter)
                    objCondition = marrRowMaskCondition(lngCounter)
                    strRowMask = strRowMask & "{ROWMASK:" & objField.ToString & "}{" & objCondition.ToString & "}"
                Next
                Return strRowMask
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Runs the engine with NOACTION and no user check, waits for it to exit, then throws if
    ''' evdavia.svd is still missing.
    ''' </summary>
    Public Sub EnsureMetaDataExists() Implements ILauncher.EnsureMetaDataExists
        Dim lngProcessID As Integer

        ' Nothing is launched when the file already exists; the second check can only see the new
        ' file because the launch waits for the engine to exit.
        If Not IO.File.Exists(Parent.Specifics.Repository.Path & "\evdavia.svd") Then
            lngProcessID = LaunchBICore("NOACTION", True, False)
            If Not IO.File.Exists(Parent.Specifics.Repository.Path & "\evdavia.svd") Then
                Throw New Exception("Metadata " & Parent.Specifics.Repository.Path & "\evdavia.svd could not be created")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the configured link through the shell and starts no engine; an empty link does
    ''' nothing.
    ''' </summary>
    Public Function LaunchDataDictionary() As Integer Implements ILauncher.LaunchDataDictionary
        If Parent.Specifics.WhiteLabelling.DataDictionaryLink > "" Then
            System.Diagnostics.Process.Start(Parent.Specifics.WhiteLabelling.DataDictionaryLink)
        End If
    End Function

    Public Function LaunchSecurityManager() As Integer Implements ILauncher.LaunchSecurityManager
        ' Passes False, so -BYPASSLOGON is not added.
        Return LaunchSecurityManager(False)
    End Function



    Public Function LaunchSecurityManager(ByVal BypassSecurityAdmiPassword As Boolean) As Integer Implements ILauncher.LaunchSecurityManager
        If Parent.Specifics.FeautrueSupport.SecurityManager Then

            ' Each argument is wrapped in double quotes, so a repository path containing spaces
            ' stays one argument. No dash substitution is applied here, unlike the BICore command.
            Dim strConsoleParams As String = """-REPOS=" & RepositoryConnectionString(Parent.Specifics.Repository.Path & "\evdavia.svd", Parent.Specifics.Repository.Path & "\evdavia.svd") & """"

            strConsoleParams &= " ""-APP=BICORE"""
            If Parent.TenantCode > "" Then
                strConsoleParams = strConsoleParams & " ""-TENANTCODE=" & Parent.TenantCode & """"
            End If

            If Parent.LanguageCode > "" Then
                strConsoleParams = strConsoleParams & " ""-CULTURE=" & Parent.LanguageCode & """"
            End If
            If BypassSecurityAdmiPassword Then
                strConsoleParams &= " ""-BYPASSLOGON=1"""
            End If

            Dim strDSXEXE As String
            ' Trailing backslashes are trimmed from CorePath before joining, which yields
            ' CorePath\SM\EldaTra.exe.
            strDSXEXE = IO.Path.Combine(Parent.CorePath.TrimEnd("\"c), "SM", "EldaTra.exe")
            If IO.File.Exists(strDSXEXE) Then
                Dim oProcess As System.Diagnostics.Process
                Dim lngProc As Integer
                oProcess = System.Diagnostics.Process.Start(strDSXEXE, strConsoleParams)
                lngProc = oProcess.Id
                oProcess = Nothing
                Return lngProc
            Else
                Throw New Exception(strDSXEXE & " cannot be found. Please make sure it is installed.")
            End If

        Else
            Throw New Exception("Security Manager is not supported by " & Parent.Specifics.WhiteLabelling.ProductName)
        End If
    End Function

    ''' <summary>
    ''' Mirrors LaunchSecurityManager, but is gated by Tenanting, has no bypass option, and starts
    ''' TV\ALTenantViewer.exe.
    ''' </summary>
    Public Function LaunchTenantViewer() As Integer Implements ILauncher.LaunchTenantViewer
        If Parent.Specifics.FeautrueSupport.Tenanting Then

            Dim strConsoleParams As String = """-REPOS=" & RepositoryConnectionString(Parent.Specifics.Repository.Path & "\evdavia.svd", Parent.Specifics.Repository.Path & "\evdavia.svd") & """"

            strConsoleParams &= " ""-APP=BICORE"""
            If Parent.TenantCode > "" Then
                strConsoleParams = strConsoleParams & " ""-TENANTCODE=" & Parent.TenantCode & """"
            End If

            If Parent.LanguageCode > "" Then
                strConsoleParams = strConsoleParams & " ""-CULTURE=" & Parent.LanguageCode & """"
            End If

            Dim strDSXEXE As String
            strDSXEXE = IO.Path.Combine(Parent.CorePath.TrimEnd("\"c), "TV", "ALTenantViewer.exe")
            If IO.File.Exists(strDSXEXE) Then
                Dim oProcess As System.Diagnostics.Process
                Dim lngProc As Integer
                oProcess = System.Diagnostics.Process.Start(strDSXEXE, strConsoleParams)
                lngProc = oProcess.Id
                oProcess = Nothing
                Return lngProc
            Else
                Throw New Exception(strDSXEXE & " cannot be found. Please make sure it is installed.")
            End If

        Else
            Throw New Exception("Tenanting is not supported by " & Parent.Specifics.WhiteLabelling.ProductName)
        End If
    End Function

    ''' <summary>
    ''' Builds a Jet OLEDB connection string to evdavia.svd and swaps its password token. It then
    ''' passes the string, together with the file path, to RepositoryConnectionString. The result
    ''' feeds Assertions.RequestAssertions before every request launch.
    ''' </summary>
    Private Function _ConnectionString() As String
        Dim strReturn As String

        strReturn = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                    "Data Source=" & Parent.Specifics.Repository.Path & "\evdavia.svd;" & _
                    "Jet OLEDB:Database Password=@@SVD_PASSWORD@@;"
        strReturn = strReturn.Replace("@@SVD_PASSWORD@@", "<SVD_PASSWORD>")
        Return RepositoryConnectionString(Parent.Specifics.Repository.Path & "\evdavia.svd", strReturn)
    End Function

    Friend Sub DumpResources(ByVal LangCode As String)
        ' The language code is appended straight to the module code, so en sends DUMPRESen; no
        ' user is required and the call does not wait.
        Call LaunchBICore("DUMPRES" & LangCode, False, False)
    End Sub

    Public Sub ResetTrial() Implements ILauncher.ResetTrial
        ' Runs without a user check and returns without waiting for the engine.
        Call LaunchBICore("KILLTIMEBOMB", False, False)
    End Sub

    Public Function LaunchReportRequest(ByVal RequestID As Long) As Integer Implements ILauncher.LaunchReportRequest
        ' If the assertions throw, the engine is never started.
        Assertions.RequestAssertions(_ConnectionString, RequestID)
        Return LaunchBICore("-RQ" & RequestID.ToString, False)
    End Function

    Public Function LaunchReportRequestUnattended(ByVal RequestID As Long) As Integer Implements ILauncher.LaunchReportRequestUnattended
        ' Uses the same guard as LaunchReportRequest, with the -RQU prefix, so RequestID 9 sends "
        ' -RQU9".
        Assertions.RequestAssertions(_ConnectionString, RequestID)
        Return LaunchBICore("-RQU" & RequestID.ToString, False)
    End Function

    Private mstrLastLaunchCommand As String

    Private Const COMMAND_ENCRYPT_KEY As String = "<COMMAND_ENCRYPT_KEY>"

    ''' <summary>
    ''' Builds the unattended request command with assertions enforced but no launch. It then
    ''' encrypts mstrLastLaunchCommand, which holds the executable path and the command joined by a
    ''' marker string. The encrypted value is whatever LaunchBICore last stored, so this call
    ''' depends on LaunchBICore reaching its storing step.
    ''' </summary>
    Public Function GetCommandEncrypted_LaunchReportRequestUnattended(ByVal RequestID As Long) As String Implements ILauncher.GetCommandEncrypted_LaunchReportRequestUnattended
        Dim strCommand As String

        Assertions.RequestAssertions(_ConnectionString, RequestID)

        LaunchBICore("-RQU" & RequestID.ToString, False, True, False, True)

        'Encrypting the command
        Dim oBF As New clsBlowfish
        strCommand = oBF.EncryptString(mstrLastLaunchCommand, COMMAND_ENCRYPT_KEY, False, 10)

        Return strCommand
    End Function

    Private Const ENGINE_EXE As String = "BICore"


End Class
