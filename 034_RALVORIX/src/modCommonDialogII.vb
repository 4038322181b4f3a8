Friend Module modCommonDialogII

#Region "Variables et Déclaration des constantes"

    Private Const MAX_PATH As Integer = 260
    Private Const CSIDL_NETWORK As Long = 18

    'Constantes pour les fonctions de parcours
    Private Const BIF_RETURNONLYFSDIRS As Short = &H1
    Private Const BIF_DONTGOBELOWDOMAIN As Short = 2
    Private Const BIF_STATUSTEXT As Short = 4
    Private Const BIF_RETURNFSANCESTORS As Short = 8
    Private Const BIF_EDITBOX As Short = 16
    Private Const BIF_VALIDATE As Short = 32
    Private Const BIF_USENEWUI As Short = 64
    Private Const BIF_BROWSEFORCOMPUTER As Short = 4096 '=&H1000
    Private Const BIF_BROWSEFORPRINTER As Short = 8192 '=&H2000

    'Pour voir les fichiers,
    '(Windows 98 ou supérieur, Internet Explorer 3 ou supérieur)
    Private Const BIF_BROWSEINCLUDEFILES As Short = 16384  '=&H4000
    Private LastFullSelectedPathForOFile As String
    Private LastFileNameForOFile As String
#End Region

#Region "Paramètres PUBLIC"

#End Region

#Region "Fonctions PRIVEES"
    Private Declare Function SHBrowseForFolder Lib "shell32" (ByRef lpbi As BROWSEINFO) As IntPtr
    Private Declare Function SHGetPathFromIDList Lib "shell32" (ByVal pidl As IntPtr, ByVal pszPath As System.Text.StringBuilder) As Integer
    Private Declare Function SHGetSpecialFolderLocation Lib "shell32" (ByVal hwndOwner As IntPtr, ByVal nFolder As Integer, ByRef pidl As IntPtr) As Integer
    Private Declare Sub CoTaskMemFree Lib "ole32" (ByVal pv As IntPtr)
#End Region
    Private Declare Function lstrcat Lib "kernel32" Alias "lstrcatA" (ByVal lpString1 As String, ByVal lpString2 As String) As Long
    Private Delegate Function BrowseCB(ByVal hWnd As IntPtr, ByVal uMsg As Integer, ByVal lParam As Integer, ByVal lpData As Integer) As Integer
    Private Declare Function WNetGetConnection Lib "mpr.dll" Alias "WNetGetConnectionA" (ByVal lpszLocalName As String, ByVal lpszRemoteName As String, ByRef cbRemoteName As Integer) As Integer

#Region "Structure"
    Private Structure BROWSEINFO
        Public hwndOwner As IntPtr
        Public pidlRoot As IntPtr
        Public pszDisplayName As String
        Public lpszTitle As String
        Public ulFlags As Integer
        Public lpfn As BrowseCB
        Public lParam As IntPtr
        Public iImage As Integer
    End Structure

#End Region

