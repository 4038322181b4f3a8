' Three classes expose the same _IPVSWrapper members over three native libraries that differ only
' in file name, so a caller can hold the interface and use whichever library is present at run
' time. Each method forwards its arguments to the matching native entry point and returns the
' native status code unchanged, with no checks of its own. The handle that IPvConnectServer writes
' out is the value the other calls take as hConnection, and IPvDisconnect takes it back by
' reference. DoesVersionDLLLoad should be called before any other member, because a missing
' library only shows up when the first native call is attempted.
Imports System.Runtime.InteropServices

''' <summary>
''' Binds every entry point to W3DBAV75.DLL. The library is loaded lazily on the first call into it,
''' not when this class is constructed, so creating an instance never fails on a missing file.
''' </summary>
Friend Class CPVS7Wrapper
	Implements _IPVSWrapper
	
'-------------------------------------------------------------------------
'    PVSWrapper supports PVS Version 7.5.
'-------------------------------------------------------------------------
    <DllImport("W3DBAV75.DLL", EntryPoint:="PvCreateDatabase")> _
    Private Shared Function PvCreateDatabase(ByVal hConnection As Integer, ByVal DBName As String, ByVal dictPath As String, ByVal dataPath As String, ByVal dbFlags As UInt32) As <MarshalAs(UnmanagedType.I2)> Short
    End Function
    <DllImport("W3DBAV75.DLL", EntryPoint:="PvStart")> _
    Private Shared Function PvStart() As <MarshalAs(UnmanagedType.I2)> Short
    End Function
    <DllImport("W3DBAV75.DLL", EntryPoint:="PvStop")> _
    Private Shared Function PvStop() As <MarshalAs(UnmanagedType.I2)> Short
    End Function
    ''' <summary>
    ''' These DllImport declarations set no CharSet, so their String parameters go out as ANSI, like
    ''' the Declare statements. Unlike the Declare statements, they are copy-in only, and nothing
    ''' the native side writes comes back to a String argument.
    ''' </summary>
    <DllImport("W3DBAV75.DLL", EntryPoint:="PvDropDatabase")> _
    Private Shared Function PvDropDatabase(ByVal hConnection As Integer, ByVal DBName As String, ByVal ooption As Short) As <MarshalAs(UnmanagedType.I2)> Short
    End Function
	''' <summary>
	''' phConnection is ByRef, so the native side writes the new handle straight into the caller's
	''' Integer; that value is what later calls receive as hConnection.
	''' </summary>
	Private Declare Function PvConnectServer Lib "W3DBAV75.DLL" (ByVal serverName As String, ByVal userName As String, ByVal Password As String, ByRef phConnection As Integer) As Short
	''' <summary>
	''' Also ByRef, which lets the native side update the caller's handle variable during
	''' disconnect.
	''' </summary>
	Private Declare Function PvDisconnect Lib "W3DBAV75.DLL" (ByRef phConnection As Integer) As Short
	''' <summary>
	''' Declare marshals a ByVal String as an ANSI buffer the length of the string passed in, and copies
	''' it back. The caller must therefore pre-fill DBName to at least pBufSize characters for the
	''' native side to have room to write. The same holds for the path getters below.
	''' </summary>
	Private Declare Function PvGetDbName Lib "W3DBAV75.DLL" (ByVal hConnection As Integer, ByVal sequence As Integer, ByRef pBufSize As Integer, ByVal DBName As String) As Integer
	''' <summary>
	''' Same buffer contract as PvGetDbName: dataPath must already hold at least pBufSize
	''' characters. pBufSize is ByRef, so the native side can change it.
	''' </summary>
	Private Declare Function PvGetDbDataPath Lib "W3DBAV75.DLL" (ByVal hConnection As Integer, ByVal DBName As String, ByRef pBufSize As Integer, ByVal dataPath As String) As Short
	Private Declare Function PvGetDbDictionaryPath Lib "W3DBAV75.DLL" (ByVal hConnection As Integer, ByVal DBName As String, ByRef pBufSize As Integer, ByVal dictPath As String) As Short
	''' <summary>
	''' pCount is ByRef, so the native side writes the count into the caller's variable, while the
	''' return value is only the status.
	''' </summary>
	Private Declare Function PvGetDbNamesData Lib "W3DBAV75.DLL" (ByVal hConnection As Integer, ByRef pCount As Integer) As Short
	''' <summary>
	''' dbFlags stays a signed Integer here, unlike PvCreateDatabase, which takes UInt32, so
	''' IPvModifyDatabase passes it through with no conversion.
	''' </summary>
	Private Declare Function PvModifyDatabase Lib "W3DBAV75.DLL" (ByVal hConnection As Integer, ByVal dbNameExisting As String, ByVal dbNameNew As String, ByVal dictPath As String, ByVal dataPath As String, ByVal dbFlags As Integer) As Short
	
