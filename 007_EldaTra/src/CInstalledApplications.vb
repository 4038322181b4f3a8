''' <summary>
''' Detects a fixed set of related installations and keeps their details in two parallel lists that
''' must stay index-aligned: gListApplications holds each eInstallations id, and gListDetails holds
''' a matching ArrayList read by eDetails positions. The constructor fills both lists once by
''' probing a COM object, ini files in this application's base directory, and the base directory
''' itself. Every add the constructor makes goes through AddApplication, which also reads a Conn
''' value from the installation's own ini file. The public members then look entries up either by
''' id, through IndexOf on the first list, or by position, such as a list box row filled by
''' LoadListbox.
''' </summary>
Public Class CInstalledApplications

#Region "Constants"

    Const Const_INISectionName As String = "Publisher"
    Const Const_INIConnSettingName As String = "Conn"

#End Region

#Region "Enums"

    Enum eInstallations
        Engine = 1
        RequestServer = 2
        WebReporting = 3
        SecurityManager = 4
    End Enum

    Private Enum eDetails
        DisplayName = 0
        DisplayVersion = 1
        InstallLocation = 2
        IniFileName = 3
    End Enum

#End Region

#Region "Variables"

    ''' <summary>
    ''' Element i here is the id for element i of gListDetails, so both lists must always be
    ''' appended together.
    ''' </summary>
    Dim gListApplications As New List(Of Integer)
    ''' <summary>
    ''' Each ArrayList holds DisplayName, DisplayVersion and InstallLocation at positions 0 to 2;
    ''' entries from AddApplication add the Conn ini value at position 3, which eDetails.IniFileName
    ''' indexes.
    ''' </summary>
    Dim gListDetails As New List(Of ArrayList)

#End Region

#Region "New"

    Public Sub New()
        LoadInstalledApplicationsByName()
    End Sub

#End Region

#Region "Procedures"

    ''' <summary>
    ''' Appends to both lists only when the registry key yields a non-empty DisplayName, which keeps
    ''' them aligned.
    ''' </summary>
    Private Sub GetAndAddApplication(ByVal KeyName As String, ByVal ApplicationEnumId As CInstalledApplications.eInstallations)
        Dim ALApplication As ArrayList = GetKeyDetailsArray(KeyName)
        If Not IsNothing(ALApplication) Then
            gListApplications.Add(ApplicationEnumId)
            gListDetails.Add(ALApplication)
        End If
    End Sub

    Private Function GetKeyDetailsArray(ByVal KeyName As String) As ArrayList

        Dim ALKeyDetails As New ArrayList
        Dim rk As Microsoft.Win32.RegistryKey

        Try
            ' If the subkey is missing, rk is Nothing and the next line throws; the empty Catch
            ' leaves the list empty, so the method returns Nothing.
            rk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(My.Settings.InstalledApplicationsRegistryKeyLocation & "\" & KeyName)
            ALKeyDetails.Add(rk.GetValue("DisplayName"))
            ALKeyDetails.Add(rk.GetValue("DisplayVersion"))
            ALKeyDetails.Add(rk.GetValue("InstallLocation"))
            rk.Close()
            rk = Nothing
        Catch ex As Exception
        End Try

        ' A key that exists but has no DisplayName also yields Nothing, so the caller skips it.
        If ALKeyDetails.Count > 0 Then
            If Not String.IsNullOrEmpty(ALKeyDetails.Item(0)) Then
                Return ALKeyDetails
            End If
        End If

        Return Nothing
    End Function

#Region "- Load Installed Applications"

    ''' <summary>
    ''' Scans every subkey under the configured registry location and adds only those whose
    ''' DisplayName matches a configured name; it passes an empty ini file name, so AddApplication
    ''' looks for the ini file at the bare install location.
    ''' </summary>
    Private Sub LoadInstalledApplicationsByLooping()
        Dim rk As Microsoft.Win32.RegistryKey
        Dim RegKey As Microsoft.Win32.RegistryKey
        Dim str As String()
        Dim strDisplayNameKeyVal As String
        Dim ApplicationId As Integer
        Dim i As Integer

        rk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(My.Settings.InstalledApplicationsRegistryKeyLocation)

        str = rk.GetSubKeyNames

        For i = 0 To str.Length - 1
            RegKey = rk.OpenSubKey(str(i), False)

            strDisplayNameKeyVal = RegKey.GetValue("DisplayName")

            If NameInApplicationList(strDisplayNameKeyVal, ApplicationId) Then
                AddApplication(ApplicationId, strDisplayNameKeyVal, RegKey.GetValue("DisplayVersion"), RegKey.GetValue("InstallLocation"), "")

            End If

        Next i

    End Sub

