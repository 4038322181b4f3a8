Option Strict Off
Option Explicit On
''' <summary>
''' Flag bits, length limits, version numbers and mode codes used with the catalog calls.
''' </summary>
Module modPVSCatalog
    '***********************************************************
    '
    ' Defines for database flag arguments of IPvGetDbFlags and IPvSetDbFlags
    '
    '***********************************************************
    Public Const P_DBFLAG_BOUND As Short = 1 'Bit value defining the flag to determine if a database is bound
    ''' <summary>
    ''' Bit values that can be combined with Or. CreateDBName passes only RI, so bound and
    ''' create-DDF are not requested.
    ''' </summary>
    Public Const P_DBFLAG_RI As Short = 2 'Bit value defining the flag for referential integrity

    'Bit value defining the flag for creating DDFs, used for create database operations
    Public Const P_DBFLAG_CREATE_DDF As Short = 4

    'If the P_DBFLAG_NA is set in either the create or modify flags, the respective flag is
    'not changed from its existing setting
    Public Const P_DBFLAG_NA = &H80000000           'Flags N/A.
    ''' <summary>
    ''' This is Boolean True, which converts to -1 (all bits set) if it is passed as an Integer
    ''' flag.
    ''' </summary>
    Public Const P_DBFLAG_DEFAULT = True

    '***********************************************************
    '
    ' Defines for length of entities
    '
    '***********************************************************

    'Max size of database name not including the null terminator.
    Public Const BDB_SIZE_DBNAME As Short = 20

    'Max size of database flag string returned from GetDbFlags
    Public Const DB_FLAG_SIZE As Short = 10

    'Max size of dsn name
    Public Const DSN_NAME_LEN As Short = 20

    'Max size of the dsn description
    Public Const DSN_DESC_LEN As Short = 255

    'Max size of DBQ
    Public Const DSN_DBQ_LEN As Short = 255

    'Max size of a dictionary path specification.
    Public Const DICT_PATH_LEN As Short = 255

    'Max size of a data path specification
    Public Const DATA_PATH_LEN As Short = 512

    'Max size of server name
    Public Const SRVR_NAME_LEN As Short = 30

    '***********************************************************
    '
    ' Version defines. These have to match the API versions of the client communicates with
    ' the engine.
    ' The following constants were obtained from PSAPI.H
    '
    '***********************************************************
    Public Const MKDE_CLNT_API_STRUCT_VER As Short = 2
    ''' <summary>
    ''' Client and server values both give API version 7.50, the version 7 layout.
    ''' </summary>
    Public Const MKDE_CLNT_MAJOR_VER As Short = 7
    Public Const MKDE_CLNT_MINOR_VER As Short = 50
    Public Const MKDE_CLNT_PLEVEL As Short = 0
    Public Const MKDE_SRVR_API_STRUCT_VER As Short = 2
    Public Const MKDE_SRVR_MAJOR_VER As Short = 7
    Public Const MKDE_SRVR_MINOR_VER As Short = 50
    Public Const MKDE_SRVR_PLEVEL As Short = 0

    '***********************************************************
    '
    ' Defines used for DSN and QES open mode.
    '
    '***********************************************************
    Public Const NORMAL_MODE_STR As String = "0"
    ''' <summary>
    ''' The string codes differ from the numeric open modes below: "0"/0, "-1"/1, "1"/2 and "-4"/3.
    ''' The two sets cannot be swapped for each other.
    ''' </summary>
    Public Const ACCELARATED_MODE_STR As String = "-1"
    Public Const READONLY_MODE_STR As String = "1"
    Public Const EXCLUSIVE_MODE_STR As String = "-4"
    Public Const MAX_DSN_NAME_LENGTH As Short = 32
    Public Const DSN_OPENMODE_LEN As Short = 20

    '***********************************************************
    '
    ' Defines used for OS in DSN
    '
    '***********************************************************
    Public Const UNKNOWN_ENGINE_CLIENT As Short = 0
    ''' <summary>
    ''' OS codes used in a DSN. 0 means the engine or client type is unknown.
    ''' </summary>
    Public Const NT_SERVER As Short = 1
    Public Const NW_SERVER As Short = 2
    Public Const WIN32_CLIENT As Short = 3
    Public Const UNIX_SERVER As Short = 4


    '***********************************************************
    '
    ' Defines used for Open Mode
    '
    '***********************************************************
    Public Const NORMAL_MODE As Short = 0
    Public Const ACCELARATED_MODE As Short = 1
    Public Const READONLY_MODE As Short = 2
    Public Const EXCLUSIVE_MODE As Short = 3

End Module