'-------------------------------------------------------------------------
'    Tests for ability to load PVS DLL.
'-------------------------------------------------------------------------
    Public Function DoesVersionDLLLoad() As Boolean Implements _IPVSWrapper.DoesVersionDLLLoad
        ' Resume Next turns any exception from the native call, such as a missing DLL or entry
        ' point, into a set Err.Number instead of letting it propagate.
        On Error Resume Next
        
        ' This handle was never returned by PvConnectServer. The call only has to reach the native
        ' code, and its return code is discarded.
        Dim ident As Integer = -1

        ' This call forces the runtime to load W3DBAV75.DLL and bind PvDisconnect. If either step
        ' fails, execution continues with Err.Number set.
        PvDisconnect(ident)

        ' True only when that call raised no error: with the DLL present, Err.Number is 0 and the
        ' result is True; with it absent, the number is nonzero and the result is False. Only
        ' PvDisconnect is bound here, so another entry point can still fail at its own first call.
        DoesVersionDLLLoad = (Err.Number = 0)
    End Function

    ''' <summary>
    ''' Returns the Short status boxed as Object, so callers must convert it before comparing;
    ''' IPvStop does the same.
    ''' </summary>
    Public Function IPvStart() As Object Implements _IPVSWrapper.IPvStart
        IPvStart = PvStart
    End Function

    Public Function IPvStop() As Object Implements _IPVSWrapper.IPvStop
        IPvStop = PvStop
    End Function

    ''' <summary>
    ''' Passes the caller's variable through by reference, so the handle written by the native side
    ''' lands in the caller's phConnection.
    ''' </summary>
    Public Function IPvConnectServer(ByVal serverName As String, ByVal userName As String, ByVal Password As String, ByRef phConnection As Integer) As Short Implements _IPVSWrapper.IPvConnectServer
        IPvConnectServer = PvConnectServer(serverName, userName, Password, phConnection)
    End Function

    Public Function IPvDisconnect(ByRef phConnection As Integer) As Short Implements _IPVSWrapper.IPvDisconnect
        IPvDisconnect = PvDisconnect(phConnection)
    End Function

    ''' <summary>
    ''' CUInt converts the signed flags for the UInt32 import. For example, dbFlags 3 becomes 3UI,
    ''' while a negative value raises OverflowException under default overflow checking before any
    ''' native call is made.
    ''' </summary>
    Public Function IPvCreateDatabase(ByVal hConnection As Integer, ByVal DBName As String, ByVal dictPath As String, ByVal dataPath As String, ByVal dbFlags As Integer) As Short Implements _IPVSWrapper.IPvCreateDatabase
        IPvCreateDatabase = PvCreateDatabase(hConnection, DBName, dictPath, dataPath, CUInt(dbFlags))
    End Function

    ''' <summary>
    ''' DBName is ByRef so the caller's own variable is what the Declare passes, and whatever the
    ''' native side writes into the pre-filled buffer comes back in that variable. Returns Integer
    ''' where the path getters return Short.
    ''' </summary>
    Public Function IPvGetDbName(ByVal hConnection As Integer, ByVal sequence As Integer, ByRef pBufSize As Integer, ByRef DBName As String) As Integer Implements _IPVSWrapper.IPvGetDbName
        IPvGetDbName = PvGetDbName(hConnection, sequence, pBufSize, DBName)
    End Function

    ''' <summary>
    ''' Works like IPvGetDbName: dataPath must come in pre-filled to pBufSize characters, while
    ''' DBName is only read.
    ''' </summary>
    Public Function IPvGetDbDataPath(ByVal hConnection As Integer, ByVal DBName As String, ByRef pBufSize As Integer, ByRef dataPath As String) As Short Implements _IPVSWrapper.IPvGetDbDataPath
        IPvGetDbDataPath = PvGetDbDataPath(hConnection, DBName, pBufSize, dataPath)
    End Function

    Public Function IPvGetDbDictionaryPath(ByVal hConnection As Integer, ByVal DBName As String, ByRef pBufSize As Integer, ByRef dictPath As String) As Short Implements _IPVSWrapper.IPvGetDbDictionaryPath
        IPvGetDbDictionaryPath = PvGetDbDictionaryPath(hConnection, DBName, pBufSize, dictPath)
    End Function

    ''' <summary>
    ''' Returns the native status; the count itself comes back through pCount.
    ''' </summary>
    Public Function IPvGetDbNamesData(ByVal hConnection As Integer, ByRef pCount As Integer) As Short Implements _IPVSWrapper.IPvGetDbNamesData
        IPvGetDbNamesData = PvGetDbNamesData(hConnection, pCount)
    End Function

    ''' <summary>
    ''' ooption is handed to the native side unchanged; its meaning is defined there.
    ''' </summary>
    Public Function IPvDropDatabase(ByVal hConnection As Integer, ByVal DBName As String, ByVal ooption As Short) As Short Implements _IPVSWrapper.IPvDropDatabase
        IPvDropDatabase = PvDropDatabase(hConnection, DBName, ooption)
    End Function

    ''' <summary>
    ''' dbFlags goes through as a signed Integer, so a negative value passes bit-for-bit instead of
    ''' raising as it would in IPvCreateDatabase.
    ''' </summary>
    Public Function IPvModifyDatabase(ByVal hConnection As Integer, ByVal dbNameExisting As String, ByVal dbNameNew As String, ByVal dictPath As String, ByVal dataPath As String, ByVal dbFlags As Integer) As Short Implements _IPVSWrapper.IPvModifyDatabase
        IPvModifyDatabase = PvModifyDatabase(hConnection, dbNameExisting, dbNameNew, dictPath, dataPath, dbFlags)
    End Function

