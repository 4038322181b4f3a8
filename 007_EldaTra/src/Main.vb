' Reads startup flags into module-wide strings, turns the repository flag into a connection
' string, and gates startup behind a master password. ParseCommandLine must run first, since the
' other methods read only the globals it fills. The password check reads the first master record
' and loops on a prompt until the exact password is typed.
Imports System.IO
Imports GARMEFEN
Imports FENVELIN
Imports EldaTra.clsMaster
Imports IXTABEX
Imports System.Threading

Module Main

#Region "Command Line Public constants"
    ''' <summary>
    ''' Flags are found by case-sensitive substring anywhere in an argument and removed with
    ''' Replace, so "-TENANTCODE=AB12" yields "AB12" while "-tenantcode=AB12" is ignored.
    ''' </summary>
    Public Const CONST_TenantCodeSearch As String = "-TENANTCODE="
    Public Const CONST_RepositoryPathSearch As String = "-REPOS="
    Public Const CONST_AppCore As String = "-APP="
    Public Const CONST_UICulture As String = "-CULTURE="
    Public Const CONST_ByPassLogonFlag As String = "-BYPASSLOGON="

    Public gStrTenantCode As String, _
    gStrRepositoryPath As String, _
    gStrAppCore As String, _
    gStrUICulture As String, _
    gStrByPassLogonFlag As String

#End Region

    ''' <summary>
    ''' Every global is reset first, so a flag missing on this call cannot keep an earlier value; if
    ''' a flag repeats, the last argument wins.
    ''' </summary>
    Friend Sub ParseCommandLine()
        Dim strArg As String
        gStrTenantCode = ""
        gStrRepositoryPath = ""
        gStrAppCore = ""
        gStrUICulture = ""
        gStrByPassLogonFlag = ""

        For Each strArg In My.Application.CommandLineArgs
            If strArg.Contains(CONST_TenantCodeSearch) Then
                gStrTenantCode = strArg.Replace(CONST_TenantCodeSearch, "")
            End If
            If strArg.Contains(CONST_RepositoryPathSearch) Then
                gStrRepositoryPath = strArg.Replace(CONST_RepositoryPathSearch, "")
            End If
            If strArg.Contains(CONST_AppCore) Then
                gStrAppCore = strArg.Replace(CONST_AppCore, "")
            End If
            If strArg.Contains(CONST_UICulture) Then
                gStrUICulture = strArg.Replace(CONST_UICulture, "")
                ' Applied as soon as the flag is read; an unknown culture name makes CultureInfo
                ' throw out of this method.
                Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(gStrUICulture) 'En-GB'En-US
            End If
            If strArg.Contains(CONST_ByPassLogonFlag) Then
                gStrByPassLogonFlag = strArg.Replace(CONST_ByPassLogonFlag, "")
            End If

        Next

        ' Checked only after every argument is read; the path must name an existing file, not a
        ' folder.
        ' A repository given by its connection string, as where no Jet file database can be had, is no file.
        If gStrRepositoryPath <> "" AndAlso Not gStrRepositoryPath.Contains("=") Then    'Si l'utilisateur precise un repository, on verifie qu'il existe
            If File.Exists(gStrRepositoryPath) = False Then
                Throw New Exception(My.Resources.FILE_NOT_FOUND & " : " & gStrRepositoryPath)
            End If
        End If
    End Sub

    ''' <summary>
    ''' True only for the exact, case-sensitive -APP= value SAGEACCBI55.
    ''' </summary>
    Friend Function IsSageAccBI55() As Boolean
        If gStrAppCore = "SAGEACCBI55" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sources are tried in turn: a -REPOS= value containing "=" is used verbatim, any other
    ''' non-empty value is a Jet file path, and otherwise CInformation supplies the string.
    ''' </summary>
    Friend Function GetConfigSVDConnectionString() As String
        Dim Ret As String = ""
        Dim bUnSecured As Boolean = False
        Dim strUserName As String = ""
        Dim strPassword As String = ""
        If gStrRepositoryPath IsNot Nothing AndAlso gStrRepositoryPath.Contains("=") Then
            Ret = gStrRepositoryPath
        ElseIf gStrRepositoryPath IsNot Nothing AndAlso gStrRepositoryPath <> "" Then
            ' For -REPOS=C:\data\repo.mdb the result is this provider text with Data
            ' Source=C:\data\repo.mdb inserted before the password setting.
            Ret = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & gStrRepositoryPath & ";Jet OLEDB:Database Password=YOUR_DB_PASSWORD;"
        Else
            ' The user name is appended straight after the returned text, so that text must end
            ' where the user name value belongs.
            Ret = CInformation.GetUnSecuredConnectionString(bUnSecured, strUserName, strPassword)
            If bUnSecured Then
                ' Credentials returned in scrambled form are unscrambled with this key before
                ' being appended.
                Dim sc As New CAsciiScrambler("YOUR_SCRAMBLER_KEY")
                strUserName = sc.UnScramble(strUserName)
                strPassword = sc.UnScramble(strPassword)
                Ret = Ret & strUserName & ";Password=" & strPassword & ";"
                sc = Nothing
            Else
                Ret &= "YOUR_DB_PASSWORD;"
            End If
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' Returns without prompting when IsSageAccBI is true, when there is no master record, when the
    ''' first record has SecurityOn off, or when its password is empty.
    ''' </summary>
    Friend Sub CheckSecurityMasterPassword()
        Dim lstMaster As ArrayList, mMaster As clsMaster, strPass As String, strpaswoord As String
        Dim bCancel As Boolean
        If IsSageAccBI() Then Exit Sub
        mMaster = New clsMaster(GetConfigSVDConnectionString)
        lstMaster = mMaster.GetListOf
        If lstMaster.Count > 0 Then ' ajouter ce condition pour éviter que l'exception 'cette version du logiciel ne permet ......'

            If CType(lstMaster(0), clsMaster).SecurityOn Then
                strpaswoord = CType(lstMaster(0), clsMaster).Password
                If strpaswoord <> "" Then ' a ajouter pour supporter le cas  ou le password est vide
                    ' Only an exact match leaves the loop; cancelling, or answering No to either
                    ' retry dialog, runs End, which stops the whole application at once.
                    Do While (True)
                        bCancel = False
                        strPass = ALGUIFunctions.ALInputBox(My.Resources.Resources.ENTER_PASSWORD, "", True, False, True, bCancel)
                        If bCancel Then
                            End
                        ElseIf strPass = "" Then
                            If MessageBox.Show(My.Resources.Resources.NO_PASSWORD_TRY_AGAIN, My.Resources.Resources.GENERAL_ERROR_HEADER, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.No Then
                                End
                            End If
                        ElseIf strPass = strpaswoord Then
                            Exit Do
                        Else
                            If MessageBox.Show(My.Resources.Resources.INCORRECT_PASSWORD_TRY_AGAIN, My.Resources.Resources.GENERAL_ERROR_HEADER, MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.No Then
                                End
                            End If
                        End If
                    Loop
                End If

            End If
        End If
        lstMaster = Nothing
        mMaster = Nothing
    End Sub

End Module
