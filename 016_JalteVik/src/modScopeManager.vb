''' <summary>
''' Holds the program entry point, parses the command line into shared globals and provides
''' message-box error helpers. Main parses the command line before it constructs frmScopeManager.
''' The form's constructor reads gstrConn, and the culture set here decides which My.Resources
''' strings the form shows.
''' </summary>
Module modScopeManager
    '----------------------------------------------------------------------------------------------------
    'Constants
    '----------------------------------------------------------------------------------------------------
    Public Const CONST_TenantCodeSearch As String = "-TENANTCODE="
    Public Const CONST_RepositoryPathSearch As String = "-REPOS="
    Public Const CONST_AppCore As String = "-APP="
    Public Const CONST_UICulture As String = "-CULTURE="
    '----------------------------------------------------------------------------------------------------
    'Public variables
    '----------------------------------------------------------------------------------------------------
    Public gstrConn As String 'Connection string supplied from the command line.
    Public gStrTenantCode As String 'Tenant code supplied from the command line.
    Public gStrRepositoryPath As String 'Repository path supplied from the command line.
    Public gStrAppCore As String 'the core header supplied from the command line.
    Public gStrUICulture As String 'The culture supplied from the command line.
    Public gblnLoaded As Boolean 'Flag used to flag that a form has loaded.


    Public Sub Main()
        ParseCommandLine()
        Application.Run(New frmScopeManager)
    End Sub

    Public Sub HandleError(ByVal ex As Exception)

        MessageBox.Show(ex.Message, My.Resources.GENERAL_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Sub

    ''' <summary>
    ''' HandleError uses the general error caption with an exclamation icon, while HandleUserError
    ''' uses the message header with an information icon.
    ''' </summary>
    Public Sub HandleUserError(ByVal ex As Exception)
        MessageBox.Show(ex.Message, My.Resources.GENERAL_MESSAGE_HEADER, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Friend Sub ParseCommandLine()
        Dim intI As Int64 = 0
        Dim s As String
        ' Resetting these means an absent switch leaves an empty string. gStrUICulture is not
        ' reset and stays Nothing unless -CULTURE= is given.
        gStrTenantCode = ""
        gStrRepositoryPath = ""
        gStrAppCore = ""
        ' Without -REPOS anywhere, the whole raw command line becomes the connection string and no
        ' switches are parsed; for example, Server=x;Db=y sets gstrConn to exactly that text.
        If Not Command.Contains("-REPOS") Then
            gstrConn = Command()
        Else
            For Each s In My.Application.CommandLineArgs
                If s.Contains(CONST_TenantCodeSearch) Then
                    ' Replace removes the prefix wherever it occurs, so -TENANTCODE=ABC yields
                    ' ABC; each argument is tested against every prefix, not just the first that
                    ' matches.
                    gStrTenantCode = s.Replace(CONST_TenantCodeSearch, "")
                End If
                If s.Contains(CONST_RepositoryPathSearch) Then
                    ' The -REPOS= value goes into gstrConn, which the form's constructor requires
                    ' to be non-empty.
                    gstrConn = s.Replace(CONST_RepositoryPathSearch, "")
                End If
                If s.Contains(CONST_AppCore) Then
                    gStrAppCore = s.Replace(CONST_AppCore, "")
                End If
                If s.Contains(CONST_UICulture) Then
                    gStrUICulture = s.Replace(CONST_UICulture, "")
                    ' Setting the UI culture here, before the form exists, makes My.Resources
                    ' return strings in that language; an unknown culture name makes the
                    ' CultureInfo constructor throw.
                    System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(gStrUICulture)
                End If
                intI = intI + 1
            Next
            If gStrRepositoryPath <> "" Then
                If Not System.IO.File.Exists(gStrRepositoryPath) Then
                    Throw New Exception("File not found :" & gStrRepositoryPath)
                End If
            End If
        End If
    End Sub
End Module

''' <summary>
''' Exception whose message is read from the NO_ITEM_SELECTED resource at construction, so it
''' follows the current UI culture.
''' </summary>
Public Class exNoneAssigned
    Inherits System.Exception

    Public Sub New()
        MyBase.New(My.Resources.NO_ITEM_SELECTED)

    End Sub
End Class