End Class


''' <summary>
''' Same members and marshaling as CPVS7Wrapper, bound to W3DBAV80.DLL. Only the library name
''' differs, so a change to one class usually has to be repeated in the other two.
''' </summary>
Friend Class CPVS8Wrapper
	Implements _IPVSWrapper
	
'-------------------------------------------------------------------------
'    PVSWrapper supports PVS Version 8.
'-------------------------------------------------------------------------
    <DllImport("W3DBAV80.DLL", EntryPoint:="PvCreateDatabase")> _
    Private Shared Function PvCreateDatabase(ByVal hConnection As Integer, ByVal DBName As String, ByVal dictPath As String, ByVal dataPath As String, ByVal dbFlags As UInt32) As <MarshalAs(UnmanagedType.I2)> Short
    End Function
    <DllImport("W3DBAV80.DLL", EntryPoint:="PvStart")> _
    Private Shared Function PvStart() As <MarshalAs(UnmanagedType.I2)> Short
    End Function
    <DllImport("W3DBAV80.DLL", EntryPoint:="PvStop")> _
    Private Shared Function PvStop() As <MarshalAs(UnmanagedType.I2)> Short
    End Function
    <DllImport("W3DBAV80.DLL", EntryPoint:="PvDropDatabase")> _
    Private Shared Function PvDropDatabase(ByVal hConnection As Integer, ByVal DBName As String, ByVal ooption As Short) As <MarshalAs(UnmanagedType.I2)> Short
    End Function
	''' <summary>
	''' Every Declare below names W3DBAV80.DLL, matching the DllImport lines above; if one name
	''' differed, this class would split its calls across two libraries.
	''' </summary>
	Private Declare Function PvConnectServer Lib "W3DBAV80.DLL" (ByVal serverName As String, ByVal userName As String, ByVal Password As String, ByRef phConnection As Integer) As Short
	Private Declare Function PvDisconnect Lib "W3DBAV80.DLL" (ByRef phConnection As Integer) As Short
	Private Declare Function PvGetDbName Lib "W3DBAV80.DLL" (ByVal hConnection As Integer, ByVal sequence As Integer, ByRef pBufSize As Integer, ByVal DBName As String) As Integer
	Private Declare Function PvGetDbDataPath Lib "W3DBAV80.DLL" (ByVal hConnection As Integer, ByVal DBName As String, ByRef pBufSize As Integer, ByVal dataPath As String) As Short
	Private Declare Function PvGetDbDictionaryPath Lib "W3DBAV80.DLL" (ByVal hConnection As Integer, ByVal DBName As String, ByRef pBufSize As Integer, ByVal dictPath As String) As Short
	Private Declare Function PvGetDbNamesData Lib "W3DBAV80.DLL" (ByVal hConnection As Integer, ByRef pCount As Integer) As Short
	Private Declare Function PvModifyDatabase Lib "W3DBAV80.DLL" (ByVal hConnection As Integer, ByVal dbNameExisting As String, ByVal dbNameNew As String, ByVal dictPath As String, ByVal dataPath As String, ByVal dbFlags As Integer) As Short
	
