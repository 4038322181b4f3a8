' Wraps an engine's database-management API: it connects to a server, then lists, creates, drops
' and modifies named databases, and turns each returned status code into a raised error.
' Constructor probes the three version-specific wrapper classes once and keeps the highest version
' whose DLL loads. PVSWrapperStup then builds that wrapper on first use and caches it. Connect
' sets Started and then Connected and fills lConn, which each catalog call passes to the wrapper;
' DisConnect undoes these in reverse. The engine-version functions call the version DLL directly
' with the local handle. _IPVSWrapper is the contract that the wrappers implement.
Option Explicit On
Imports System.Runtime.InteropServices

Public Class CPVSServer
    ''' <summary>
    ''' Number passed to Err.Raise for every error that ThrowError raises.
    ''' </summary>
    Private Const PERVASIVESQL_ERR_NUM As Single = -1147121408.0F
    Private Const RESERVE_ERROR_OFFSET As Decimal = -1147221504D

    Public Server As String
    Public User As String
    Public Password As String
    ''' <summary>
    ''' Connection handle. IPvConnectServer fills it ByRef, or Connect sets it to
    ''' P_LOCAL_DB_CONNECTION (-1) when Server is empty; every catalog call passes it.
    ''' </summary>
    Public lConn As Integer
    ''' <summary>
    ''' Cleared only by a successful DisConnect; the engine-version functions also set it on
    ''' success.
    ''' </summary>
    Public Connected As Boolean
    Public Started As Boolean

    ''' <summary>
    ''' Attrib values for GetDBName: 1 fetches a name by sequence, and 2 and 3 fetch the dictionary
    ''' and data paths of a named database.
    ''' </summary>
    Enum eDBNameAttribute
        eDBNA_Name = 1
        eDBNA_DDF = 2
        eDBNA_DAT = 3
    End Enum

    ''' <summary>
    ''' Wrapper version to build. It is 0 until Constructor runs, then 7, 8 or 9.
    ''' </summary>
    Private mlngUseVerDLL As Integer
    Private mblnDetectedVersionOK As Boolean
    Private mlngEngVer As Integer
    ''' <summary>
    ''' Cached wrapper, created by the first PVSWrapperStup access and released by
    ''' Class_Terminate_Renamed.
    ''' </summary>
    Private mobjPVSWrapperStub As Object

    Public Sub Connect()
        Dim lRet As Object
        ' Must run before the first PVSWrapperStup access so that the cached wrapper matches the
        ' detected version, not the version-7 fallback.
        Constructor()
        ' IPvStart returns Object, so the Select Case below compares it loosely with the Short
        ' status constants.
        lRet = PVSWrapperStup.IPvStart()
        Select Case lRet
            Case P_OK
                Started = True
            Case P_E_FAIL
                ThrowError("A general f ailure occurred.")
            Case Else
                ThrowError()
        End Select
        If Started = True Then
            ' A local engine needs no connect call, so lRet is forced to P_OK and the Select below
            ' still marks Connected.
            If Server = "" Then
                lConn = P_LOCAL_DB_CONNECTION
                lRet = P_OK
            Else
                ' lConn goes ByRef and receives the server connection handle.
                lRet = PVSWrapperStup.IPvConnectServer(Server, User, Password, lConn)
            End If
            Select Case lRet
                Case P_OK
                    Connected = True
                Case P_E_NULL_PTR
                    ThrowError("Call with NULL pointer")
                Case P_E_FAIL
                    ThrowError("Failed to connect to the named server.")
                Case Else
                    ThrowError()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Tears down in the opposite order to Connect. Each flag is cleared only on P_OK, so after a
    ''' raised error it stays set and a second call tries again.
    ''' </summary>
    Public Sub DisConnect()
        Dim lRet As Integer

        If Connected = True Then
            ' The local handle was never opened through the wrapper, so clearing the flag is
            ' enough.
            If lConn = P_LOCAL_DB_CONNECTION Then
                Connected = False
            Else
                lRet = PVSWrapperStup.IPvDisconnect(lConn)
                Select Case lRet
                    Case P_OK
                        Connected = False
                    Case P_E_INVALID_HANDLE
                        ThrowError("Invalid connection handle.")
                    Case P_E_FAIL
                        ThrowError("Failed to disconnect to the named server.")
                    Case Else
                        ThrowError()
                End Select
            End If
        End If
        If Started = True Then
            ' IPvStop returns Object, so it is converted to Integer before the status comparison.
            lRet = CType(PVSWrapperStup.IPvStop(), Integer)
            Select Case lRet
                Case P_OK
                    Started = False
                Case P_E_FAIL
                    ThrowError("A general failure occurred.", "PvStop")
                Case Else
                    ThrowError()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Attrib selects the lookup. For eDBNA_Name, Index is the sequence number; for eDBNA_DDF and
    ''' eDBNA_DAT, DBName is used and Index is ignored. Any other Attrib leaves lRet at 0 (P_OK), so
    ''' the result is the first 254 blanks of the buffer.
    ''' </summary>
    Public Function GetDBName(ByVal Index As Integer, Optional ByVal Attrib As Integer = 1, Optional ByVal DBName As String = "") As Object
        Dim lRet As Integer
        ' Preallocated 255-character buffer that the wrapper writes into ByRef.
        Dim sName As String = Space(255)
        Dim lNameLen As Integer

        ' On input this is the buffer size; the wrapper overwrites it with the length it reports.
        lNameLen = 255
        If Attrib = eDBNameAttribute.eDBNA_Name Then
            lRet = PVSWrapperStup.IPvGetDbName(lConn, Index, lNameLen, sName)
        ElseIf Attrib = eDBNameAttribute.eDBNA_DDF Then
            lRet = PVSWrapperStup.IPvGetDbDictionaryPath(lConn, DBName, lNameLen, sName)
        ElseIf Attrib = eDBNameAttribute.eDBNA_DAT Then
            lRet = PVSWrapperStup.IPvGetDbDataPath(lConn, DBName, lNameLen, sName)
        End If
        Select Case lRet
            Case P_OK
                ' Keeps lNameLen - 1 characters. If the wrapper reports 5, the first 4 characters
                ' of the buffer are returned.
                GetDBName = Left(sName, lNameLen - 1)
            Case P_E_INVALID_HANDLE
                ThrowError("Invalid connection handle.")
            Case P_E_DATA_UNAVAILABLE
                ThrowError("Data related to database names not available.")
            Case P_E_NULL_PTR
                ThrowError("Call with NULL pointer")
            Case P_E_BUFFER_TOO_SMALL
                ThrowError("Allocated buffer is too small for the string.")
            Case P_E_INVALID_SEQUENCE
                ThrowError("Sequence number is not valid.")
            Case P_E_NOT_EXIST
                ThrowError("Named database does not exist.")
            Case P_E_FAIL
                ThrowError("A general failure occurred.", "PvGetDBNames")
            Case Else
                ThrowError()
        End Select
        If lRet <> P_OK Then
            ThrowError("Could not Get Database Names.")
        End If
    End Function

    ''' <summary>
    ''' Asks the engine how many databases lConn can see; GetDBNames uses this as the upper bound of
    ''' its sequence numbers.
    ''' </summary>
    Public Function GetDBNamesCount() As Integer
        Dim lRet As Short
        Dim lCount As Integer

        ' Starts at 0 and is filled ByRef by IPvGetDbNamesData.
        lCount = 0
        lRet = PVSWrapperStup.IPvGetDbNamesData(lConn, lCount)
        Select Case lRet
            Case P_OK
                GetDBNamesCount = lCount
            Case P_E_INVALID_HANDLE
                ThrowError("Invalid connection handle.")
            Case P_E_NULL_PTR
                ThrowError("Call with NULL pointer")
            Case P_E_FAIL
                ThrowError("A general failure occurred.", "GetDBNamesCount")
            Case Else
                ThrowError()
        End Select
    End Function
    ''' <summary>
    ''' Fills both a 2-D array and an in-memory ADO recordset, one row per database, and returns the
    ''' recordset unless ReturnArray is True.
    ''' </summary>
    Public Function GetDBNames(Optional ByVal ReturnArray As Boolean = False) As Object
        Dim lCount As Integer
        Dim j As Integer
        Dim aNames As Object
        Dim rsNames As ADOR.Recordset

        ' Database sequence numbers are treated as 1-based, matching the loop from 1 to lCount.
        lCount = GetDBNamesCount()
        If lCount > 0 Then
            ' The array is indexed (row, database), with row 1 for the name, row 2 for the data
            ' path and row 3 for the dictionary path; index 0 in both dimensions stays empty. For
            ' 2 databases, aNames(1..3, 1..2) is filled. When lCount is 0, aNames stays Nothing.
            ReDim aNames(3, lCount)
        End If

        ' The recordset has no source; it is built in memory by appending fields and then opening
        ' it.
        rsNames = New ADOR.Recordset
        With rsNames
            Call .Fields.Append("id", ADOR.DataTypeEnum.adInteger)
            Call .Fields.Append("name", ADOR.DataTypeEnum.adVarChar, 1000)
            Call .Fields.Append("DDF", ADOR.DataTypeEnum.adVarChar, 1000)
            Call .Fields.Append("DAT", ADOR.DataTypeEnum.adVarChar, 1000)
            Call .Open()
        End With

        For j = 1 To lCount
            aNames(1, j) = GetDBName(j)
            ' The path lookups use the name just fetched into row 1, not the sequence number.
            aNames(2, j) = GetDBName(j, eDBNameAttribute.eDBNA_DAT, CStr(aNames(1, j)))
            aNames(3, j) = GetDBName(j, eDBNameAttribute.eDBNA_DDF, CStr(aNames(1, j)))

            ' Field names and values are passed as parallel arrays, so "DAT" pairs with row 2 and
            ' "DDF" with row 3.
            Call rsNames.AddNew(New Object() {"id", "name", "DAT", "DDF"}, New Object() {j, aNames(1, j), aNames(2, j), aNames(3, j)})
        Next
        Call rsNames.UpdateBatch()
        ' ADO raises an error for MoveFirst on an empty recordset, so it is skipped when there are
        ' no databases.
        If lCount > 0 Then
            Call rsNames.MoveFirst()
        End If

        If ReturnArray = True Then
            GetDBNames = aNames
        Else
            GetDBNames = rsNames
        End If
    End Function
    ''' <summary>
    ''' Registers database Name with dictionary path DDFs and data path DATs, always passing the
    ''' referential-integrity flag P_DBFLAG_RI. P_OK falls through with no action.
    ''' </summary>
    Public Sub CreateDBName(ByVal Name As String, ByVal DDFs As String, ByVal DATs As String)
        Dim lRet As Integer

        lRet = PVSWrapperStup.IPvCreateDatabase(lConn, Name, DDFs, DATs, P_DBFLAG_RI)
        Select Case lRet
            Case P_OK
            Case P_E_INVALID_HANDLE
                ThrowError("Invalid connection handle.")
            Case P_E_NULL_PTR
                ThrowError("Call with NULL pointer")
            Case P_E_ACCESS_RIGHT
                ThrowError("Insufficient access right for the operation")
            Case P_E_DICTIONARY_ALREADY_EXISTS
                ThrowError("Cannot create dictionary because it already exists.")
            Case P_E_SHARED_DDF_EXIST
                ThrowError("Cannot create DDF files because")
            Case P_E_DUPLICATE_NAME
                ThrowError("Named database already exists on the server.")
            Case P_E_FAIL
                ThrowError("A general failure occurred.", "CreateDBName")
            Case Else
                ThrowError()
        End Select
    End Sub

    ''' <summary>
    ''' Removes the named database from the server the handle points to, passing 0 as the option
    ''' argument.
    ''' </summary>
    Public Sub DropDBName(ByVal Name As String)
        Dim lRet As Integer
        Dim sName As String

        sName = Name
        lRet = PVSWrapperStup.IPvDropDatabase(lConn, sName, 0)
        Select Case lRet
            Case P_OK
            Case P_E_INVALID_HANDLE
                ThrowError("Invalid connection handle.")
            Case P_E_NULL_PTR
                ThrowError("Call with NULL pointer")
            Case P_E_ACCESS_RIGHT
                ThrowError("Insufficient access right for the operation")
            Case P_E_INVALID_HANDLE
                ThrowError("Invalid connection handle.")
            Case P_E_NOT_EXIST
                ThrowError("Named database does not exist.")
            Case P_E_FAIL
                ThrowError("A general failure occurred.", "DropDBName")
            Case Else
                ThrowError()
        End Select
    End Sub
    ''' <summary>
    ''' The optional arguments are converted to String, so omitted ones reach the wrapper as empty
    ''' strings. P_DBFLAG_NA is passed so the database flags are left at their existing settings.
    ''' </summary>
    Public Sub ModifyDataBase(ByVal Name As String, Optional ByVal NewName As Object = "", Optional ByVal DDF As Object = "", Optional ByVal DAT As Object = "")
        Dim lRet As Short

        lRet = PVSWrapperStup.IPvModifyDatabase(lConn, Name, CStr(NewName), CStr(DDF), CStr(DAT), P_DBFLAG_NA)
        Select Case lRet
            Case P_OK
            Case P_E_INVALID_HANDLE
                ThrowError("Invalid connection handle.")
            Case P_E_NULL_PTR
                ThrowError("Call with NULL pointer")
            Case P_E_ACCESS_RIGHT
                ThrowError("Insufficient access right for the operation")
            Case P_E_INVALID_HANDLE
                ThrowError("Invalid connection handle.")
            Case P_E_NOT_EXIST
                ThrowError("Named database does not exist.")
            Case P_E_FAIL
                ThrowError("A general failure occurred.", "ModifyDataBase")
            Case Else
                ThrowError()
        End Select
    End Sub
    ''' <summary>
    ''' Calls the DLL function declared in modPVSAPI directly, not through the wrapper, and always
    ''' uses the local handle whatever lConn holds.
    ''' </summary>
    Public Function GetEngineMajorVersion() As Integer
        Dim lRet As Integer
        Dim uVer As modPVSAPI.PVVERSION
        Dim lVer As Integer

        lVer = -1
        lRet = modPVSAPI.PvGetMkdeVersion(P_LOCAL_DB_CONNECTION, uVer)
        Select Case lRet
            Case P_OK
                ' Success sets Connected even though lConn is not changed here.
                Connected = True
                lVer = uVer.Major
            Case P_E_NULL_PTR
                ThrowError("Call with NULL pointer")
            Case P_E_INVALID_HANDLE
                ThrowError("Invalid connection handle.")
            Case P_E_COMPONENT_NOT_LOADED
                ThrowError("Component not loaded")
            Case P_E_FAIL
                ThrowError("Could not retrieve version of engine.")
            Case Else
                ThrowError()
        End Select
        GetEngineMajorVersion = lVer
    End Function

    Public Function GetEngineVersion() As String
        Dim lRet As Integer
        Dim uVer As modPVSAPI.PVVERSION
        Dim sVer As String

        sVer = ""
        lRet = modPVSAPI.PvGetMkdeVersion(P_LOCAL_DB_CONNECTION, uVer)
        Select Case lRet
            Case P_OK
                Connected = True
                ' A version of Major 9, Minor 5 and Build 14 gives "9.5.14".
                sVer = CStr(uVer.Major) & "." & uVer.Minor & "." & uVer.Build
            Case P_E_NULL_PTR
                ThrowError("Call with NULL pointer")
            Case P_E_INVALID_HANDLE
                ThrowError("Invalid connection handle.")
            Case P_E_COMPONENT_NOT_LOADED
                ThrowError("Component not loaded")
            Case P_E_FAIL
                ThrowError("Could not retrieve version of engine.")
            Case Else
                ThrowError()
        End Select
        GetEngineVersion = sVer
    End Function

    Public Function GetEngineOS() As String
        Dim lRet As Integer
        Dim uVer As modPVSAPI.PVVERSION
        Dim sVer As String

        sVer = ""
        lRet = modPVSAPI.PvGetMkdeVersion(P_LOCAL_DB_CONNECTION, uVer)
        Select Case lRet
            Case P_OK
                Connected = True
                ' OS is marshalled as a one-element Char array, so the result is a
                ' single-character string.
                sVer = New String(uVer.OS)
            Case P_E_NULL_PTR
                ThrowError("Call with NULL pointer")
            Case P_E_INVALID_HANDLE
                ThrowError("Invalid connection handle.")
            Case P_E_COMPONENT_NOT_LOADED
                ThrowError("Component not loaded")
            Case P_E_FAIL
                ThrowError("Could not retrieve version of engine.")
            Case Else
                ThrowError()
        End Select
        GetEngineOS = sVer
    End Function

    ''' <summary>
    ''' Reports which version DLL loaded during Constructor's probing, without asking the engine; it
    ''' returns -1 when none loaded.
    ''' </summary>
    Public ReadOnly Property EngineVersionMajor() As Integer
        Get
            Constructor()
            If mblnDetectedVersionOK = True Then
                EngineVersionMajor = mlngEngVer
            Else
                EngineVersionMajor = -1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Builds the wrapper once. A version of 9 or more gives the v9 wrapper, 8 gives v8, and
    ''' anything else, including 0 before Constructor has run, gives v7. Later changes to
    ''' mlngUseVerDLL do not replace the cached object.
    ''' </summary>
    Private ReadOnly Property PVSWrapperStup() As _IPVSWrapper
        Get
            If mobjPVSWrapperStub Is Nothing Then
                If mlngUseVerDLL >= 9 Then
                    mobjPVSWrapperStub = New CPVS9Wrapper
                ElseIf mlngUseVerDLL = 8 Then
                    mobjPVSWrapperStub = New CPVS8Wrapper
                ElseIf mlngUseVerDLL = 7 Then
                    mobjPVSWrapperStub = New CPVS7Wrapper
                Else
                    mobjPVSWrapperStub = New CPVS7Wrapper
                End If
            End If
            Return CType(mobjPVSWrapperStub, _IPVSWrapper)
        End Get
    End Property

    ''' <summary>
    ''' Err.Raise throws, so code after a ThrowError call in the caller does not run. An empty
    ''' ErrStr becomes a generic message, which is wrapped in a fixed prefix.
    ''' </summary>
    Private Sub ThrowError(Optional ByVal ErrStr As String = "", Optional ByRef SourcProc As String = "")
        If ErrStr = "" Then
            ErrStr = "Unknown error status returned."
        End If
        If SourcProc > "" Then
            SourcProc = "CPVSServer." & SourcProc
        Else
            SourcProc = "CPVSServer"
        End If
        Err.Raise(PERVASIVESQL_ERR_NUM, "CPVSServer", "An error occurred in the Pervasive.SQL layer. The error was [" & ErrStr & "]")
    End Sub
    ''' <summary>
    ''' Guard so that version probing runs only once per instance.
    ''' </summary>
    Dim mblnContructed As Boolean
    Private Sub Constructor()
        If mblnContructed = False Then
            mblnContructed = True
            ' Defaults to version 7 before probing; mblnDetectedVersionOK stays False if no DLL
            ' loads.
            mlngEngVer = 7
            mlngUseVerDLL = 7
            ' An error while probing jumps to the end and keeps whatever was detected so far; the
            ' guard is already set, so probing is not retried.
            On Error GoTo Constructor_Err
            Dim pvV7Wrapper As CPVS7Wrapper
            pvV7Wrapper = New CPVS7Wrapper
            ' Probes run in ascending order and each success overwrites the earlier one, so when
            ' both the v7 and v9 DLLs load, the result is 9.
            If pvV7Wrapper.DoesVersionDLLLoad = True Then
                mlngEngVer = 7
                mlngUseVerDLL = 7
                mblnDetectedVersionOK = True
            End If
            pvV7Wrapper = Nothing

            Dim pvV8Wrapper As CPVS8Wrapper
            pvV8Wrapper = New CPVS8Wrapper
            If pvV8Wrapper.DoesVersionDLLLoad = True Then
                mlngEngVer = 8
                mlngUseVerDLL = 8
                mblnDetectedVersionOK = True
            End If
            pvV8Wrapper = Nothing

            Dim pvV9Wrapper As CPVS9Wrapper
            pvV9Wrapper = New CPVS9Wrapper
            If pvV9Wrapper.DoesVersionDLLLoad = True Then
                mlngEngVer = 9
                mlngUseVerDLL = 9
                mblnDetectedVersionOK = True
            End If
            pvV9Wrapper = Nothing
Constructor_Err:
        End If
    End Sub
    ''' <summary>
    ''' Drops the cached wrapper and ignores any error while doing so.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        On Error Resume Next
        mobjPVSWrapperStub = Nothing
    End Sub
End Class

''' <summary>
''' Contract for the version-specific wrappers. Out values come back through ByRef arguments. Status
''' codes are returned as Short, except IPvGetDbName (Integer) and IPvStart and IPvStop (Object).
''' </summary>
Friend Interface _IPVSWrapper
    Function IPvConnectServer(ByVal serverName As String, ByVal userName As String, ByVal Password As String, ByRef phConnection As Integer) As Short
    Function IPvDisconnect(ByRef phConnection As Integer) As Short
    Function IPvCreateDatabase(ByVal hConnection As Integer, ByVal DBName As String, ByVal dictPath As String, ByVal dataPath As String, ByVal dbFlags As Integer) As Short
    Function IPvGetDbName(ByVal hConnection As Integer, ByVal sequence As Integer, ByRef pBufSize As Integer, ByRef DBName As String) As Integer
    Function IPvGetDbDataPath(ByVal hConnection As Integer, ByVal DBName As String, ByRef pBufSize As Integer, ByRef dataPath As String) As Short
    Function IPvGetDbDictionaryPath(ByVal hConnection As Integer, ByVal DBName As String, ByRef pBufSize As Integer, ByRef dictPath As String) As Short
    Function IPvGetDbNamesData(ByVal hConnection As Integer, ByRef pCount As Integer) As Short
    Function IPvDropDatabase(ByVal hConnection As Integer, ByVal DBName As String, ByVal ooption As Short) As Short
    Function IPvModifyDatabase(ByVal hConnection As Integer, ByVal dbNameExisting As String, ByVal dbNameNew As String, ByVal dictPath As String, ByVal dataPath As String, ByVal dbFlags As Integer) As Short
    Function IPvStart() As Object
    Function IPvStop() As Object
    Function DoesVersionDLLLoad() As Boolean
End Interface

''' <summary>
''' Implements the contract with empty bodies, so each method returns its type's default: 0 (equal
''' to P_OK), Nothing or False.
''' </summary>
Friend Class IPVSWrapper
    Inherits Object
    Implements _IPVSWrapper
    Public Function IPvStart() As Object Implements _IPVSWrapper.IPvStart
    End Function
    Public Function IPvStop() As Object Implements _IPVSWrapper.IPvStop
    End Function
    Public Function IPvConnectServer(ByVal serverName As String, ByVal userName As String, ByVal Password As String, ByRef phConnection As Integer) As Short Implements _IPVSWrapper.IPvConnectServer
    End Function
    Public Function IPvDisconnect(ByRef phConnection As Integer) As Short Implements _IPVSWrapper.IPvDisconnect
    End Function
    Public Function IPvCreateDatabase(ByVal hConnection As Integer, ByVal DBName As String, ByVal dictPath As String, ByVal dataPath As String, ByVal dbFlags As Integer) As Short Implements _IPVSWrapper.IPvCreateDatabase
    End Function
    Public Function IPvGetDbName(ByVal hConnection As Integer, ByVal sequence As Integer, ByRef pBufSize As Integer, ByRef DBName As String) As Integer Implements _IPVSWrapper.IPvGetDbName
    End Function
    Public Function IPvGetDbDataPath(ByVal hConnection As Integer, ByVal DBName As String, ByRef pBufSize As Integer, ByRef dataPath As String) As Short Implements _IPVSWrapper.IPvGetDbDataPath
    End Function
    Public Function IPvGetDbDictionaryPath(ByVal hConnection As Integer, ByVal DBName As String, ByRef pBufSize As Integer, ByRef dictPath As String) As Short Implements _IPVSWrapper.IPvGetDbDictionaryPath
    End Function
    Public Function IPvGetDbNamesData(ByVal hConnection As Integer, ByRef pCount As Integer) As Short Implements _IPVSWrapper.IPvGetDbNamesData
    End Function
    Public Function IPvDropDatabase(ByVal hConnection As Integer, ByVal DBName As String, ByVal ooption As Short) As Short Implements _IPVSWrapper.IPvDropDatabase
    End Function
    Public Function IPvModifyDatabase(ByVal hConnection As Integer, ByVal dbNameExisting As String, ByVal dbNameNew As String, ByVal dictPath As String, ByVal dataPath As String, ByVal dbFlags As Integer) As Short Implements _IPVSWrapper.IPvModifyDatabase
    End Function
    Public Function DoesVersionDLLLoad() As Boolean Implements _IPVSWrapper.DoesVersionDLLLoad
    End Function
End Class