#Region "Fonctions PUBLIC"

    ''' <summary>
    ''' The default flag limits the choice to file-system folders. The function returns Nothing when
    ''' no pidl comes back.
    ''' </summary>
    Public Function GetUserSelectPath(ByVal Title As String, ByVal OwnerWindowHWND As Long, Optional ByVal BIF_Flags As Long = BIF_RETURNONLYFSDIRS, Optional ByVal MapToUNC As Boolean = False) As String
        '
        'Description:   
        '   ** Displays a Windows 95/98 Browse for Folder Dialog Box by calling the SHBrowseForFolder API
        '   and returns the full path to the fully qualified folder, if one was selected by the user

        Dim sTitle As String             'A message to be displayed to the user in the browseing dialog box.
        Dim bi As BROWSEINFO             'A BROWSEINFO structure that contains parameters of the browse
        Dim ListPtr As Long              'Will contain the pointer to the ITEMIDLIST structure of the selected folder, if any
        Dim sPath As String              'Will the buffer containing the full path of the selected folder
        Dim isResult As Integer          'Return value of the SHGetPathFromIDList function
        Dim lPos As Integer              'Will contain the null-terminating character position inside the returned string
        Dim BuffPath As System.Text.StringBuilder

        'DONE 1   Initialise the user directive string
        sTitle = Title

        'DONE 2   Initialise the BROWSEINFO structure
        bi.hwndOwner = OwnerWindowHWND
        bi.lpszTitle = sTitle
        bi.ulFlags = BIF_Flags

        ' ListPtr= -1 if button Cancel is clicked, 0 when OK is clicked and there is no 
        '            valid path is selected
        '          ListPtr = pointer to ITEMIDLIST if valid folder was selected by the user
        ListPtr = SHBrowseForFolder(bi)

        'Test if a folder was selected by the user
        'DONE 8   Was a folder selected by the user?

        '      Yes
        '             Extract the path from the ITEMIDLIST
        '             Map the path to UNC if necessary
        '             Return the selected UNC folder path
        '      Else
        '   No
        '      Exit the function

        ' ListPtr= -1 if button Cancel is clicked, 0 when OK is clicked and there is no valid path is selected
        '          ListPtr = pointer to ITEMIDLIST if valid folder was selected by the user
        If Not (ListPtr = 0) Then

            ' The capacity is MAX_PATH because SHGetPathFromIDList writes up to that many
            ' characters.
            BuffPath = New System.Text.StringBuilder(MAX_PATH)
            SHGetPathFromIDList(ListPtr, BuffPath)               'Retrieve the full folder path
            CoTaskMemFree(New IntPtr(ListPtr))                   'Release the ITEMIDLIST returned by the dialog

            sPath = BuffPath.ToString                           'Extract a String from the null terminated string

            'Mapped to UNC
            If (MapToUNC) Then sPath = PathToUNC(sPath)        'Convert this string pathname to UNC form, if necessary

            Return (sPath)                                ' Return the selected UNC folder path

        End If

    End Function

    Private Function GetBrowseNetworkWorkstation(ByVal hwnd As Long) As String

        Dim sAns As String
        Dim bi As BROWSEINFO
        Dim sFindComputer As String
        Dim lPIDL As Long
        Dim ListPtr As IntPtr
        Dim isret As Integer

        ' The shell allocates the network-root pidl only when the call returns 0. That is why it
        ' is freed inside this If and nowhere else.
        isret = SHGetSpecialFolderLocation(CType(hwnd, IntPtr), CSIDL_NETWORK, ListPtr)
        lPIDL = ListPtr
        If (isret = 0) Then

            sFindComputer = "Select a network computer."
            bi.pidlRoot = lPIDL
            ' The buffer is allocated ahead so the dialog has room to write the chosen computer's
            ' display name.
            bi.pszDisplayName = Space(MAX_PATH)
            bi.lpszTitle = sFindComputer
            bi.ulFlags = BIF_BROWSEFORCOMPUTER

            Dim pidlSel As IntPtr = SHBrowseForFolder(bi)
            If (pidlSel <> IntPtr.Zero) Then
                sAns = bi.pszDisplayName
            End If
            CoTaskMemFree(pidlSel)
            CoTaskMemFree(lPIDL)
        End If

        ' This returns Nothing if the network root could not be obtained or the user cancelled.
        Return (sAns)
    End Function

    Public Function UserSelectMachine(ByVal hwnd As Long) As String
        '
        ' Select a Machine on the network.
        ' Return machine name.
        '
        Dim sAns As String
        sAns = GetBrowseNetworkWorkstation(hwnd)

        Return sAns
    End Function

    Private Function DriveType(ByVal strDriveName As String) As IO.DriveType
        Return My.Computer.FileSystem.GetDriveInfo(strDriveName).DriveType
    End Function

    Public Function GetFileName(ByVal Mode As String, Optional ByVal Filter As String = "", Optional ByVal InitialDir As String = "", Optional ByVal DialogTitle As String = "", Optional ByVal DefaultExt As String = "", Optional ByVal DefaultFileName As String = "", Optional ByVal MapToUNC As Boolean = False)
        '
        ' Description:   
        '   Use to pop up a Browse for file dialog. 
        '   This dialog can be used like the OpenFileDialog or SaveFileDialog
        '   controls.
        '
        ' Argument:
        '   Mode:       Can be "OPEN" or "SAVE"
        '   Filter:     Text indicating which filetypes to display.  Ex: "Database Files (*.mdb)|*.mdb"
        '   InitialDir: Initial directory to start searching in
        '   DialogTitle:    Title to show in the title bar
        '   DefaultExt: The default filename extension
        '   DefaultFileName:    The default filename to return if the OK button is pressed.
        '   MapToUNC:   Whether to return a UNC path and filename if one is selected
        '
        ' Returns:  The name of the file selected, or Null if the Cancel button Was pressed

        Dim t As New frmCommonDialog
        Dim cd As OpenFileDialog

        ' Disregard default file name, it if is empty ...
        '
        If (DefaultFileName <> "") Then LastFileNameForOFile = DefaultFileName 'Rather than it's complete path ...

        'Disregard initial directory if it is empty ...
        '
        If (InitialDir <> "") Then LastFullSelectedPathForOFile = InitialDir

        With t.openDialog
            cd = t.openDialog
            cd.Filter = Filter
            cd.FileName = DefaultFileName
            If (DefaultExt <> "") Then cd.DefaultExt = DefaultExt
            If (DialogTitle <> "") Then cd.Title = DialogTitle
            If (InitialDir <> "") Then cd.InitialDirectory = InitialDir
            ' This replaces the FileName set just above with the remembered name. With an empty
            ' DefaultFileName, the last opened file is prefilled.
            cd.FileName = LastFileNameForOFile

            Select Case Mode

                Case "OPEN"

                    cd.CheckPathExists = True
                    cd.CheckFileExists = True
                    cd.ReadOnlyChecked = False
                    ' The process's current directory is put back after the dialog closes,
                    ' whatever folder the user browsed to.
                    cd.RestoreDirectory = True
                    cd.ShowReadOnly = False ' Adjust/control these flags as Then Project beckons ...

                    If (cd.ShowDialog = DialogResult.OK) Then 'Meaning the user didn't press "Annuler (Cancel)"

                        LastFileNameForOFile = cd.FileName

                        ' The remembered name is stored in UNC form when MapToUNC is set, so the
                        ' next call's prefill also uses UNC form.
                        If (MapToUNC) Then LastFileNameForOFile = PathToUNC(LastFileNameForOFile)

                        ' This stores the InitialDirectory property as it was set, not the folder
                        ' of the chosen file.
                        LastFullSelectedPathForOFile = cd.InitialDirectory

                        GetFileName = LastFileNameForOFile

                    Else
                        GetFileName = Nothing
                    End If

                ' In SAVE mode the chosen name is returned, or Nothing on Cancel. Any
                ' other Mode value shows no dialog and returns Nothing.
                Case "SAVE"
                    cd.CheckFileExists = False
                    If (cd.ShowDialog = DialogResult.OK) Then
                        GetFileName = cd.FileName
                        If (MapToUNC) Then GetFileName = PathToUNC(cd.FileName)
                    Else
                        GetFileName = Nothing
                    End If
            End Select
        End With

        cd = Nothing

        ' A new form is created, then closed and disposed on every call, including after Cancel.
        t.Close()
        t.Dispose()
        t = Nothing

    End Function

    Public Function PathToUNC(ByVal Path As String) As String
        '
        ' Validates and converts any drive letter in Path to a UNC root specified path
        '
        ' Path: string specified path (ex: D:\My Documents\abc.doc)
        ' Returns:  If the path is on a network drive, the UNC pathname is returned.
        '           Example: G:\xyz.txt is returned "\\MyServer\MyShare\xyz.txt" if 
        '           it is a network drive.  Local drives are not converted to UNC.

        Dim strTemp As String  'Defined drive letter of network drive
        Dim strDrive, strRestOfPath As String

        ' The trimmed path is what gets returned on every branch.
        Path = Trim(Path)

        ' Only "X:" style paths are examined. UNC paths, relative paths and strings shorter than
        ' two characters come back unchanged apart from the Trim.
        If Mid(Path, 2, 1) = ":" Then

            'We have a drive letter ... is the drive remote?
            strDrive = Left(Path, 2)

            ' Only network drives are rewritten. Local, removable and optical drives keep their
            ' letter.
            Select Case (DriveType(strDrive))

                Case IO.DriveType.Network

                    ' For "G:\xyz.txt", strDrive is "G:" and the rest is "\xyz.txt". A
                    ' drive-relative "G:xyz.txt" gets the backslash added, so it becomes the share
                    ' root plus "\xyz.txt".
                    strRestOfPath = Mid(Path, 3)

                    If Left(strRestOfPath, 1) <> "\" Then

                        strRestOfPath = "\" & strRestOfPath

                    End If

                    strTemp = GetUNCPathOFDriveLetter(strDrive)

                    Path = strTemp & strRestOfPath

            End Select

        Else

            '  No change to passed in path name
            Path = Path

        End If

        Return (Path)

    End Function

    Private Function GetUNCPathOFDriveLetter(ByVal strDriveLetter As String) As String
        '
        ' Given an alphabetic drive letter as a string, return the UNC root for it.
        ' Ex:  GetUNCPathOFDriveLetter("G") returns "\\SERVERNAME\SHARENAME\" if G: is a mapped network share
        '
        Dim strLocal, strName As String
        Dim lngResult As Long
        Dim lngLen As Long

        strLocal = strDriveLetter
        ' A 1000-space string is the output buffer. lngLen passes its size in characters, and the
        ' API writes a null-terminated share name into the start of it.
        strName = New System.Text.StringBuilder().Insert(0, " ", 1000).ToString()
        lngLen = Len(strName)
        lngResult = WNetGetConnection(strLocal, strName, lngLen)

        Dim strError As String

        Select Case lngResult
            Case 1200
                strError = "Bad Device"
            Case 1201
                strError = "Connection Un-Available"
            Case 1208
                strError = "Extended Error"
            Case 234
                strError = "More Data"
            Case 50
                strError = "Feature not Supported"
            Case 1203
                strError = "No Network Available or Bad Path"
            Case 1222
                strError = "No Network Available"
            Case 2250
                strError = "Not Connected"
            ' Zero means success and leaves no message; Nothing for an Integer is also zero.
            Case 0, Nothing
            Case Else

        End Select

        ' Any nonzero code raises an error. Codes not listed above raise it with an empty
        ' description.
        If lngResult Then
            Err.Raise(vbObjectError, "GetUNCPath", strError)
        Else
            ' Only the text before the first null is the share name; the rest is padding. For
            ' example, "\\srv\share" + null + spaces gives InStr 12, so Left keeps the 11
            ' characters. If no null is found, the padded string is returned as is.
            lngLen = InStr(strName, vbNullChar)
            If lngLen > 0 Then strName = Left(strName, lngLen - 1)
            Return (strName)
        End If

    End Function

#End Region

End Module
