' Maps rows of an account hierarchy table onto objects whose parent_id links each node to the node
' above it, so leaves (isleaf = 1) hang under chains of ancestor nodes. Simple searches pass
' criteria arrays to the inherited GetSearchedListOf. Bulk updates and multi-level reports build
' SQL directly and run it through a short-lived CData connection that is disconnected after use.
' Two report methods self-join the table LeafAssignEnforceLevel + 1 times so that one row holds a
' leaf and its ancestors. The constructors set HierarchyId, which most queries here and every
' ALHierarchy created here reuse.
Imports System
Imports System.Data
Imports FENVELIN

Public Class ALHierarchy
	Inherits CDataEntity


    Private mlngParentID As Long
    Private mlngLevel As Long
    Private mstrCode As String
    Private mstrName As String = ""
    Private mblnIsLeafLevel As Boolean
    Private mlngHierarchyId As Long
    Private mlngCompanyId As Long
    Private mstrFinancialCategoryCode As String
    Private mstrFinancialCategoryDesc As String
    Private mlngLayoutCode As Long
    ''' <summary>
    ''' One-element arrays that SetAssignedCategory and SetAssignedCategoryDesc grow on demand; they
    ''' hold the ancestor codes and names that GetListOfLeavesWithCategories fills in.
    ''' </summary>
    Private mstrAssignedLevel(0) As String
    Private mstrAssignedLevelDesc(0) As String
    ''' <summary>
    ''' Only CountMappedLeaves reads this; the other SQL in this class names accounthierarchy
    ''' directly, even when another BaseTable was passed.
    ''' </summary>
    Private mstrTableName As String = "accounthierarchy"

    Public Sub New(ByVal ConnectionString As String, ByVal HierarchyID As Long)
        MyBase.New("accounthierarchy", "id", "ID", ConnectionString, True)
        HierarchyId = HierarchyID
    End Sub

    Public Sub New(ByVal ConnectionString As String, ByVal HierarchyName As String)
        MyBase.New("accounthierarchy", "id", "ID", ConnectionString, True)

        'Get the account hierarchy ID
        Dim lngID As Long
        Dim objData As CData
        objData = New CData(ConnectionString)

        ' Single quotes in the name are doubled so the name stays inside the SQL string literal.
        lngID = objData.ExecuteScalar("SELECT id FROM hierarchy WHERE name = '" & Replace(HierarchyName, "'", "''") & "'")
        HierarchyId = lngID

        objData.DisConnect()
        objData = Nothing

    End Sub


    ''' <summary>
    ''' BaseTable replaces the table for the inherited mapping and for CountMappedLeaves, but not
    ''' for the hand-built queries below.
    ''' </summary>
    Public Sub New(ByVal ConnectionString As String, ByVal HierarchyID As Long, ByVal BaseTable As String)
        MyBase.New(BaseTable, "id", "ID", ConnectionString, True)
        mstrTableName = BaseTable
        HierarchyId = HierarchyID
    End Sub


    Public Property IsLeafLevel() As Boolean
        Get
            Return mblnIsLeafLevel
        End Get
        Set(ByVal Value As Boolean)
            mblnIsLeafLevel = Value
        End Set
    End Property

    Public Property ParentId() As Long
        Get
            Return mlngParentID
        End Get
        Set(ByVal Value As Long)
            mlngParentID = Value
        End Set
    End Property

    Public Property HierarchyId() As Long
        Get
            Return mlngHierarchyId
        End Get
        Set(ByVal Value As Long)
            mlngHierarchyId = Value
        End Set
    End Property

    Public Property CompanyId() As Long
        Get
            Return mlngCompanyId
        End Get
        Set(ByVal Value As Long)
            mlngCompanyId = Value
        End Set
    End Property

    Public Property Level() As Long
        Get
            Return mlngLevel
        End Get
        Set(ByVal Value As Long)
            mlngLevel = Value
        End Set
    End Property

    Public Property Code() As String
        Get
            Return mstrCode
        End Get
        Set(ByVal Value As String)
            mstrCode = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property


    ''' <summary>
    ''' Joins the two values with " - ", for example Code "4000" and Name "Sales" give "4000 -
    ''' Sales".
    ''' </summary>
    Public ReadOnly Property CodeAndName() As String
        Get
            Return mstrCode & " - " & mstrName
        End Get
    End Property

    Public Property FinancialCategoryCode() As String
        Get
            Return mstrFinancialCategoryCode
        End Get
        Set(ByVal Value As String)
            mstrFinancialCategoryCode = Value
        End Set
    End Property

    Public Property FinancialCategoryDesc() As String
        Get
            Return mstrFinancialCategoryDesc
        End Get
        Set(ByVal Value As String)
            mstrFinancialCategoryDesc = Value
        End Set
    End Property

    Public Property LayoutCode() As Long
        Get
            Return mlngLayoutCode
        End Get
        Set(ByVal Value As Long)
            mlngLayoutCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Each read builds a new instance with the same connection and hierarchy, then loads the row
    ''' whose id is ParentId. This costs one database fetch per call, and the caller gets a separate
    ''' copy.
    ''' </summary>
    Public Property Parent() As ALHierarchy
        Get
            Dim Inscription As ALHierarchy
            Inscription = New ALHierarchy(ConnectionString, HierarchyId)
            Inscription.GetByID(ParentId)
            Return Inscription
        End Get
        Set(ByVal Value As ALHierarchy)
            ' Clearing the parent also resets Level to 0, which marks the node as unassigned.
            If Value Is Nothing Then
                ParentId = 0
                Level = 0
            Else
                ParentId = Value.ID
                ' A child sits one level below its parent, so a parent at Level 3 gives the child
                ' Level 2.
                Level = Value.Level - 1
            End If

        End Set
    End Property

    ''' <summary>
    ''' Criteria is a 2 x n array: row 0 holds property names and row 1 holds the values to match.
    ''' This overload filters only on IsLeafLevel, not on HierarchyId.
    ''' </summary>
    Public Function GetListOfLeaves() As ArrayList
        '-------------------------------------------------------------------------
        'GetListOfLeaves 
        '-------------------------------------------------------------------------
        Dim Criteria(1, 0)

        Criteria(0, 0) = "IsLeafLevel"
        Criteria(1, 0) = 1
        GetListOfLeaves = GetSearchedListOf(Criteria)

    End Function

    Public Function GetListOfLeaves(ByVal HierarchyID As Long) As ArrayList
        '-------------------------------------------------------------------------
        'GetListOfLeaves 
        '-------------------------------------------------------------------------
        Dim Criteria(1, 1)

        Criteria(0, 0) = "IsLeafLevel"
        Criteria(1, 0) = 1

        Criteria(0, 1) = "HierarchyId"
        Criteria(1, 1) = HierarchyID

        GetListOfLeaves = GetSearchedListOf(Criteria)
    End Function

    ''' <summary>
    ''' Unassigned means a leaf of this instance's hierarchy whose ParentId is 0.
    ''' </summary>
    Public Function GetListOfUnassignedLeaves() As ArrayList
        '-------------------------------------------------------------------------
        'GetListOfUnassignedLeaves 
        '-------------------------------------------------------------------------
        Dim Criteria(1, 2)

        Criteria(0, 0) = "IsLeafLevel"
        Criteria(1, 0) = 1
        Criteria(0, 1) = "ParentId"
        Criteria(1, 1) = 0
        Criteria(0, 2) = "HierarchyId"
        Criteria(1, 2) = HierarchyId

        GetListOfUnassignedLeaves = GetSearchedListOf(Criteria)
    End Function

    '====================================================================
    Public Overloads Overrides Sub AddChild(ByVal obj As Object)
    End Sub

    Public Overrides Function GetNewInstance() As Object
        GetNewInstance = New ALHierarchy(ConnectionString, HierarchyId)
    End Function

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    ''' <summary>
    ''' Each call pairs a table column with a property name and the SQL format used for it. The
    ''' property strings must match the property names exactly. The Boolean IsLeafLevel is stored in
    ''' the integer column isleaf.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()
        '-------------------------------------------------------------------
        AddFieldPropertyMap("hierarchy_id", "HierarchyId", CData.SQLFormatEnum.sqlInteger)
        AddFieldPropertyMap("name", "Name", CData.SQLFormatEnum.sqlString)
        AddFieldPropertyMap("code", "Code", CData.SQLFormatEnum.sqlString)
        AddFieldPropertyMap("level", "Level", CData.SQLFormatEnum.sqlInteger)
        AddFieldPropertyMap("parent_id", "ParentId", CData.SQLFormatEnum.sqlInteger)
        AddFieldPropertyMap("isleaf", "IsLeafLevel", CData.SQLFormatEnum.sqlInteger)
        AddFieldPropertyMap("layout_code", "LayoutCode", CData.SQLFormatEnum.sqlInteger)
        AddFieldPropertyMap("financial_cat_code", "FinancialCategoryCode", CData.SQLFormatEnum.sqlString)
        AddFieldPropertyMap("financial_cat_desc", "FinancialCategoryDesc", CData.SQLFormatEnum.sqlString)
        AddFieldPropertyMap("company_id", "CompanyId", CData.SQLFormatEnum.sqlInteger)

    End Sub

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
    End Function


    ''' <summary>
    ''' Returns every row in the current hierarchy with this code, so the caller must handle zero or
    ''' several matches.
    ''' </summary>
    Public Function GetByCode(ByVal Code As String) As ArrayList
        '-------------------------------------------------------------------
        'GetByCode 
        '-------------------------------------------------------------------
        Dim Criteria(1, 1)

        Criteria(0, 0) = "Code"
        Criteria(1, 0) = Code
        Criteria(0, 1) = "HierarchyId"
        Criteria(1, 1) = HierarchyId

        GetByCode = GetSearchedListOf(Criteria)
    End Function
    Public Property ParentByCode() As String

        Get
            ' Reads through Parent, so each read costs one database fetch.
            Return Parent.Code
        End Get
        Set(ByVal Value As String)

            Dim objData = New CData(ConnectionString)
            Dim lngID

            ' When several nodes share the code, MIN(id) picks the lowest id. The code's quotes
            ' are doubled before it goes into the SQL.
            lngID = objData.ExecuteScalar("SELECT MIN(id) FROM accounthierarchy WHERE hierarchy_id = " & HierarchyId & " AND " & _
            "code = '" & Replace(Value, "'", "''") & "'")

            ' If no row matches, MIN returns NULL. That case, and any id of 0 or less, leaves
            ' ParentId unchanged.
            If Not IsDBNull(lngID) Then
                lngID = CLng(lngID)
                If lngID > 0 Then
                    ParentId = CLng(lngID)
                End If
            End If

            objData.DisConnect()
            objData = Nothing

        End Set

    End Property


    Public ReadOnly Property AssignedLevel() As Long

        Get
            Dim lngLevelCount As Long
            Dim objParent As ALHierarchy

            If ParentId <> 0 Then objParent = Parent

            Do Until objParent Is Nothing
                lngLevelCount = lngLevelCount + 1
                If objParent.ParentId = 0 Then objParent = Nothing Else objParent = objParent.Parent
            Loop
            Return 1
        End Get

    End Property

    ''' <summary>
    ''' Always returns 6, and assignments have no effect. Both report builders join
    ''' LeafAssignEnforceLevel + 1 = 7 copies of the table.
    ''' </summary>
    Public Property LeafAssignEnforceLevel() As Long
        Get
            Return 6
        End Get

        Set(ByVal Value As Long)

        End Set
    End Property

    ''' <summary>
    ''' Finds leaves of this hierarchy that have a parent (h2.code not null) but whose h6.code is
    ''' NULL. That means the chain of ancestors stops before a fifth ancestor, or the fifth ancestor
    ''' has no code. Each result carries only Name, ID and the leaf's own code.
    ''' </summary>
    Public Function GetListOfBadAssignedLeaves() As Collections.ArrayList
        Dim objData As CData
        Dim objItems As DataTable
        Dim i As Long
        Dim j As Long
        Dim colItems As Collections.ArrayList
        Dim objItem As ALHierarchy
        
        '- check if code is null anywhere on the levels
        Dim strSQL As String
        Dim strSQLSel As String
        Dim strSQLSelLevelCodes As String
        Dim strSQLFrom As String
        Dim strSQLWhere As String

        objData = New CData(ConnectionString)

        'Items to be returned
        colItems = New Collections.ArrayList

        strSQLSel = "SELECT h1.name, h1.id, "
        strSQLFrom = ""
        strSQLWhere = "WHERE h1.isleaf = 1 AND h1.hierarchy_id = " & HierarchyId & " "


        ' Each pass adds table copy hj, joined as the parent of h(j-1), and wraps the FROM clause
        ' built so far in parentheses. After j = 2 it reads "(( accounthierarchy h1 ) LEFT JOIN
        ' accounthierarchy h2 ON h1.parent_id = h2.id ) ".
        For j = 1 To LeafAssignEnforceLevel + 1
            strSQLSelLevelCodes = strSQLSelLevelCodes & "h" & j.ToString & ".code "
            strSQLFrom = "(" & strSQLFrom & " accounthierarchy h" & j.ToString
            If j > 1 Then
                strSQLFrom = strSQLFrom & " ON h" & (j - 1).ToString & ".parent_id = h" & j.ToString & ".id "
            End If
            strSQLFrom = strSQLFrom & " ) "
            ' The separators are left off after the last copy, so the column list and the join
            ' chain both end cleanly.
            If j <> LeafAssignEnforceLevel + 1 Then strSQLSelLevelCodes = strSQLSelLevelCodes & ", " & vbNewLine
            If j <> LeafAssignEnforceLevel + 1 Then strSQLFrom = strSQLFrom & " LEFT JOIN " & vbNewLine
        Next

        strSQLFrom = "FROM  " & strSQLFrom
        
        strSQLWhere = strSQLWhere & " AND (h2.code IS NOT NULL) "
        strSQLWhere = strSQLWhere & " AND (h" & LeafAssignEnforceLevel & ".code IS NULL )"
        strSQL = strSQLSel & vbNewLine & strSQLSelLevelCodes & vbNewLine & strSQLFrom & vbNewLine & strSQLWhere

        objItems = objData.GetDataTable(strSQL)
        objData.DisConnect()
        ' Column 0 is h1.name, column 1 is h1.id and column 2 is h1.code. Those are the only
        ' columns read back.
        For i = 0 To objItems.Rows.Count - 1
            objItem = New ALHierarchy(ConnectionString, HierarchyId)
            objItem.Name = objItems.Rows(i)(0)
            objItem.ID = objItems.Rows(i)(1)
            objItem.Code = objItems.Rows(i)(2)
            colItems.Add(objItem)
        Next

        Return colItems
    End Function

    ''' <summary>
    ''' Loads each leaf found by GetListOfBadAssignedLeaves into a single reused instance. It clears
    ''' the leaf's parent, which sets ParentId and Level to 0, and saves it. Leaves that GetByID
    ''' cannot load are skipped.
    ''' </summary>
    Public Sub ResetBadMappedAccounts()

        Dim i As Long
        Dim colBadItems As New Collections.ArrayList
        Dim objItem As ALHierarchy

        objItem = New ALHierarchy(ConnectionString, HierarchyId)


        colBadItems = GetListOfBadAssignedLeaves()
        If Not colBadItems Is Nothing AndAlso colBadItems.Count > 0 Then

            For i = 0 To colBadItems.Count - 1
                If objItem.GetByID(colBadItems(i).id) Then
                    objItem.Parent = Nothing
                    objItem.Save()
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Builds one row per leaf whose parent has a code. The row holds the leaf's name and id, then
    ''' the codes of h1 to h7, then the names of h1 to h7. The WHERE clause checks isleaf but not
    ''' hierarchy_id.
    ''' </summary>
    Public Function GetListOfLeavesWithCategories() As Collections.ArrayList
        Dim objData As CData
        Dim objItems As DataTable
        Dim i As Long
        Dim j As Integer
        Dim k As Long
        Dim colItems As Collections.ArrayList
        Dim objItem As ALHierarchy

        objData = New CData(ConnectionString)

        'Items to be returned
        colItems = New Collections.ArrayList
        ReDim mstrAssignedLevel(0)

        Dim strSQLSel As String
        Dim strSQLFrom As String
        Dim strSQLSelLevelCodes As String
        Dim strSQLSelLevelNames As String
        Dim strSQLWhere As String
        Dim strSQL As String

        strSQLSel = "SELECT h1.name, h1.id, "
        strSQLSelLevelCodes = ""
        strSQLSelLevelNames = ""
        strSQLFrom = ""
        strSQLWhere = "WHERE h1.isleaf = 1 "


        ' Unlike GetListOfBadAssignedLeaves, the first copy is not wrapped in parentheses. Each
        ' later copy wraps the chain so far, e.g. "( accounthierarchy h1 LEFT JOIN
        ' accounthierarchy h2 ON h1.parent_id = h2.id ) ".
        For k = 1 To LeafAssignEnforceLevel + 1
            strSQLSelLevelCodes = strSQLSelLevelCodes & "h" & k.ToString & ".code "
            strSQLSelLevelNames = strSQLSelLevelNames & "h" & k.ToString & ".name "
            If k > 1 Then
                strSQLFrom = "(" & strSQLFrom & " accounthierarchy h" & k.ToString
                strSQLFrom = strSQLFrom & " ON h" & (k - 1).ToString & ".parent_id = h" & k.ToString & ".id "
                strSQLFrom = strSQLFrom & " ) "
            Else
                strSQLFrom = " accounthierarchy h" & k.ToString
            End If
            If k <> LeafAssignEnforceLevel + 1 Then strSQLSelLevelCodes = strSQLSelLevelCodes & ", " & vbNewLine
            If k <> LeafAssignEnforceLevel + 1 Then strSQLSelLevelNames = strSQLSelLevelNames & ", " & vbNewLine
            If k <> LeafAssignEnforceLevel + 1 Then strSQLFrom = strSQLFrom & " LEFT JOIN " & vbNewLine
        Next

        strSQLFrom = "FROM  " & strSQLFrom

        strSQLWhere = strSQLWhere & " AND (h2.code IS NOT NULL) "
        ' A comma joins the code list and the name list, giving columns 2 to 8 for h1 to h7 codes
        ' and columns 9 to 15 for h1 to h7 names.
        strSQL = strSQLSel & vbNewLine & strSQLSelLevelCodes & "," & strSQLSelLevelNames & vbNewLine & strSQLFrom & vbNewLine & strSQLWhere

        objItems = objData.GetDataTable(strSQL)
        objData.DisConnect()
        For i = 0 To objItems.Rows.Count - 1
            objItem = New ALHierarchy(ConnectionString, HierarchyId)
            objItem.Name = objItems.Rows(i)(0)
            objItem.ID = objItems.Rows(i)(1)
            objItem.Code = objItems.Rows(i)(2)
            objItem.IsLeafLevel = True
            ' Slot j holds ancestor h(j+2). For j = 0 the code comes from column 3 (h2.code) and
            ' the description from column 3 + 7 = 10 (h2.name). Missing ancestors (DBNull) become
            ' empty strings.
            For j = 0 To LeafAssignEnforceLevel - 1
                objItem.SetAssignedCategory(j) = IIf(IsDBNull(objItems.Rows(i)(j + 3)), "", (objItems.Rows(i)(j + 3)))
                objItem.SetAssignedCategoryDesc(j) = IIf(IsDBNull(objItems.Rows(i)(CInt(j + 3 + LeafAssignEnforceLevel + 1))), "", (objItems.Rows(i)(CInt(j + 3 + LeafAssignEnforceLevel + 1))))
            Next
            colItems.Add(objItem)
        Next
        Return colItems

    End Function

    ''' <summary>
    ''' This is the class's default property. Writing past the current upper bound grows the array
    ''' with ReDim Preserve, so earlier slots keep their values and skipped slots stay Nothing.
    ''' </summary>
    Default Friend WriteOnly Property SetAssignedCategory(ByVal Index As Long) As String

        Set(ByVal Value As String)
            If Index > mstrAssignedLevel.GetUpperBound(0) Then
                ReDim Preserve mstrAssignedLevel(Index)
            End If
            mstrAssignedLevel(Index) = Value

        End Set

    End Property

    ''' <summary>
    ''' Only reads slots that were already written; an index past the upper bound raises an
    ''' out-of-range error.
    ''' </summary>
    Public ReadOnly Property AssignedCategory(ByVal Index As Long) As String

        Get
            Return mstrAssignedLevel(Index)
        End Get

    End Property


    Friend WriteOnly Property SetAssignedCategoryDesc(ByVal Index As Long) As String

        Set(ByVal Value As String)
            If Index > mstrAssignedLevelDesc.GetUpperBound(0) Then
                ReDim Preserve mstrAssignedLevelDesc(Index)
            End If
            mstrAssignedLevelDesc(Index) = Value

        End Set

    End Property

    Public ReadOnly Property AssignedCategoryDesc(ByVal Index As Long) As String

        Get
            Return mstrAssignedLevelDesc(Index)
        End Get

    End Property

    ''' <summary>
    ''' ChildrenIDs is a comma-separated list. Only entries that parse as Long after trimming are
    ''' kept and then rebuilt from the parsed numbers, so "12, x,15" becomes "12,15". The UPDATE
    ''' matches by id alone, whatever the row's hierarchy_id.
    ''' </summary>
    Public Sub AssignChildrenToParent(ByVal ParentID As Long, ByVal ChildrenIDs As String)

        Dim objData As CData
        Dim sSQL As String
        Dim colIDs As New List(Of String)

        objData = New CData(ConnectionString)

        For Each strChildID As String In Split(ChildrenIDs, ",")
            Dim lngChildID As Long
            If Long.TryParse(Trim(strChildID), lngChildID) Then colIDs.Add(lngChildID.ToString)
        Next

        sSQL = "UPDATE accounthierarchy SET parent_id = " & ParentID & " WHERE id IN (" & String.Join(",", colIDs) & ")"
        objData.ExecTransaction(sSQL)
        objData.DisConnect()

    End Sub


    Public Sub UnAssignAllLeaves()

        Dim objData As CData
        Dim sSQL As String

        objData = New CData(ConnectionString)

        ' Detaches every leaf of this instance's hierarchy in one statement, without changing
        ' their Level values.
        sSQL = "UPDATE accounthierarchy SET parent_id = 0 WHERE isleaf = 1 AND " & _
                "hierarchy_id = " & mlngHierarchyId
        objData.ExecTransaction(sSQL)
        objData.DisConnect()

    End Sub

    Public ReadOnly Property CountMappedLeaves() As Long
        Get
            Dim objData As CData
            Dim lngCount As Long

            objData = New CData(ConnectionString)

            ' Counts leaves in mstrTableName whose parent_id is neither NULL nor 0, across all
            ' hierarchy_id values.
            lngCount = MapNull(objData.ExecuteScalar("SELECT COUNT(*) FROM " & mstrTableName & " WHERE isleaf = 1 AND " & _
                                                    "((parent_id IS NOT NULL) AND " & _
                                                    "(parent_id <> 0))"), 0)

            objData.DisConnect()
            Return lngCount
        End Get
    End Property

End Class
