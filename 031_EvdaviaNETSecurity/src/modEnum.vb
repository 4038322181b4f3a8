''' <summary>
''' Holds the enumerations used by the security code: secured action codes, grant or revoke states,
''' role access modes, web-service login modes and metadata object types. SecurityManager uses
''' eAccessMode for the four access-mode fields of its default roles. Each secured action code is
''' built as 1 * 10000 + group * 100 + action. The hundreds digit picks an object group, such as
''' reports, folders or administration connections, and the last two digits pick the action within
''' that group.
''' </summary>
Public Module modEnum
    Enum eSecuredActions
        'Report Actions
        ReportAll = 1 * 10000 + 1 * 100 + 1
        ''' <summary>
        ''' For example, ReportOpen is 10000 + 100 + 2 = 10102, and FolderOpen in group 2 is 10202.
        ''' </summary>
        ReportOpen = 1 * 10000 + 1 * 100 + 2
        ReportEdit = 1 * 10000 + 1 * 100 + 3
        ReportDelete = 1 * 10000 + 1 * 100 + 4
        ReportMove = 1 * 10000 + 1 * 100 + 5
        ReportCopy = 1 * 10000 + 1 * 100 + 6
        ReportUse = 1 * 10000 + 1 * 100 + 7
        ReportHistory = 1 * 10000 + 1 * 100 + 8
        ReportExport = 1 * 10000 + 1 * 100 + 9
        ReportEditTemplate = 1 * 10000 + 1 * 100 + 10
        'Folder Actions
        FolderAll = 1 * 10000 + 2 * 100 + 1
        FolderOpen = 1 * 10000 + 2 * 100 + 2
        FolderAddChildren = 1 * 10000 + 2 * 100 + 3
        FolderEdit = 1 * 10000 + 2 * 100 + 4
        FolderDelete = 1 * 10000 + 2 * 100 + 5
        FolderUse = 1 * 10000 + 2 * 100 + 6
        'Container Actions
        CntUseInReport = 1 * 10000 + 3 * 100 + 1
        CntSelectForReport = 1 * 10000 + 3 * 100 + 2
        'Connection Actions
        ConnUseInReport = 1 * 10000 + 4 * 100 + 1
        'Root
        RootAll = 1 * 10000 + 5 * 100 + 1
        RootOpen = 1 * 10000 + 5 * 100 + 2
        RootAddChildren = 1 * 10000 + 5 * 100 + 3
        RootToggleOutputMode = 1 * 10000 + 5 * 100 + 4
        'Administration
        'Root
        AdminRootAll = 1 * 10000 + 6 * 100 + 1
        ''' <summary>
        ''' The administration groups run from 6 to 9, so AdminRootOpen is 10000 + 600 + 2 = 10602.
        ''' </summary>
        AdminRootOpen = 1 * 10000 + 6 * 100 + 2
        AdminRootAddChildren = 1 * 10000 + 6 * 100 + 3
        AdminRootEdit = 1 * 10000 + 6 * 100 + 4
        AdminRootLicenseMngr = 1 * 10000 + 6 * 100 + 5
        AdminRootMetaBaseUpd = 1 * 10000 + 6 * 100 + 6
        AdminRootCommunity = 1 * 10000 + 6 * 100 + 7
        AdminRootConfigRender = 1 * 10000 + 6 * 100 + 8
        AdminRootMngLogs = 1 * 10000 + 6 * 100 + 9
        'Connection
        AdminConnall = 1 * 10000 + 7 * 100 + 1
        AdminConnOpen = 1 * 10000 + 7 * 100 + 2
        AdminConnAddChildren = 1 * 10000 + 7 * 100 + 3
        AdminConnEdit = 1 * 10000 + 7 * 100 + 4
        AdminConnDelete = 1 * 10000 + 7 * 100 + 5
        AdminConnMove = 1 * 10000 + 7 * 100 + 6
        AdminConnCopy = 1 * 10000 + 7 * 100 + 7
        AdminConnUse = 1 * 10000 + 7 * 100 + 8
        AdminConnImportReport = 1 * 10000 + 7 * 100 + 9
        'Container
        AdminCntAll = 1 * 10000 + 8 * 100 + 1
        AdminCntOpen = 1 * 10000 + 8 * 100 + 2
        AdminCntAddChildren = 1 * 10000 + 8 * 100 + 3
        AdminCntEdit = 1 * 10000 + 8 * 100 + 4
        AdminCntDelete = 1 * 10000 + 8 * 100 + 5
        AdminCntMove = 1 * 10000 + 8 * 100 + 6
        AdminCntCopy = 1 * 10000 + 8 * 100 + 7
        AdminCntUse = 1 * 10000 + 8 * 100 + 8
        'ConnectionType
        AdminConnTypeAll = 1 * 10000 + 9 * 100 + 1
        AdminConnTypeOpen = 1 * 10000 + 9 * 100 + 2
        AdminConnTypeAddChildren = 1 * 10000 + 9 * 100 + 3
        AdminConnTypeEdit = 1 * 10000 + 9 * 100 + 4
        AdminConnTypeDelete = 1 * 10000 + 9 * 100 + 5
        AdminConnTypeCreateMBFile = 1 * 10000 + 9 * 100 + 5
    End Enum

    Enum eRestrictiveStatus
        ''' <summary>
        ''' Grant is 1 and Revoke is 2, the same numbers as ExplicitGrant and ExplicitRevoke in
        ''' eAccessMode.
        ''' </summary>
        Grant = 1
        Revoke = 2
    End Enum
    Enum eAccessMode
        ExplicitGrant = 1
        ExplicitRevoke = 2
    End Enum

    Enum eIxmerixWSLoginModes
        ''' <summary>
        ''' Login modes start at 0, unlike the other enumerations here, which start at 1.
        ''' </summary>
        ePrompt = 0
        eStandard = 1
        eIntegrated = 2
        eWorkstaion = 3
    End Enum

    Enum eMetaDataObjectType
        ''' <summary>
        ''' Numbers the twelve metadata object kinds from 1. The admin kinds are 9 to 12.
        ''' </summary>
        ConnectionType = 1
        Connection = 2
        Container = 3
        Expression = 4
        Folder = 5
        Report = 6
        ReportEntity = 7
        Root = 8
        AdminRoot = 9
        AdminConnection = 10
        AdminContainer = 11
        AdminConnType = 12
    End Enum

End Module
