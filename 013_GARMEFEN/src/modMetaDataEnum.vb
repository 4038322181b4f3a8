''' <summary>
''' Holds two public enums with explicit values: lookup kinds from 0 (eNone) to 8, and report entity
''' groups from 0 (eNone) to 9, such as display, filter, sort and union child report.
''' </summary>
Public Module modMetaDataEnum

    Enum LookupTypesEnum
        eNone = 0
        eDirectContainer = 1
        eSQLLookup = 2
        eDerivedBaseTable = 3
        eTextFile = 4
        eSQLLookupPair = 5
        eCSVList = 6
        eSQLLookupMultiselect = 7
        eSQLLookupPairMultiselect = 8
    End Enum

    Enum enumRptEntityGroups
        eNone = 0
        eSourceContainer = 1
        eDisplay = 2
        eFilter = 3
        eParameter = 4
        eSort = 5
        eOutputTo = 6
        eAggFilter = 7
        eAggParameter = 8
        eUnionChildReport = 9
    End Enum
End Module
