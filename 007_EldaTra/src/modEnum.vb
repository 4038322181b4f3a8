Public Module modEnum
    ''' <summary>
    ''' Values are numbered in blocks, with the middle digits picking a group (101xx for the Report
    ''' members, 102xx for the Folder members) and the last two digits counting within it from 01;
    ''' for example, FolderEdit = 10204 is the fourth member of block 102. Because every value is
    ''' explicit, reordering members does not change them.
    ''' </summary>
    Public Enum eSecuredActions
        ReportAll = 10101
        ReportOpen = 10102
        ReportEdit = 10103
        ReportDelete = 10104
        ReportMove = 10105
        ReportCopy = 10106
        ReportUse = 10107
        ReportHistory = 10108
        ReportExport = 10109
        ReportEditTemplate = 10110
        FolderAll = 10201
        FolderOpen = 10202
        FolderAddChildren = 10203
        FolderEdit = 10204
        FolderDelete = 10205
        FolderUse = 10206
        CntUseInReport = 10301
        CntSelectForReport = 10302
        ConnUseInReport = 10401
        RootAll = 10501
        RootOpen = 10502
        RootAddChildren = 10503
        RootToggleOutputMode = 10504
        AdminRootAll = 10601
        AdminRootOpen = 10602
        AdminRootAddChildren = 10603
        AdminRootEdit = 10604
        AdminRootLicenseMngr = 10605
        AdminRootMetaBaseUpd = 10606
        AdminRootCommunity = 10607
        AdminRootConfigRender = 10608
        AdminRootMngLogs = 10609
        AdminConnall = 10701
        AdminConnOpen = 10702
        AdminConnAddChildren = 10703
        AdminConnEdit = 10704
        AdminConnDelete = 10705
        AdminConnMove = 10706
        AdminConnCopy = 10707
        AdminConnUse = 10708
        AdminConnImportReport = 10709
        AdminCntAll = 10801
        AdminCntOpen = 10802
        AdminCntAddChildren = 10803
        AdminCntEdit = 10804
        AdminCntDelete = 10805
        AdminCntMove = 10806
        AdminCntCopy = 10807
        AdminCntUse = 10808
        AdminConnTypeAll = 10901
        AdminConnTypeOpen = 10902
        AdminConnTypeAddChildren = 10903
        AdminConnTypeEdit = 10904
        AdminConnTypeDelete = 10905
        AdminConnTypeCreateMBFile = 10905
    End Enum
    ''' <summary>
    ''' eAccessMode and eRestrictiveStatus both use 1 for the grant member and 2 for the revoke
    ''' member, and neither defines 0, so a variable left at its default of zero matches no member.
    ''' </summary>
    Public Enum eAccessMode
        ExplicitGrant = 1
        ExplicitRevoke = 2
    End Enum
    Public Enum eRestrictiveStatus
        Grant = 1
        Revoke = 2
    End Enum

    ''' <summary>
    ''' The numbers run from 1 to 12 with no gaps, and 0 is not defined.
    ''' </summary>
    Public Enum eMetaDataObjectType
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

    ''' <summary>
    ''' Unlike the other enums here, this one starts at 0, so ePrompt is the value a new variable of
    ''' this type holds by default.
    ''' </summary>
    Public Enum eIxmerixWSLoginModes
        ePrompt = 0
        eStandard = 1
        eIntegrated = 2
        eWorkstaion = 3
    End Enum

End Module
