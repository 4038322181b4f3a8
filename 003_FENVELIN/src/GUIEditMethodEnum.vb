''' <summary>
''' Values are not contiguous, so stored numbers must keep their current values.
''' </summary>
Public Enum GUIEditMethodEnum
    eText = 1
    eInteger = 2
    eNumber = 3
    eCheck = 4
    eOption = 5
    eReadOnly = 6
    eFileBrowseTo = 7
    eReadOnlyMulti = 8
    eCombo = 9
    ePassword = 10
    eFreeText = 11
    eImageAssign = 12
    ''' <summary>
    ''' Values 13 to 19 are unassigned.
    ''' </summary>
    eHyperlink = 20
    eRichText = 21
    eRichTextReadOnly = 22  'do NOT confuse with READONLY in other systems --- can be edited programatically at runtime
    eNotSupportedByMetabase = 23
    eCommandButton = 24
    ePathBrowseTo = 25
    eFileBrowseToOrEdit = 26
    eSQLEdit = 27
    eSQLEditSmall = 28
    eSQLEditSmallReadOnly = 29
    eFuncWizard = 30
    eDigits = 31
    eScriptEdit = 32
    eManualLockedMulti = 33
    eDate = 34
    eSelectDSN = 35
    eListViewAdd = 36
    eComboLocked = 37
    eDecimal = 38
    eNotSupportedByConsole = 39
    eSelectPVDB = 40
    eSelectComputer = 41
    ePicture = 42
    ePictureReadOnly = 43
    eShellCommand = 44 'added for CustomizeEntityView
    eShellDocumentWithAssocProg = 45 'added for CustomizeAttachmentList
    ePathBrowseToNoEdit = 46 'added for CustomizeAttachmentList
    eSelectPVDBNoEdit = 47 'added for SystemSetup
    eSelectComputerNoEdit = 48 'added for SystemSetup
    eSelectDSNNoEdit = 49
    eDateOrEdit = 50
    eDateTime = 51
    eDateTimeOrEdit = 52
    eTime = 53
    eTimeOrEdit = 54
    eSelectOLAPDB = 55
    eSelectLookup = 56

    'For designing listviews (must be >= 100)
    eList = 100
    ''' <summary>
    ''' List view design values continue from 100 upward.
    ''' </summary>
    eDropDown = 101
    eBrowseListView = 102
    eEditableBrowseListView = 103
    eEditableChildBrowseListView = 104

    ' The names the callers in other parts use for the same edit methods and exposer kinds.
    ALFileBrowse = eFileBrowseTo
    ALTextFileBrowse = eFileBrowseToOrEdit
    ALPathBrowse = ePathBrowseTo
    ALSubReportBrowse = ePathBrowseToNoEdit
    ALDate = eDate
    ALDateTime = eDateTime
    ALTime = eTime
    ForeignClassList = eDropDown
    eLookupDropdown = eDropDown
    Pick_One_From_List = eDropDown
    eButtonSelectOne = eBrowseListView
    ForeignClassGrid = eEditableBrowseListView
    eEditDialog = eEditableBrowseListView
    ChildClassGrid = eEditableChildBrowseListView
    eGrid = eEditableChildBrowseListView
    eEditDialogEmbedded = eEditableChildBrowseListView
    ' Flags that callers add to an exposer kind with Or.
    eNoInsert = &H10000
    eNoDisabledTracking = &H20000
End Enum