#End Region

    ''' <summary>
    ''' Maps a display name to its id through the ByRef argument; SecurityManager has no case here,
    ''' so only the other three can match, and on no match ApplicationId is left unchanged.
    ''' </summary>
    Private Function NameInApplicationList(ByVal Name As String, ByRef ApplicationId As eInstallations) As Boolean
        Select Case Name
            Case My.Settings.DisplayName_Engine
                ApplicationId = eInstallations.Engine
                Return True
            Case My.Settings.DisplayName_RequestServer
                ApplicationId = eInstallations.RequestServer
                Return True
            Case My.Settings.DisplayName_WebReporting
                ApplicationId = eInstallations.WebReporting
                Return True

            Case Else
                Return False
        End Select
    End Function

#Region "- Added based on speed"

    ''' <summary>
    ''' Loads installed applications searching for a specific key, version and installation location
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadInstalledApplicationsByName()
        Dim obj As Object
        Dim strINIFullPathName As String

        Try
            ' The Engine counts as installed only if its COM class can be created; obj.Path is
            ' read late-bound as its install location, and any failure is swallowed, so Engine is
            ' simply not listed.
            obj = CreateObject(My.Settings.COMName_Engine)
            If Not IsNothing(obj) Then
                AddApplication(eInstallations.Engine, My.Settings.DisplayName_Engine, "", obj.Path, Me.GetINIFileName(eInstallations.Engine))
                ReleaseCOMObject(obj)
            End If
        Catch ex As Exception
        End Try

        ' RequestServer and WebReporting are detected by an ini file beside this application,
        ' whose Publisher section's Path setting gives their install location.
        strINIFullPathName = System.AppDomain.CurrentDomain.BaseDirectory & "RequestServer.ini"
        If System.IO.File.Exists(strINIFullPathName) Then
            Dim INI As CINIFile = New CINIFile(strINIFullPathName)
            Dim path As String = INI.Setting("Path", Const_INISectionName)
            INI = Nothing
            AddApplication(eInstallations.RequestServer, My.Settings.DisplayName_RequestServer, "", path, GetINIFileName(eInstallations.RequestServer))

        End If

        strINIFullPathName = System.AppDomain.CurrentDomain.BaseDirectory & "WebReporting.ini"
        If System.IO.File.Exists(strINIFullPathName) Then
            Dim INI As CINIFile = New CINIFile(strINIFullPathName)
            Dim path As String = INI.Setting("Path", Const_INISectionName)
            INI = Nothing
            AddApplication(eInstallations.WebReporting, My.Settings.DisplayName_WebReporting, "", path, GetINIFileName(eInstallations.WebReporting))
        End If

        ' SecurityManager is always added, with this application's own base directory as its
        ' location.
        AddApplication(eInstallations.SecurityManager, My.Settings.DisplayName_SecurityManager, "", GetApplicationLocation(), GetINIFileName(eInstallations.SecurityManager))
    End Sub

    ''' <summary>
    ''' Takes the reference ByRef so the caller's variable is cleared; FinalReleaseComObject drops
    ''' any remaining wrapper count to zero before a forced collection.
    ''' </summary>
    Sub ReleaseCOMObject(ByRef objCOM As Object)
        If objCOM Is Nothing Then
            Exit Sub
        Else
            System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objCOM)
            objCOM = Nothing
            System.GC.Collect()
        End If
    End Sub

    Private Sub AddApplication(ByVal ApplicationId As eInstallations, ByVal DisplayName As String, ByVal DisplayVersion As String, _
                               ByVal InstallLocation As String, ByVal IniFileName As String)
        Dim AR As ArrayList
        Dim strSQLConn As String = ""

        ' The id is appended before anything can fail, and the details below are always appended
        ' too, so the two lists stay the same length.
        gListApplications.Add(ApplicationId)
        AR = New ArrayList
        AR.Add(DisplayName)
        AR.Add(DisplayVersion)
        AR.Add(InstallLocation)

        Dim iniApp As CINIFile
        Try
            ' No separator is inserted, so InstallLocation must end with one: a location of
            ' C:\App\ and a file X.ini give C:\App\X.ini. A missing file makes CINIFile throw,
            ' which leaves strSQLConn empty.
            iniApp = New CINIFile(InstallLocation & IniFileName)
            strSQLConn = iniApp.Setting(Const_INIConnSettingName, Const_INISectionName)

        Catch ex As Exception
        Finally
            iniApp = Nothing
        End Try
        ' Position 3 therefore always holds the Conn value from the Publisher section, or an empty
        ' string.
        AR.Add(strSQLConn)
        gListDetails.Add(AR)
        AR = Nothing
    End Sub

