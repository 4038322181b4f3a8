' Reads the process command line into module-wide settings (repository path, application-core tag,
' UI culture) that ParseCommandLine must fill before IsBICore or other readers use them.
Imports FENVELIN
Imports System.IO


Module modTenantViewer


    Public Const CONST_RepositoryPathSearch As String = "-REPOS="
    Public gStrRepositoryPath As String
    Public Const CONST_AppCore As String = "-APP="
    Public gStrAppCore As String
    Public Const CONST_UICulture As String = "-CULTURE="
    Public gStrUICulture As String


    Friend Sub ParseCommandLine()
        Dim lngCounter As Long = 0
        Dim strArg As String
        gStrRepositoryPath = ""
        gStrAppCore = ""

        'Prima=> ALTenantViewer.exe SEI.xml --->Comando Command()
        'Dopo => ALTenantViewer.exe -REPOS=SEI.xml  --->Comando Command.CommandLineArgs(0)
        If (Command.Contains(CONST_AppCore) Or Command.Contains(CONST_UICulture) Or Command.Contains(CONST_RepositoryPathSearch)) = False Then
            ' With no recognised switch anywhere, the whole raw argument string becomes the path,
            ' e.g. SEI.xml, and no existence check runs.
            gStrRepositoryPath = Command()
        Else
            For Each strArg In My.Application.CommandLineArgs
                If strArg.StartsWith(CONST_RepositoryPathSearch) Then
                    ' Replace strips every occurrence of the switch text, not just the leading
                    ' one.
                    gStrRepositoryPath = strArg.Replace(CONST_RepositoryPathSearch, "")
                End If
                ' Contains rather than StartsWith, so the switch may sit anywhere in an argument;
                ' a later match overwrites an earlier one.
                If strArg.Contains(CONST_AppCore) Then

                    gStrAppCore = strArg.Replace(modTenantViewer.CONST_AppCore, "")
                End If
                If strArg.Contains(CONST_UICulture) Then
                    gStrUICulture = strArg.Replace(modTenantViewer.CONST_UICulture, "")
                    ' An unknown culture name makes the CultureInfo constructor throw, aborting
                    ' the parse.
                    System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(gStrUICulture)
                End If
                lngCounter += 1
            Next

            'Se il parametro è stato passato deve esistere il file 
            ' (a repository given by its connection string is no file).
            If gStrRepositoryPath <> "" AndAlso Not gStrRepositoryPath.Contains("=") Then
                If System.IO.File.Exists(gStrRepositoryPath) = False Then
                    Throw New Exception("File not found :" & gStrRepositoryPath)
                End If
            End If
        End If
    End Sub

    Public Function IsBICore() As Boolean
        ' Case-sensitive exact match: bicore or an unset value gives False.
        If gStrAppCore = "BICORE" Then
            Return True
        End If
        Return False
    End Function
End Module
