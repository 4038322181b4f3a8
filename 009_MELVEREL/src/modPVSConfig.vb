Option Strict Off
Option Explicit On
Module modPVSConfig

    ''' <summary>
    ''' The values 1, 2 and 4 are separate bits, so data sources can be combined.
    ''' </summary>
    Public Const PVDATA_DEFAULT As Short = 1 'Default value (hardcoded in binary and independant of any configuration source)
    Public Const PVDATA_CURRENT As Short = 2 'Current value (as of function call, intended for reading current value from an existing connection)
    Public Const PVDATA_PERSISTENT As Short = 4 'Persistent value (value read from configuration in current implementation)
    Public Const PVSETTING_CLIENT As Short = 0 'Setting for "client" often implemented in software from Client logo.
    Public Const PVSETTING_SERVER As Short = 1 'Setting for "server" often implemented in software as Btrieve Server.

    ' String data types

    Public Const PVSTRING As Short = 0 'Basic String.
    Public Const PVDIRECTORYSTRING As Short = 1 'Directory Path String.
    Public Const PVFILESTRING As Short = 2 'File Path String.

    ''' <summary>
    ''' Handle meaning the local engine. Connect uses it when Server is empty, the version queries
    ''' always pass it, and DisConnect makes no disconnect call for it.
    ''' </summary>
    Public Const P_LOCAL_DB_CONNECTION As Integer = -1
    Public Const P_MAX_MEM_DISK_SIZE As Integer = &HFFFFFF7F
    Public Const P_MAX_LIMITED_BY_DISK As Integer = &HFFFFFFFE
    Public Const P_MAX_LIMITED_BY_MEMORY As Integer = &HFFFFFFFF

    ' Lengths of value or category name (including null terminator)
    '
    Public Const P_MAX_VALUE_NAME_LENGTH As Short = 255
    Public Const P_MAX_CATEGORY_NAME_LENGTH As Short = P_MAX_VALUE_NAME_LENGTH
End Module
