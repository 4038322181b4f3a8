Module modPVDB

    Public Const CONNECTION_PROBLEM As Long = -1147181502
    Public Const CLSID_PVDB_TOOL As String = ""

    ''' <summary>
    ''' This is a fixed name, so create and drop calls that use it target the same database.
    ''' </summary>
    Public Function GetSAASPVSBDBName() As String

        GetSAASPVSBDBName = "ALCRAASPVDB"

    End Function

    'Some sites have reported problems with the
    'way these db's are created.  They are using the "24 hour" advertisment time limit
    'and hence VSS needs time to run the DDN file later on the server to create the
    'db from it.  Setting to Manual still does not fix the problem.  They have to manually
    'run dbload on the server on each new install which is being done.
    '
    'We're going to just try to create the db's here on a temp
    'connect each time in case it doesn't exist and will when the pack is
    'DDNed to the server by VSS.

    Public Sub TryCreateSAASPVDB(ByVal DDFPath As String, ByVal DATPath As String, ByVal PVSDBName As String)

        Dim objPVSServer As MELVEREL.CPVSServer

        objPVSServer = New MELVEREL.CPVSServer()
        With objPVSServer
            .Connect()
            ' Any creation error is swallowed so DisConnect still runs. A failing Connect is
            ' outside the Try and reaches the caller.
            Try
                .CreateDBName(PVSDBName, DDFPath, DATPath)
            Catch ex As Exception

            End Try
            .DisConnect()
        End With
        objPVSServer = Nothing

    End Sub

    Public Sub TryDropSAASPVDB(ByVal PVSDBName As String)

        Dim objPVSServer As MELVEREL.CPVSServer

        objPVSServer = New MELVEREL.CPVSServer()
        With objPVSServer
            .Connect()
            ' Same pattern as the create: drop errors are ignored, while Connect errors propagate.
            Try
                .DropDBName(PVSDBName)
            Catch ex As Exception

            End Try
            .DisConnect()
        End With
        objPVSServer = Nothing

    End Sub

    Public Function UserSelectPVDB(ByVal Server As String) As String

        Dim objPVDBTool As Object

        objPVDBTool = CreateObject(CLSID_PVDB_TOOL)
        If Not objPVDBTool Is Nothing Then
            With objPVDBTool
                UserSelectPVDB = .GetPVDBList(Server)
            End With
        End If

    End Function

End Module
