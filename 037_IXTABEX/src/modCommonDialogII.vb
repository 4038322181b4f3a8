Module modCommonDialogII


    Private Declare Function SHBrowseForFolder Lib "shell32" (ByRef lpbi As BROWSEINFO) As IntPtr
    Private Declare Function SHGetPathFromIDList Lib "shell32" (ByVal pidl As IntPtr, ByVal pszPath As System.Text.StringBuilder) As Integer
    Private Declare Function SHGetSpecialFolderLocation Lib "shell32" (ByVal hwndOwner As IntPtr, ByVal nFolder As Integer, ByRef pidl As IntPtr) As Integer
    Private Declare Sub CoTaskMemFree Lib "ole32" (ByVal pv As IntPtr)
    Private Declare Function lstrcat Lib "kernel32" Alias "lstrcatA" (ByVal lpString1 As String, ByVal lpString2 As String) As Long
    ''' <summary>
    ''' cbRemoteName carries the buffer length in and the needed length out.
    ''' </summary>
    Private Declare Function WNetGetConnection Lib "mpr.dll" Alias "WNetGetConnectionA" (ByVal lpszLocalName As String, ByVal lpszRemoteName As String, ByRef cbRemoteName As Integer) As Integer

    Private Const MAX_PATH As Integer = 260

    'The following constants are used for the "Files and Folder" dialog
    'Only return file system directories.  If the user selects
    'folders that are not part of the file system, the OK button is
    'grayed.
    Private Const BIF_RETURNONLYFSDIRS As Short = &H1S

    'If the user selects a domain, then the OK button is grayed.
    Private Const BIF_DONTGOBELOWDOMAIN As Short = &H2S

    'Include a status area in the dialog box, the callback function can
    'set the status text by sending messages to the dialog box.
    Private Const BIF_STATUSTEXT As Short = &H4S

    'Only return file system ancestors.  If the user selects
    'folder that is not part of the file system, the OK button is
    'grayed.
    Private Const BIF_RETURNFSANCESTORS As Short = &H8S

    'Include an edit control in the browse dialog box that allows the
    'user to type the name of an item.
    Private Const BIF_EDITBOX As Short = &H10S

    'If the user types in a name into the edit control, the OK button
    'is initially grayed.  It is time to have your application validate
    'that name.  Strange, since there is no callback message that allows
    'the application to check.
    Private Const BIF_VALIDATE As Short = &H20S

    'Use the new user interface.  Setting this flag will provide the user
    'with a larger dialog box that can be resized.
    Private Const BIF_USENEWUI As Short = &H40S

    'Only return computers.  If the user selects anything other
    'than a computer, the OK button is grayed.
    Private Const BIF_BROWSEFORCOMPUTER As Short = &H1000S

    'Only return printers.  If the user selects anything other
    'than a printer, the OK button is grayed.
    Private Const BIF_BROWSEFORPRINTER As Short = &H2000S

    'Show files in the "browse folders".
    'To use this option, one must set BIF_USENEWUI.
    'This flag is only available with BIF_USENEWUI.
    Private Const BIF_BROWSEINCLUDEFILES As Short = &H4000S

    'Display special folder, My Network Places.  This is a special CSIDL
    'folder that does not appear in a Windows Explorer tree by default,
    'but it may appear in the "My Computer" folder if the user has added
    'it. Therefore, your application cannot assume that it is
    'available. Several possible examples include the case where this
    'special folder does not exist on the user's computer, or the
    'special folder is inaccessible. Therefore, in setting up this
    'special CSIDL option, always make sure you consider all
    'possibilities, including allowing the user to enter the
    'information in manually. Use unchecked APIs in "shell32.dll" such
    'as the SHBrowseForFolder, SHGetSpecialFolderLocation, and the
    'DoeditBox APIs.

    'Network_Neighborhood	[identifier] = 18
    Private Const CSIDL_NETWORK As Long = CLng(18)

    Private Delegate Function BrowseCB(ByVal hWnd As IntPtr, ByVal uMsg As Integer, ByVal lParam As Integer, ByVal lpData As Integer) As Integer

    ''' <summary>
    ''' Field order mirrors the shell's BROWSEINFO layout because the structure is passed by
    ''' reference to SHBrowseForFolder. Reordering or adding fields breaks the call.
    ''' </summary>
    Private Structure BROWSEINFO
        Dim hwndOwner As IntPtr
        Dim pidlRoot As IntPtr
        Dim pszDisplayName As String
        Dim lpszTitle As String
        Dim ulFlags As Integer
        Dim lpfn As BrowseCB
        Dim lParam As IntPtr
        Dim iImage As Integer
    End Structure

    ''' <summary>
    ''' These are kept across GetFileName calls for the life of the process, so the next Open dialog
    ''' preselects the file last chosen.
    ''' </summary>
    Private LastFileName As String
    Private LastDir As String

    ''' <summary>
    ''' Returns Nothing when the user cancels. The default flag allows only file-system folders, and
    ''' MapToUNC rewrites a mapped network drive into its share path.
    ''' </summary>
    Public Function GetUserSelectPath(ByVal Title As String, ByVal OwnerWindowHWND&, Optional ByVal BIF_Flags As Long = BIF_RETURNONLYFSDIRS, Optional ByVal MapToUNC As Boolean = False) As String

        Dim stbPath As System.Text.StringBuilder, lngIDL As Long, udtBI As BROWSEINFO, strPath$

        With udtBI
            .hwndOwner = OwnerWindowHWND
            .lpszTitle = Title
            .ulFlags = BIF_Flags
        End With
        ' Blocks until the dialog closes. A zero pointer means the user cancelled.
        lngIDL = SHBrowseForFolder(udtBI)

        If lngIDL Then
            stbPath = New System.Text.StringBuilder(MAX_PATH)
            SHGetPathFromIDList(lngIDL, stbPath)
            CoTaskMemFree(New IntPtr(lngIDL))
            strPath = stbPath.ToString
            If MapToUNC Then strPath = PathToUNC(strPath)
            GetUserSelectPath = strPath
        End If

    End Function

    ''' <summary>
    ''' Roots the dialog at the network folder and accepts only computers. Returns the bare display
    ''' name, or Nothing on cancel or when the network folder cannot be obtained.
    ''' </summary>
    Private Function GetBrowseNetworkWorkstation(ByVal hwnd As Long) As String
        '-- Displays the standard Microsoft "Browse for Folder" dialog box, but
        '   lists Available machines on your Network in the Share. Returns
        '   the selected machine's name.

        Dim sBuffer As String 'Receing String Buffer
        Dim lResult As Long 'Result From SHGetSpecialFolderLocation
        Dim iNull As Integer
        Dim lpIDList As IntPtr 'Long Pointer to ID List (PIDL) system
        Dim udtBrowseInfo As BROWSEINFO 'API's BrowseInfo Structure
        Dim Message As String

        lResult = SHGetSpecialFolderLocation(hwnd, CSIDL_NETWORK, lpIDList)
        If lResult = 0 Then
            'We Retrieved the Network Special Folder OK so display it
            Message = "Select a network computer."
            '----------------------------------------------------------------------
            'load the browse info (BROWSEINFO )structure with the required data
            '----------------------------------------------------------------------
            With udtBrowseInfo
                .pidlRoot = lpIDList 'Placing Variable lpIDList into the structure
                'sets the root to Network Neighborhood
                .pszDisplayName = Space(MAX_PATH) 'Receiving Dir Name
                '-- Then Set the Message Title
                .lpszTitle = Message
                ' -- return only if a computer is selected
                .ulFlags = BIF_BROWSEFORCOMPUTER
            End With
            '-- Show the Browse for Folder dialog
            Dim lpSelected As IntPtr = SHBrowseForFolder(udtBrowseInfo)
            If lpSelected <> IntPtr.Zero Then
                '-- Only look at the display name
                GetBrowseNetworkWorkstation = udtBrowseInfo.pszDisplayName
                CoTaskMemFree(lpSelected)
            End If
            ' The root PIDL must stay valid while the dialog runs, so it is freed only after
            ' SHBrowseForFolder returns.
            CoTaskMemFree(lpIDList)
        End If

    End Function

    Public Function UserSelectMachine(ByVal hwnd As Long) As String

        Dim strMachine As String

        strMachine = GetBrowseNetworkWorkstation(hwnd)
        UserSelectMachine = strMachine

    End Function

    ''' <summary>
    ''' A letter with no drive behind it reports NoRootDirectory, so PathToUNC leaves such paths
    ''' unchanged.
    ''' </summary>
    Private Function DriveType(ByVal strDriveName As String) As System.IO.DriveType

        DriveType = My.Computer.FileSystem.GetDriveInfo(strDriveName).DriveType

    End Function

    ''' <summary>
    ''' Mode must be exactly "OPEN" or "SAVE" in upper case to get a file name back. Cancelling
    ''' returns Nothing.
    ''' </summary>
    Public Function GetFileName(ByVal Mode As String, Optional ByVal Filter As String = "", _
                                Optional ByVal InitialDir As String = "", _
                                Optional ByVal DialogTitle As String = "", _
                                Optional ByVal DefaultExt As String = "", _
                                Optional ByVal DefaultFileName As String = "", _
                                Optional ByVal MapToUNC As Boolean = False) As Object

        Dim frmCommon As frmCommonDialog, dlgOpen As System.Windows.Forms.OpenFileDialog
        frmCommon = New frmCommonDialog()

        ' An empty DefaultFileName keeps the previously chosen file as the preselection.
        If Not DefaultFileName = "" Then
            LastFileName = DefaultFileName
        End If

        If Not InitialDir = "" Then
            LastDir = InitialDir
        End If

        With frmCommon.openDialog
            .Filter = Filter
            .FileName = DefaultFileName
            If Not DefaultExt = "" Then
                .DefaultExt = DefaultExt
            End If
            If Not DialogTitle = "" Then
                .Title = DialogTitle
            End If
            If Not InitialDir = "" Then
                .InitialDirectory = InitialDir
            End If
            ' This overwrites the FileName set above. LastFileName equals DefaultFileName when one
            ' was passed, otherwise it holds the last pick.
            .FileName = LastFileName

            Select Case Mode
                Case "OPEN"
                    .CheckPathExists = True
                    .CheckFileExists = True
                    .ReadOnlyChecked = False
                    ' Restores the process's current directory after the dialog, so browsing does
                    ' not change where relative paths resolve.
                    .RestoreDirectory = True
                    .ShowReadOnly = False

                    If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        LastFileName = .FileName
                        If MapToUNC Then
                            LastFileName = PathToUNC(LastFileName)
                        End If
                        LastDir = .InitialDirectory
                        GetFileName = LastFileName
                    Else
                        GetFileName = Nothing
                    End If
                Case "SAVE"
                    .CheckFileExists = False
                    If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        GetFileName = .FileName
                        If MapToUNC Then GetFileName = PathToUNC(.FileName)
                    Else
                        GetFileName = Nothing
                    End If
            End Select
        End With
        dlgOpen = Nothing
        frmCommon.Close()
        frmCommon.Dispose()
        frmCommon = Nothing

    End Function

    ''' <summary>
    ''' Only drive-letter paths on a network drive are rewritten. Local, UNC and relative paths come
    ''' back trimmed but otherwise unchanged. For example, "Z:data\a.txt" with Z: mapped to
    ''' \\server\share gives "\\server\share\data\a.txt". Errors from the share lookup propagate to
    ''' the caller.
    ''' </summary>
    Public Function PathToUNC(ByVal Path As String) As String

        Dim strDriveLetter As String, strPath As String, strUNCPath As String

        Path = Trim(Path)
        If Mid(Path, 2, 1) = ":" Then
            strDriveLetter = Left(Path, 2)
            If DriveType(strDriveLetter) = System.IO.DriveType.Network Then
                strPath = Mid(Path, 3)
                ' This makes "Z:data" and "Z:\data" both yield the share followed by "\data".
                If Not Left(strPath, 1) = "\" Then
                    strPath = "\" & strPath
                End If
                strUNCPath = GetUNCPathOFDriveLetter(strDriveLetter)
                Path = strUNCPath & strPath
            End If
        Else
            Path = Path
        End If
        Return Path

    End Function

    Private Function GetUNCPathOFDriveLetter(ByVal strDriveLetter As String) As String

        Dim i As Long, strLocal As String, strAns As String, strN As Long, lngRetVal As Long

        strLocal = strDriveLetter
        ' A 1000-character space-filled buffer, whose length strN passes as the capacity the call
        ' may fill.
        strAns = New System.Text.StringBuilder().Insert(0, " ", 1000).ToString
        strN = Len(strAns)
        lngRetVal = WNetGetConnection(strLocal, strAns, strN)
        Select Case lngRetVal
            Case 0
                'SUCCESS
            Case 1200
                GetUNCPathOFDriveLetter = "Bad Device"
            Case 1201
                GetUNCPathOFDriveLetter = "Connection Un-Available"
            Case 1208
                GetUNCPathOFDriveLetter = "Extended Error"
            Case 234
                GetUNCPathOFDriveLetter = "More Data"
            Case 50
                GetUNCPathOFDriveLetter = "Feature not Supported"
            Case 1203
                GetUNCPathOFDriveLetter = "No Network Available or Bad Path"
            Case 1222
                GetUNCPathOFDriveLetter = "No Network Available"
            Case 2250
                GetUNCPathOFDriveLetter = "Not Connected"
        End Select
        If Not lngRetVal = 0 Then
            ' Every nonzero code raises, including codes not listed above, which get no message
            ' from that table.
            Err.Raise(vbObjectError, "GetUNCPath", GetUNCPathOFDriveLetter)
        Else
            ' The API null-terminates the share name inside the padded buffer, so cutting at the
            ' first null drops the padding. Without a null the buffer is returned as is.
            i = InStr(strAns, vbNullChar)
            If i > 0 Then
                strAns = Left(strAns, i - 1)
            End If
            GetUNCPathOFDriveLetter = strAns
        End If

    End Function
End Module
