' Reports whether the connected database offers each optional feature by checking whether a column
' the feature needs can be queried, and keeps the answer for later calls. FeatureSupported is the
' entry point: on its first call it resets every stored state, then for the requested ID it probes
' only if that feature's state is still uninitialised. GetFeatureSupportState turns a probe that
' succeeds into supported and one that raises any error into not supported. GetDataValue runs each
' probe on its own ODBC connection built from GConfig.SVDConnectionString. Each feature's answer
' is stored in a module-level field that later calls read.
Option Explicit On
Module modFeatureSupport

    ''' <summary>
    ''' Feature IDs passed to FeatureSupported. Each ID is handled in four places: an ElseIf branch
    ''' in FeatureSupported, a state field, a reset line in InitialiseDefaultFeatureSet and a Case
    ''' in GetFeatureSupportState. A new ID missing its FeatureSupported branch always yields False.
    ''' One missing its Case falls to Case Else and is stored as not supported.
    ''' </summary>
    Public Const F_REP_OUTPUT_GENERATE As Long = 1
    Public Const F_REP_CLOSE_AFTER_RUN As Long = 2
    Public Const F_REP_RUN_MACRO_POST As Long = 3
    Public Const F_REP_CONSOLIDATOR As Long = 4
    Public Const F_CON_TYP_ADD_METHOD As Long = 5
    Public Const F_REP_RUN_ADDINS As Long = 6
    Public Const F_REPENT_FILT_TYPE As Long = 7
    Public Const F_LICENSE_TYPE As Long = 8
    Public Const F_GROUPS_DESC As Long = 9
    Public Const F_LOGIN_MODE As Long = 10
    Public Const F_REP_BOOK_PSWD As Long = 11
    Public Const F_SECURITY_MODULE As Long = 12
    Public Const F_EXPR_LOOKUP_EXTRA As Long = 13
    Public Const F_CONTAINER_PROTECTION As Long = 14
    Public Const F_COMSERVER_MODULE As Long = 15
    Public Const F_CON_TYP_SUPPORT_FLAGS As Long = 16
    Public Const F_CON_USE_DATE_TIME_FORMAT As Long = 17
    ''' <summary>
    ''' The features the report code asks for by name: union reports are told by the consolidator
    ''' column, and typed filter values by the filt_type column.
    ''' </summary>
    Public Enum enumFeatures
        ''' <summary>
        ''' Members take the values of the matching constants, so
        ''' FeatureSupported(enumFeatures.UnionReports) passes 4 and runs the consolidator probe,
        ''' and Use_IsCorrectType passes 7 and runs the filt_type probe.
        ''' </summary>
        UnionReports = F_REP_CONSOLIDATOR
        Use_IsCorrectType = F_REPENT_FILT_TYPE
    End Enum
    ''' <summary>
    ''' One stored probe result per feature ID. Each field starts at 0, which is eUninitialised, so
    ''' a field reads as not yet probed until FeatureSupported first asks for that ID.
    ''' </summary>
    Dim e_F_REP_OUTPUT_GENERATE As eFeatureSupportedState
    Dim e_F_REP_CLOSE_AFTER_RUN As eFeatureSupportedState
    Dim e_F_REP_RUN_MACRO_POST As eFeatureSupportedState
    Dim e_F_REP_CONSOLIDATOR As eFeatureSupportedState
    Dim e_F_CON_TYP_ADD_METHOD As eFeatureSupportedState
    Dim e_F_REP_RUN_ADDINS As eFeatureSupportedState
    Dim e_F_REPENT_FILT_TYPE As eFeatureSupportedState
    Dim e_F_LICENSE_TYPE As eFeatureSupportedState
    Dim e_F_GROUPS_DESC As eFeatureSupportedState
    Dim e_F_LOGIN_MODE As eFeatureSupportedState
    Dim e_F_REP_BOOK_PSWD As eFeatureSupportedState
    Dim e_F_SECURITY_MODULE As eFeatureSupportedState
    Dim e_F_EXPR_LOOKUP_EXTRA As eFeatureSupportedState
    Dim e_F_CONTAINER_PROTECTION As eFeatureSupportedState
    Dim e_F_COMSERVER_MODULE As eFeatureSupportedState
    Dim e_F_CON_TYP_SUPPORT_FLAGS As eFeatureSupportedState
    Dim e_F_CON_USE_DATE_TIME_FORMAT As eFeatureSupportedState
    ''' <summary>
    ''' Set once FeatureSupported has reset the state fields. In the code here it is never set back
    ''' to False, so the reset runs only on the first call.
    ''' </summary>
    Dim DefaultsInitialised As Boolean

    ''' <summary>
    ''' eUninitialised must stay the first member, value 0, because the state fields rely on their
    ''' default value meaning "not yet probed". The other two members are the only values
    ''' GetFeatureSupportState returns.
    ''' </summary>
    Private Enum eFeatureSupportedState
        eUninitialised
        eSupported
        eNotSupported
    End Enum


    ''' <summary>
    ''' Returns True only when the probe for FeatureID succeeded, now or on an earlier call.
    ''' Example: the first FeatureSupported(F_REP_CONSOLIDATOR) finds e_F_REP_CONSOLIDATOR at
    ''' eUninitialised and runs the consolidator probe. If that probe raises an error, the field
    ''' becomes eNotSupported and every later call returns False without touching the database.
    ''' </summary>
    Public Function FeatureSupported(ByVal FeatureID As Long) As Boolean
        ' The reset must come before any branch reads a state field. Because the flag is set
        ' afterwards, this block runs only once in the life of the module.
        If Not DefaultsInitialised Then
            InitialiseDefaultFeatureSet()
            DefaultsInitialised = True
        End If

        ' The branches are tried in ID order and at most one matches. An ID outside 1 to 17
        ' matches none, so the function returns the Boolean default, False, and
        ' GetFeatureSupportState is not called.
        If FeatureID = F_REP_OUTPUT_GENERATE Then
            ' Only an uninitialised state triggers a probe. A stored eNotSupported is never probed
            ' again, so a probe that failed for any reason, such as the server being unreachable,
            ' keeps the feature off for later calls.
            If e_F_REP_OUTPUT_GENERATE = eFeatureSupportedState.eUninitialised Then
                e_F_REP_OUTPUT_GENERATE = GetFeatureSupportState(FeatureID)
            End If
            ' The right-hand "=" is a comparison, so the function is assigned True or False
            ' according to whether the stored state equals eSupported.
            FeatureSupported = e_F_REP_OUTPUT_GENERATE = eFeatureSupportedState.eSupported
        ElseIf FeatureID = F_REP_CLOSE_AFTER_RUN Then
            If e_F_REP_CLOSE_AFTER_RUN = eFeatureSupportedState.eUninitialised Then
                e_F_REP_CLOSE_AFTER_RUN = GetFeatureSupportState(FeatureID)
            End If
            FeatureSupported = e_F_REP_CLOSE_AFTER_RUN = eFeatureSupportedState.eSupported
        ElseIf FeatureID = F_REP_RUN_MACRO_POST Then
            If e_F_REP_RUN_MACRO_POST = eFeatureSupportedState.eUninitialised Then
                e_F_REP_RUN_MACRO_POST = GetFeatureSupportState(FeatureID)
            End If
            FeatureSupported = e_F_REP_RUN_MACRO_POST = eFeatureSupportedState.eSupported
        ElseIf FeatureID = F_REP_CONSOLIDATOR Then
            If e_F_REP_CONSOLIDATOR = eFeatureSupportedState.eUninitialised Then
                e_F_REP_CONSOLIDATOR = GetFeatureSupportState(FeatureID)
            End If
            FeatureSupported = e_F_REP_CONSOLIDATOR = eFeatureSupportedState.eSupported
        ElseIf FeatureID = F_CON_TYP_ADD_METHOD Then
            If e_F_CON_TYP_ADD_METHOD = eFeatureSupportedState.eUninitialised Then
                e_F_CON_TYP_ADD_METHOD = GetFeatureSupportState(FeatureID)
            End If
            FeatureSupported = e_F_CON_TYP_ADD_METHOD = eFeatureSupportedState.eSupported
        ElseIf FeatureID = F_REP_RUN_ADDINS Then
            If e_F_REP_RUN_ADDINS = eFeatureSupportedState.eUninitialised Then
                e_F_REP_RUN_ADDINS = GetFeatureSupportState(FeatureID)
            End If
            FeatureSupported = e_F_REP_RUN_ADDINS = eFeatureSupportedState.eSupported
        ElseIf FeatureID = F_REPENT_FILT_TYPE Then
            If e_F_REPENT_FILT_TYPE = eFeatureSupportedState.eUninitialised Then
                e_F_REPENT_FILT_TYPE = GetFeatureSupportState(FeatureID)
            End If
            FeatureSupported = e_F_REPENT_FILT_TYPE = eFeatureSupportedState.eSupported
        ElseIf FeatureID = F_LICENSE_TYPE Then
            If e_F_LICENSE_TYPE = eFeatureSupportedState.eUninitialised Then
                e_F_LICENSE_TYPE = GetFeatureSupportState(FeatureID)
            End If
            FeatureSupported = e_F_LICENSE_TYPE = eFeatureSupportedState.eSupported
        ElseIf FeatureID = F_GROUPS_DESC Then
            If e_F_GROUPS_DESC = eFeatureSupportedState.eUninitialised Then
                e_F_GROUPS_DESC = GetFeatureSupportState(FeatureID)
            End If
            FeatureSupported = e_F_GROUPS_DESC = eFeatureSupportedState.eSupported
        ElseIf FeatureID = F_LOGIN_MODE Then
            If e_F_LOGIN_MODE = eFeatureSupportedState.eUninitialised Then
                e_F_LOGIN_MODE = GetFeatureSupportState(FeatureID)
            End If
            FeatureSupported = e_F_LOGIN_MODE = eFeatureSupportedState.eSupported
        ElseIf FeatureID = F_REP_BOOK_PSWD Then
            If e_F_REP_BOOK_PSWD = eFeatureSupportedState.eUninitialised Then
                e_F_REP_BOOK_PSWD = GetFeatureSupportState(FeatureID)
            End If
            FeatureSupported = e_F_REP_BOOK_PSWD = eFeatureSupportedState.eSupported
        ElseIf FeatureID = F_SECURITY_MODULE Then
            If e_F_SECURITY_MODULE = eFeatureSupportedState.eUninitialised Then
                e_F_SECURITY_MODULE = GetFeatureSupportState(FeatureID)
            End If
            FeatureSupported = e_F_SECURITY_MODULE = eFeatureSupportedState.eSupported
        ElseIf FeatureID = F_EXPR_LOOKUP_EXTRA Then
            If e_F_EXPR_LOOKUP_EXTRA = eFeatureSupportedState.eUninitialised Then
                e_F_EXPR_LOOKUP_EXTRA = GetFeatureSupportState(FeatureID)
            End If
            FeatureSupported = e_F_EXPR_LOOKUP_EXTRA = eFeatureSupportedState.eSupported
        ElseIf FeatureID = F_CONTAINER_PROTECTION Then
            If e_F_CONTAINER_PROTECTION = eFeatureSupportedState.eUninitialised Then
                e_F_CONTAINER_PROTECTION = GetFeatureSupportState(FeatureID)
            End If
            FeatureSupported = e_F_CONTAINER_PROTECTION = eFeatureSupportedState.eSupported
        ElseIf FeatureID = F_COMSERVER_MODULE Then
            If e_F_COMSERVER_MODULE = eFeatureSupportedState.eUninitialised Then
                e_F_COMSERVER_MODULE = GetFeatureSupportState(FeatureID)
            End If
            FeatureSupported = e_F_COMSERVER_MODULE = eFeatureSupportedState.eSupported
        ElseIf FeatureID = F_CON_TYP_SUPPORT_FLAGS Then
            If e_F_CON_TYP_SUPPORT_FLAGS = eFeatureSupportedState.eUninitialised Then
                e_F_CON_TYP_SUPPORT_FLAGS = GetFeatureSupportState(FeatureID)
            End If
            FeatureSupported = e_F_CON_TYP_SUPPORT_FLAGS = eFeatureSupportedState.eSupported
        ElseIf FeatureID = F_CON_USE_DATE_TIME_FORMAT Then
            If e_F_CON_USE_DATE_TIME_FORMAT = eFeatureSupportedState.eUninitialised Then
                e_F_CON_USE_DATE_TIME_FORMAT = GetFeatureSupportState(FeatureID)
            End If
            FeatureSupported = e_F_CON_USE_DATE_TIME_FORMAT = eFeatureSupportedState.eSupported
        End If
    End Function


    ''' <summary>
    ''' Sets every state field back to eUninitialised so that each feature is probed again on its
    ''' next request. It returns no value, and FeatureSupported calls it only once, guarded by
    ''' DefaultsInitialised.
    ''' </summary>
    Private Function InitialiseDefaultFeatureSet()

        e_F_REP_OUTPUT_GENERATE = eFeatureSupportedState.eUninitialised
        e_F_REP_CLOSE_AFTER_RUN = eFeatureSupportedState.eUninitialised
        e_F_REP_RUN_MACRO_POST = eFeatureSupportedState.eUninitialised
        e_F_REP_CONSOLIDATOR = eFeatureSupportedState.eUninitialised
        e_F_CON_TYP_ADD_METHOD = eFeatureSupportedState.eUninitialised
        e_F_REP_RUN_ADDINS = eFeatureSupportedState.eUninitialised
        e_F_REPENT_FILT_TYPE = eFeatureSupportedState.eUninitialised
        e_F_LICENSE_TYPE = eFeatureSupportedState.eUninitialised
        e_F_GROUPS_DESC = eFeatureSupportedState.eUninitialised
        e_F_LOGIN_MODE = eFeatureSupportedState.eUninitialised
        e_F_REP_BOOK_PSWD = eFeatureSupportedState.eUninitialised
        e_F_SECURITY_MODULE = eFeatureSupportedState.eUninitialised
        e_F_EXPR_LOOKUP_EXTRA = eFeatureSupportedState.eUninitialised
        e_F_CONTAINER_PROTECTION = eFeatureSupportedState.eUninitialised
        e_F_COMSERVER_MODULE = eFeatureSupportedState.eUninitialised
        e_F_CON_TYP_SUPPORT_FLAGS = eFeatureSupportedState.eUninitialised
        e_F_CON_USE_DATE_TIME_FORMAT = eFeatureSupportedState.eUninitialised
    End Function

    ''' <summary>
    ''' Probes for one feature by selecting the column it needs. A query that completes, even on an
    ''' empty table, counts as supported, and any error raised by the query counts as not supported.
    ''' The value the query returns is ignored; only whether an error was raised matters.
    ''' </summary>
    Private Function GetFeatureSupportState(ByVal FeatureID As Long) As eFeatureSupportedState

        Select Case FeatureID
            Case F_REP_OUTPUT_GENERATE
                ' Errors raised by GetDataValue, including a failed connection Open, are recorded
                ' in Err instead of leaving this function, so the check below can read them. The
                ' same setting covers every later Case because it stays in force until the
                ' function returns.
                On Error Resume Next
                ' The SQL is written with TOP 1, and GetDataValue strips that prefix before
                ' running it. As a result, this text is the form the Case blocks share rather than
                ' the exact query sent.
                GetDataValue("SELECT TOP 1 [output_to] FROM [report];")
                ' Err.Number is nonzero when the query or its connection failed, for example
                ' because the column or table does not exist.
                If Err.Number = 0 Then
                    GetFeatureSupportState = eFeatureSupportedState.eSupported
                Else
                    GetFeatureSupportState = eFeatureSupportedState.eNotSupported
                End If

            Case F_REP_CLOSE_AFTER_RUN
                On Error Resume Next
                GetDataValue("SELECT TOP 1 [close_on_completion] FROM [report];")
                If Err.Number = 0 Then
                    GetFeatureSupportState = eFeatureSupportedState.eSupported
                Else
                    GetFeatureSupportState = eFeatureSupportedState.eNotSupported
                End If

            Case F_REP_RUN_MACRO_POST
                On Error Resume Next
                GetDataValue("SELECT TOP 1 [post_macros] FROM [report];")
                If Err.Number = 0 Then
                    GetFeatureSupportState = eFeatureSupportedState.eSupported
                Else
                    GetFeatureSupportState = eFeatureSupportedState.eNotSupported
                End If
            Case F_REP_CONSOLIDATOR
                On Error Resume Next
                GetDataValue("SELECT TOP 1 [consolidator] FROM [report];")
                If Err.Number = 0 Then
                    GetFeatureSupportState = eFeatureSupportedState.eSupported
                Else
                    GetFeatureSupportState = eFeatureSupportedState.eNotSupported
                End If
            Case F_CON_TYP_ADD_METHOD
                On Error Resume Next
                GetDataValue("SELECT TOP 1 [add_flags] FROM [connection_type];")
                If Err.Number = 0 Then
                    GetFeatureSupportState = eFeatureSupportedState.eSupported
                Else
                    GetFeatureSupportState = eFeatureSupportedState.eNotSupported
                End If
            Case F_REP_RUN_ADDINS
                On Error Resume Next
                ' The two spaces after the column name do no harm, because GetDataValue rewrites
                ' only the leading "SELECT TOP 1 " text.
                GetDataValue("SELECT TOP 1 [run_addins]  FROM [report];")
                If Err.Number = 0 Then
                    GetFeatureSupportState = eFeatureSupportedState.eSupported
                Else
                    GetFeatureSupportState = eFeatureSupportedState.eNotSupported
                End If
            Case F_REPENT_FILT_TYPE
                On Error Resume Next
                GetDataValue("SELECT TOP 1 [filt_type] FROM [report_entity];")
                If Err.Number = 0 Then
                    GetFeatureSupportState = eFeatureSupportedState.eSupported
                Else
                    GetFeatureSupportState = eFeatureSupportedState.eNotSupported
                End If
            Case F_LICENSE_TYPE
                On Error Resume Next
                GetDataValue("SELECT TOP 1 [lic_type] FROM [licence];")
                If Err.Number = 0 Then
                    GetFeatureSupportState = eFeatureSupportedState.eSupported
                Else
                    GetFeatureSupportState = eFeatureSupportedState.eNotSupported
                End If
            Case F_GROUPS_DESC
                On Error Resume Next
                GetDataValue("SELECT TOP 1 [description] FROM [groups];")
                If Err.Number = 0 Then
                    GetFeatureSupportState = eFeatureSupportedState.eSupported
                Else
                    GetFeatureSupportState = eFeatureSupportedState.eNotSupported
                End If
            Case F_LOGIN_MODE
                On Error Resume Next
                GetDataValue("SELECT TOP 1 [login_mode] FROM [licence];")
                If Err.Number = 0 Then
                    GetFeatureSupportState = eFeatureSupportedState.eSupported
                Else
                    GetFeatureSupportState = eFeatureSupportedState.eNotSupported
                End If
            Case F_REP_BOOK_PSWD
                On Error Resume Next
                GetDataValue("SELECT TOP 1 [book_pswd] FROM [report];")
                If Err.Number = 0 Then
                    GetFeatureSupportState = eFeatureSupportedState.eSupported
                Else
                    GetFeatureSupportState = eFeatureSupportedState.eNotSupported
                End If
            Case F_SECURITY_MODULE
                On Error Resume Next
                GetDataValue("SELECT TOP 1 [sec_licenses] FROM [company];")
                If Err.Number = 0 Then
                    GetFeatureSupportState = eFeatureSupportedState.eSupported
                Else
                    GetFeatureSupportState = eFeatureSupportedState.eNotSupported
                End If
            Case F_EXPR_LOOKUP_EXTRA
                On Error Resume Next
                GetDataValue("SELECT TOP 1 [lookup] FROM [expression];")
                If Err.Number = 0 Then
                    GetFeatureSupportState = eFeatureSupportedState.eSupported
                Else
                    GetFeatureSupportState = eFeatureSupportedState.eNotSupported
                End If
            Case F_CONTAINER_PROTECTION
                On Error Resume Next
                GetDataValue("SELECT TOP 1 [prot_stamp] FROM [container];")
                If Err.Number = 0 Then
                    GetFeatureSupportState = eFeatureSupportedState.eSupported
                Else
                    GetFeatureSupportState = eFeatureSupportedState.eNotSupported
                End If
            Case F_COMSERVER_MODULE
                On Error Resume Next
                ' This probe checks only that the request table can be read through its id column.
                GetDataValue("SELECT TOP 1 [id] FROM [request];")
                If Err.Number = 0 Then
                    GetFeatureSupportState = eFeatureSupportedState.eSupported
                Else
                    GetFeatureSupportState = eFeatureSupportedState.eNotSupported
                End If
            Case F_CON_TYP_SUPPORT_FLAGS
                On Error Resume Next
                GetDataValue("SELECT TOP 1 [literals_support] FROM [connection_type];")
                If Err.Number = 0 Then
                    GetFeatureSupportState = eFeatureSupportedState.eSupported
                Else
                    GetFeatureSupportState = eFeatureSupportedState.eNotSupported
                End If
            Case F_CON_USE_DATE_TIME_FORMAT
                On Error Resume Next
                GetDataValue("SELECT TOP 1 [use_date_time_format] FROM [connection_info];")
                If Err.Number = 0 Then
                    GetFeatureSupportState = eFeatureSupportedState.eSupported
                Else
                    GetFeatureSupportState = eFeatureSupportedState.eNotSupported
                End If
            ' IDs without a probe are reported as not supported. In the code here this Case is
            ' reached only through a direct call, because FeatureSupported never passes such an
            ' ID.
            Case Else
                GetFeatureSupportState = eFeatureSupportedState.eNotSupported
        End Select
    End Function

    ''' <summary>
    ''' Runs one query on a new connection and returns the first column of the first row. The
    ''' connection is opened before the Try block, so if Open fails there is nothing to close and
    ''' the error goes straight to the caller. The return type is not declared, so it is Object.
    ''' </summary>
    Private Function GetDataValue(ByVal strSQL As String)
        Dim cmdAny As System.Data.Odbc.OdbcCommand
        Dim daAny As Object
        ' Declared as Object, so the calls made through daAny inside the With block are resolved
        ' at run time.
        daAny = New System.Data.Odbc.OdbcDataAdapter
        ' MariaDB has no TOP; the probe needs only the column, so any first row will do.
        strSQL = Replace(strSQL, "SELECT TOP 1 ", "SELECT ")
        ' Every call builds its own connection from the shared connection string, so a probe holds
        ' no connection once it returns.
        cmdAny = New System.Data.Odbc.OdbcCommand(strSQL, New System.Data.Odbc.OdbcConnection(GConfig.SVDConnectionString))
        cmdAny.CommandType = CommandType.Text
        With daAny
            .SelectCommand = cmdAny
            .SelectCommand.Connection.Open()
            Try
                ' ExecuteScalar returns Nothing for a query with no rows without raising an error,
                ' so an empty but existing table still counts as a successful probe.
                GetDataValue = .SelectCommand.ExecuteScalar
            Finally
                ' Runs whether or not ExecuteScalar raised an error, so a failed probe still
                ' closes the connection it opened.
                .SelectCommand.Connection.Close()
            End Try
        End With
    End Function
End Module