#End Region

    ''' <summary>
    ''' Row i of the list box matches index i of both lists, showing "Name (value)" with the
    ''' position-3 value, or the fixed text SQL SVD when SQLMode is set.
    ''' </summary>
    Public Sub LoadListbox(ByRef List As ListBox, Optional ByVal SQLMode As Boolean = False)
        Dim i As Integer
        List.Items.Clear()
        For i = 0 To gListApplications.Count - 1
            List.Items.Add(gListDetails(i)(eDetails.DisplayName) & " (" & IIf(SQLMode, "SQL SVD", gListDetails(i)(eDetails.IniFileName)) & ")")
        Next
        List.Refresh()
    End Sub

    Public Function IsApplicationInstalled(ByVal AppId As eInstallations) As Boolean
        Return gListApplications.Contains(AppId)
    End Function

    ''' <summary>
    ''' Returns the position-3 entry, the Conn value AddApplication read, or an empty string when
    ''' the id is not in the list.
    ''' </summary>
    Public Function GetSVDLocation(ByVal AppId As eInstallations) As String
        Dim i As Integer
        i = gListApplications.IndexOf(AppId)
        If i >= 0 Then
            Return gListDetails(i)(eDetails.IniFileName)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' LoadInstalledApplicationsByName uses this as the SecurityManager location.
    ''' </summary>
    Public Function GetApplicationLocation() As Object
        Return System.AppDomain.CurrentDomain.BaseDirectory
    End Function

    Public Function GetApplicationLocation(ByVal AppId As eInstallations) As String
        Dim i As Integer
        i = gListApplications.IndexOf(AppId)
        If i >= 0 Then
            Return gListDetails(i)(eDetails.InstallLocation)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' A negative index, such as a list box with no selection, gives an empty string; an index at
    ''' or past the count throws.
    ''' </summary>
    Public Function GetApplicationLocation(ByVal Index As Integer) As String

        If Index >= 0 Then
            Return gListDetails(Index)(eDetails.InstallLocation)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' The Integer id is converted to its string form, so RequestServer gives "2"; an out-of-range
    ''' index throws.
    ''' </summary>
    Public Function GetApplicationId(ByVal Index As Integer) As String

        Return gListApplications(Index)
    End Function


    ''' <summary>
    ''' Joins the stored location to the file name from settings, again relying on a trailing
    ''' separator in the location.
    ''' </summary>
    Public Function GetINIFullPath(ByVal AppId As eInstallations) As String
        Dim i As Integer
        i = gListApplications.IndexOf(AppId)
        If i >= 0 Then
            Return gListDetails(i)(eDetails.InstallLocation) & GetINIFileName(AppId)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' An id outside the four cases returns an empty string; GetDisplayName follows the same rule.
    ''' </summary>
    Public Function GetINIFileName(ByVal AppId As eInstallations) As String
        Dim st As String = ""
        Select Case AppId
            Case eInstallations.Engine
                st = My.Settings.INI_FileName_Engine
            Case eInstallations.RequestServer
                st = My.Settings.INI_FileName_RequestServer
            Case eInstallations.WebReporting
                st = My.Settings.INI_FileName_WebReporting
            Case eInstallations.SecurityManager
                st = My.Settings.INI_FileName_SecurityManager
        End Select
        Return st
    End Function

    Public Function GetDisplayName(ByVal AppId As eInstallations) As String
        Dim st As String = ""
        Select Case AppId
            Case eInstallations.Engine
                st = My.Settings.DisplayName_Engine
            Case eInstallations.RequestServer
                st = My.Settings.DisplayName_RequestServer
            Case eInstallations.WebReporting
                st = My.Settings.DisplayName_WebReporting
            Case eInstallations.SecurityManager
                st = My.Settings.DisplayName_SecurityManager
        End Select
        Return st
    End Function

#End Region

End Class