'-------------------------------------------------------------------------
'    Tests for ability to load PVS DLL.
'-------------------------------------------------------------------------
    Public Function DoesVersionDLLLoad() As Boolean Implements _IPVSWrapper.DoesVersionDLLLoad
        ' Same probe as in CPVS7Wrapper, run against W3DBAV80.DLL.
        On Error Resume Next
        
        ' New Integer yields 0, and the next line sets -1, the same start value the version 7.5
        ' probe uses.
        Dim ident As New Integer
        ident = -1

        PvDisconnect(ident)

        ' True only when loading W3DBAV80.DLL and binding PvDisconnect raised nothing.
        DoesVersionDLLLoad = (Err.Number = 0)
    End Function

    ''' <summary>
    ''' Boxes the Short status into Object, as in the version 7.5 wrapper.
    ''' </summary>
    Public Function IPvStart() As Object Implements _IPVSWrapper.IPvStart
        IPvStart = PvStart
    End Function

    Public Function IPvStop() As Object Implements _IPVSWrapper.IPvStop
        IPvStop = PvStop
    End Function

    Public Function IPvConnectServer(ByVal serverName As String, ByVal userName As String, ByVal Password As String, ByRef phConnection As Integer) As Short Implements _IPVSWrapper.IPvConnectServer
        IPvConnectServer = PvConnectServer(serverName, userName, Password, phConnection)
    End Function

    Public Function IPvDisconnect(ByRef phConnection As Integer) As Short Implements _IPVSWrapper.IPvDisconnect
        IPvDisconnect = PvDisconnect(phConnection)
    End Function

    ''' <summary>
    ''' Same CUInt conversion and overflow rule as the version 7.5 wrapper.
    ''' </summary>
    Public Function IPvCreateDatabase(ByVal hConnection As Integer, ByVal DBName As String, ByVal dictPath As String, ByVal dataPath As String, ByVal dbFlags As Integer) As Short Implements _IPVSWrapper.IPvCreateDatabase
        IPvCreateDatabase = PvCreateDatabase(hConnection, DBName, dictPath, dataPath, CUInt(dbFlags))
    End Function

    ''' <summary>
    ''' Same buffer contract: DBName must arrive pre-filled to pBufSize characters, and the native
    ''' writes return through this ByRef variable.
    ''' </summary>
    Public Function IPvGetDbName(ByVal hConnection As Integer, ByVal sequence As Integer, ByRef pBufSize As Integer, ByRef DBName As String) As Integer Implements _IPVSWrapper.IPvGetDbName
        IPvGetDbName = PvGetDbName(hConnection, sequence, pBufSize, DBName)
    End Function

    Public Function IPvGetDbDataPath(ByVal hConnection As Integer, ByVal DBName As String, ByRef pBufSize As Integer, ByRef dataPath As String) As Short Implements _IPVSWrapper.IPvGetDbDataPath
        IPvGetDbDataPath = PvGetDbDataPath(hConnection, DBName, pBufSize, dataPath)
    End Function

    Public Function IPvGetDbDictionaryPath(ByVal hConnection As Integer, ByVal DBName As String, ByRef pBufSize As Integer, ByRef dictPath As String) As Short Implements _IPVSWrapper.IPvGetDbDictionaryPath
        IPvGetDbDictionaryPath = PvGetDbDictionaryPath(hConnection, DBName, pBufSize, dictPath)
    End Function

    Public Function IPvGetDbNamesData(ByVal hConnection As Integer, ByRef pCount As Integer) As Short Implements _IPVSWrapper.IPvGetDbNamesData
        IPvGetDbNamesData = PvGetDbNamesData(hConnection, pCount)
    End Function

    Public Function IPvDropDatabase(ByVal hConnection As Integer, ByVal DBName As String, ByVal ooption As Short) As Short Implements _IPVSWrapper.IPvDropDatabase
        IPvDropDatabase = PvDropDatabase(hConnection, DBName, ooption)
    End Function

    ''' <summary>
    ''' Flags pass through as Integer with no conversion, unlike IPvCreateDatabase.
    ''' </summary>
    Public Function IPvModifyDatabase(ByVal hConnection As Integer, ByVal dbNameExisting As String, ByVal dbNameNew As String, ByVal dictPath As String, ByVal dataPath As String, ByVal dbFlags As Integer) As Short Implements _IPVSWrapper.IPvModifyDatabase
        IPvModifyDatabase = PvModifyDatabase(hConnection, dbNameExisting, dbNameNew, dictPath, dataPath, dbFlags)
    End Function

End Class


''' <summary>
''' Third copy of the wrapper, bound to W3DBAV90.DLL. With all three classes available, a caller can
''' try each DoesVersionDLLLoad in turn and keep the first that returns True.
''' </summary>
Friend Class CPVS9Wrapper
	Implements _IPVSWrapper
	
'-------------------------------------------------------------------------
'    PVSWrapper supports PVS Version 9.
'-------------------------------------------------------------------------
    <DllImport("W3DBAV90.DLL", EntryPoint:="PvCreateDatabase")> _
    Private Shared Function PvCreateDatabase(ByVal hConnection As Integer, ByVal DBName As String, ByVal dictPath As String, ByVal dataPath As String, ByVal dbFlags As UInt32) As <MarshalAs(UnmanagedType.I2)> Short
    End Function
    <DllImport("W3DBAV90.DLL", EntryPoint:="PvStart")> _
    Private Shared Function PvStart() As <MarshalAs(UnmanagedType.I2)> Short
    End Function
    <DllImport("W3DBAV90.DLL", EntryPoint:="PvStop")> _
    Private Shared Function PvStop() As <MarshalAs(UnmanagedType.I2)> Short
    End Function
    <DllImport("W3DBAV90.DLL", EntryPoint:="PvDropDatabase")> _
    Private Shared Function PvDropDatabase(ByVal hConnection As Integer, ByVal DBName As String, ByVal ooption As Short) As <MarshalAs(UnmanagedType.I2)> Short
    End Function
	''' <summary>
	''' The Declare statements below share the copy-in, copy-out string marshaling described for the
	''' version 7.5 getters.
	''' </summary>
	Private Declare Function PvConnectServer Lib "W3DBAV90.DLL" (ByVal serverName As String, ByVal userName As String, ByVal Password As String, ByRef phConnection As Integer) As Short
	Private Declare Function PvDisconnect Lib "W3DBAV90.DLL" (ByRef phConnection As Integer) As Short
	Private Declare Function PvGetDbName Lib "W3DBAV90.DLL" (ByVal hConnection As Integer, ByVal sequence As Integer, ByRef pBufSize As Integer, ByVal DBName As String) As Integer
	Private Declare Function PvGetDbDataPath Lib "W3DBAV90.DLL" (ByVal hConnection As Integer, ByVal DBName As String, ByRef pBufSize As Integer, ByVal dataPath As String) As Short
	Private Declare Function PvGetDbDictionaryPath Lib "W3DBAV90.DLL" (ByVal hConnection As Integer, ByVal DBName As String, ByRef pBufSize As Integer, ByVal dictPath As String) As Short
	Private Declare Function PvGetDbNamesData Lib "W3DBAV90.DLL" (ByVal hConnection As Integer, ByRef pCount As Integer) As Short
	Private Declare Function PvModifyDatabase Lib "W3DBAV90.DLL" (ByVal hConnection As Integer, ByVal dbNameExisting As String, ByVal dbNameNew As String, ByVal dictPath As String, ByVal dataPath As String, ByVal dbFlags As Integer) As Short
	
'-------------------------------------------------------------------------
'    Tests for ability to load PVS DLL.
'-------------------------------------------------------------------------
    Public Function DoesVersionDLLLoad() As Boolean Implements _IPVSWrapper.DoesVersionDLLLoad
        ' Errors from loading W3DBAV90.DLL are caught here and reported only through Err.Number.
        On Error Resume Next
        
        Dim ident As New Integer
        ident = -1

        ' If no other member of this class has run yet, this is the first call into W3DBAV90.DLL,
        ' so a missing file or entry point shows up here.
        PvDisconnect(ident)

        DoesVersionDLLLoad = (Err.Number = 0)
    End Function

    ''' <summary>
    ''' Boxes the Short status into Object, like the other wrappers.
    ''' </summary>
    Public Function IPvStart() As Object Implements _IPVSWrapper.IPvStart
        IPvStart = PvStart
    End Function

    Public Function IPvStop() As Object Implements _IPVSWrapper.IPvStop
        IPvStop = PvStop
    End Function

    ''' <summary>
    ''' The native side writes the new connection handle into the caller's phConnection.
    ''' </summary>
    Public Function IPvConnectServer(ByVal serverName As String, ByVal userName As String, ByVal Password As String, ByRef phConnection As Integer) As Short Implements _IPVSWrapper.IPvConnectServer
        IPvConnectServer = PvConnectServer(serverName, userName, Password, phConnection)
    End Function

    Public Function IPvDisconnect(ByRef phConnection As Integer) As Short Implements _IPVSWrapper.IPvDisconnect
        IPvDisconnect = PvDisconnect(phConnection)
    End Function

    ''' <summary>
    ''' A negative dbFlags raises OverflowException in CUInt here, as in the other wrappers.
    ''' </summary>
    Public Function IPvCreateDatabase(ByVal hConnection As Integer, ByVal DBName As String, ByVal dictPath As String, ByVal dataPath As String, ByVal dbFlags As Integer) As Short Implements _IPVSWrapper.IPvCreateDatabase
        IPvCreateDatabase = PvCreateDatabase(hConnection, DBName, dictPath, dataPath, CUInt(dbFlags))
    End Function

    ''' <summary>
    ''' DBName must be pre-filled to pBufSize characters before the call, and the native writes come
    ''' back in the caller's variable.
    ''' </summary>
    Public Function IPvGetDbName(ByVal hConnection As Integer, ByVal sequence As Integer, ByRef pBufSize As Integer, ByRef DBName As String) As Integer Implements _IPVSWrapper.IPvGetDbName
        IPvGetDbName = PvGetDbName(hConnection, sequence, pBufSize, DBName)
    End Function

    Public Function IPvGetDbDataPath(ByVal hConnection As Integer, ByVal DBName As String, ByRef pBufSize As Integer, ByRef dataPath As String) As Short Implements _IPVSWrapper.IPvGetDbDataPath
        IPvGetDbDataPath = PvGetDbDataPath(hConnection, DBName, pBufSize, dataPath)
    End Function

    Public Function IPvGetDbDictionaryPath(ByVal hConnection As Integer, ByVal DBName As String, ByRef pBufSize As Integer, ByRef dictPath As String) As Short Implements _IPVSWrapper.IPvGetDbDictionaryPath
        IPvGetDbDictionaryPath = PvGetDbDictionaryPath(hConnection, DBName, pBufSize, dictPath)
    End Function

    ''' <summary>
    ''' The status is returned and the count arrives through pCount.
    ''' </summary>
    Public Function IPvGetDbNamesData(ByVal hConnection As Integer, ByRef pCount As Integer) As Short Implements _IPVSWrapper.IPvGetDbNamesData
        IPvGetDbNamesData = PvGetDbNamesData(hConnection, pCount)
    End Function

    Public Function IPvDropDatabase(ByVal hConnection As Integer, ByVal DBName As String, ByVal ooption As Short) As Short Implements _IPVSWrapper.IPvDropDatabase
        IPvDropDatabase = PvDropDatabase(hConnection, DBName, ooption)
    End Function

    ''' <summary>
    ''' Flags go through as Integer with no conversion, unlike IPvCreateDatabase.
    ''' </summary>
    Public Function IPvModifyDatabase(ByVal hConnection As Integer, ByVal dbNameExisting As String, ByVal dbNameNew As String, ByVal dictPath As String, ByVal dataPath As String, ByVal dbFlags As Integer) As Short Implements _IPVSWrapper.IPvModifyDatabase
        IPvModifyDatabase = PvModifyDatabase(hConnection, dbNameExisting, dbNameNew, dictPath, dataPath, dbFlags)
    End Function

End Class
