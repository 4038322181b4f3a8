Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices

''' <summary>
''' Declarations for the engine version DLL and the status codes shared by all wrappers.
''' </summary>
Module modPVSAPI

    ''' <summary>
    ''' Filled by PvGetMkdeVersion. The field order and the one-character OS array must match the
    ''' layout the DLL writes.
    ''' </summary>
    Public Structure PVVERSION
        Dim Major As Integer
        Dim Minor As Integer
        Dim Build As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)>
        <VBFixedString(1)>
        Dim OS() As Char
    End Structure

    'Stub declare for version DLL
    'P_OK 0
    'P_E_FAIL 7004
    'P_E_INVALID_HANDLE 7001
    'P_E_NULL_PTR 7002
    'P_E_COMPONENT_NOT_LOADED 7022
    'P_E_DUPLICATE_NAME 7012

    Public Declare Function PvGetMkdeVersion Lib "W3DBAV78.DLL" (ByVal hConnection As Integer, ByRef pMkdeVersion As PVVERSION) As Short

    ''' <summary>
    ''' Status codes returned by the engine calls. Success is 0 and errors run from 7001 to 7022.
    ''' CPVSServer compares wrapper results against these values.
    ''' </summary>
    Public Const P_OK As Short = 0          'The request is successful.
    Public Const P_E_INVALID_HANDLE As Short = 7001    'The connection handle specified is invalid.
    Public Const P_E_NULL_PTR As Short = 7002          'NULL pointer supplied as an argument.
    Public Const P_E_BUFFER_TOO_SMALL As Short = 7003     'Buffer too small to hold the string.
    Public Const P_E_FAIL As Short = 7004    'An unexpected failure occurred.
    Public Const P_E_INVALID_DATA_TYPE As Short = 7005
    Public Const P_E_OUT_OF_RANGE As Short = 7006
    Public Const P_E_INVALID_SELECTION As Short = 7007
    Public Const P_E_INVALID_SEQUENCE As Short = 7008
    Public Const P_E_DATA_UNAVAILABLE As Short = 7009
    Public Const P_E_INVALID_CLIENT As Short = 7010
    Public Const P_E_ACCESS_RIGHT As Short = 7011
    Public Const P_E_DUPLICATE_NAME As Short = 7012
    Public Const P_E_NOT_EXIST As Short = 7013
    Public Const P_E_NOT_INITED As Short = 7014
    Public Const P_E_FILE_NOT_OPEN As Short = 7015
    Public Const P_E_DICTIONARY_ALREADY_EXISTS As Short = 7016
    Public Const P_E_SHARED_DDF_EXIST As Short = 7017
    Public Const P_E_INVALID_NAME As Short = 7018
    Public Const P_E_DSN_ALREADY_EXIST As Short = 7019
    Public Const P_E_DSN_DOES_NOT_EXIST As Short = 7020
    Public Const P_E_INVALID_OPEN_MODE As Short = 7021
    Public Const P_E_COMPONENT_NOT_LOADED As Short = 7022
End Module
