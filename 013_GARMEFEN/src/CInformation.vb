Option Explicit On 

Public Class CInformation

    ''' <summary>
    ''' GAPP is created on first use. Settings default to the "Publisher" section.
    ''' </summary>
    Public Shared Function GetINISettingString(ByVal Name As String, Optional ByVal Section As String = "Publisher") As String
        If IsNothing(GAPP) Then GAPP = New CControl("")
        Return CStr(GAPP(Name, Section))
    End Function

    ''' <summary>
    ''' This function returns a login-unsecured connection string, which is required, for example, to read login details.
    ''' Copied from the GConnect method of the GApp module. The difference is that this method can be called without
    ''' a public login object being in scope. Instead, a Boolean variable is set by reference which is then used to determine whether to try
    ''' to login using the connection settings in the GApp object.
    ''' </summary>
    Public Shared Function GetUnSecuredConnectionString(ByRef blnSQL As Boolean, ByRef strUSeed As String, ByRef strPSeed As String) As String

        'GetUnsecureConnectionString
        '----------------------
        ' Get connection string from where ever is listed (ini-file, registry or else ...)
        ' Check if connection string vars ready in memory first ...
        '
        ' new 9.00 - test whether provider for admindb should be SQL server
        ' new 9.00 - test whether odbc interaction required with administration database

        Dim c As CAsciiScrambler
        Dim strProvider As String

        ' The output arguments are reset first, so the Jet path returns them empty.
        blnSQL = False
        strUSeed = ""
        strPSeed = ""

        'check whether we're setting up core connection string or connecting to publisher objects
        Dim boolSQL As Boolean = (GetINISettingString("SQLSVD") = "1")


        'create s Publisher objects connection string first
        strProvider = GetINISettingString("Conn")
        strProvider = Trim(strProvider)
        ' The trailing ";" separates the value from the keyword appended next. An empty setting
        ' becomes ";", which gives "Data Source=;".
        If Right(strProvider, 1) <> ";" Then
            strProvider = strProvider & ";"
        End If

        ' The SQL path is taken only when SQLSVD equals "1".
        If boolSQL Then
            'We're connecting to SQL publisher objects (shouldn't occur, SQL should be used for the core database only)
            Dim strSQLProvider As String = GetINISettingString("SQLConn")
            ' Unlike Conn and SQLServer, SQLConn is not trimmed before the ";" check.
            If Right(strSQLProvider, 1) <> ";" Then
                strSQLProvider = strSQLProvider & ";"
            End If

            Dim strSQLServer As String
            Dim strSQLUser As String
            Dim strSQLSeed As String
            strSQLServer = GetINISettingString("SQLServer")
            strSQLServer = Trim(strSQLServer)

            If Right(strSQLServer, 1) <> ";" Then
                strSQLServer = strSQLServer & ";"
            End If
            c = New CAsciiScrambler("<SCRAMBLER_KEY>")
            ' Scrambled default credentials are used only when this setting equals "YES".
            ' Otherwise SQLUser and SQLSeed are returned as read.
            If GetINISettingString("UseDEFAULTSQLCREDS") = "YES" Then
                strSQLUser = c.Scramble("sa")
                strSQLSeed = c.Scramble("<DEFAULT_SQL_PASSWORD>")

            Else
                strSQLUser = GetINISettingString("SQLUser")
                strSQLSeed = GetINISettingString("SQLSeed")

            End If
            c = Nothing
            ' Both returned strings end at "User Id=" or "Database Password=", so the caller must
            ' append the credential. For example, server "srv" and catalog "db" give
            ' "Provider=sqloledb;Data Source=srv;Initial Catalog=db;User Id=".
            strProvider = "Provider=sqloledb;Data Source=" & strSQLServer & "Initial Catalog=" & strSQLProvider & "User Id="
            blnSQL = True
            strUSeed = strSQLUser
            strPSeed = strSQLSeed
        Else
            strProvider = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strProvider & "Jet OLEDB:Database Password="
        End If

        Return strProvider
    End Function
End Class
