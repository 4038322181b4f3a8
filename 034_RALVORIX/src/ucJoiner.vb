' Provides a panel-based designer in which each table of an ODBC source appears as an entity
' control, and the user links a field of one table to a field of another to form a join. Each join
' is drawn as two gray end labels joined by a red line. SetJoinSource fills pnlHolder with one
' entity control per table and wires up their move and drag events; BeginJoin followed by
' FinishJoin then creates a nested CJoin, which is stored in mclnJoins under its ID.
' Right-clicking a join's label builds a context menu from that join's GetMenuActions array, and
' the menu's clicks remove, reverse or retype the join. The lines are painted directly onto the
' panel and not retained, so DrawJoins clears and repaints every join after moves, scrolls, menu
' closes and parent-form focus; PersistJoinString writes the joins as delimited rows, and
' DePersist reads them back onto controls that are already loaded.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Collections
Public Class ucJoiner

    ''' <summary>
    ''' Item type for the join-type combo in the popup; the combo's DisplayMember and ValueMember
    ''' name these two properties as strings, so renaming either property breaks the binding.
    ''' </summary>
    Public Class JoinDropDownItem
        Public Property DisplayText As String
        Public Property Value As Long
    End Class

    ''' <summary>
    ''' One join between a field item of one entity control and a field item of another. It owns two
    ''' gray labels that it adds to the panel the first time Draw runs, paints a line between them,
    ''' and reports right-clicks through JoinClicked so the host can show a menu.
    ''' </summary>
    Private Class CJoin
        ''' <summary>
        ''' Shared counter, so IDs are unique across all CJoin objects created in the process,
        ''' starting at 1 and not reused after a join is removed; the host uses the ID string as the
        ''' collection key.
        ''' </summary>
        Private Class CJoinIDGenerator
            Private Shared mintNextID As Integer = 0
            ''' <summary>
            ''' Has no declared return type, so it returns Object, and callers convert the result
            ''' with CType.
            ''' </summary>
            Public Shared Function GetNextID()
                mintNextID = mintNextID + 1
                Return mintNextID
            End Function
        End Class
        ''' <summary>
        ''' The numeric values are written into the persisted model through CInt and read back by
        ''' DePersist, so renumbering the members would misread saved models.
        ''' </summary>
        Friend Enum enumJoinType
            eInner = 1
            eOuter = 2
            eFullOuter = 3
            eCross = 4
        End Enum

        Friend Event JoinClicked(ByVal objMySelf As CJoin, ByVal lblClicked As Label, ByVal e As MouseEventArgs)
        'Event that displays the join actions available - e.g inner/outer - reverse polarity e.t.c
        Private mintID As Integer
        Private mpnl As Panel
        Private mitmJoinFrom As ListViewItem
        Private mitmJoinTo As ListViewItem
        Private mlblLinkLeft As Label = Nothing
        Private mlblLinkRight As Label = Nothing
        ''' <summary>
        ''' Polarity flag: True means the From item is the left side. Only the Left and Right
        ''' properties and Draw's label text read this flag; the geometry always uses the From and
        ''' To items as stored.
        ''' </summary>
        Private mblnLeftToRight As Boolean = True
        Private mpLeftLocation As Point
        Private mpRightLocation As Point
        Private meJoinType As enumJoinType
        Private mctlLeftEntityControl As ucJoinableEntity
        Private mctlRightEntityControl As ucJoinableEntity

        ''' <summary>
        ''' Builds a join from the two list items of a drag. Each item's ListView parent is taken as
        ''' its entity control, so both items must sit in ListViews hosted directly by
        ''' ucJoinableEntity controls. Draw runs last, after every field it reads has been set.
        ''' </summary>
        Public Sub New( _
                                ByVal pnl As Panel, _
                                ByVal itmJoinFrom As ListViewItem, _
                                ByVal itmJoinTo As ListViewItem, _
                                ByVal eJoinType As enumJoinType _
                                )

            mintID = CType(CJoinIDGenerator.GetNextID(), Integer)
            mpnl = pnl
            mitmJoinFrom = itmJoinFrom
            mitmJoinTo = itmJoinTo
            mctlLeftEntityControl = mitmJoinFrom.ListView.Parent
            mctlRightEntityControl = mitmJoinTo.ListView.Parent
            meJoinType = eJoinType
            Draw()
        End Sub
        ''' <summary>
        ''' Returns the first entity control on the join's panel whose EntityName matches, or
        ''' Nothing when no control matches.
        ''' </summary>
        Private Function FindEntityControlByName(ByVal strEntityName As String) As ucJoinableEntity
            For Each ctl As Control In mpnl.Controls
                If TypeOf (ctl) Is ucJoinableEntity Then
                    Dim uctl As ucJoinableEntity = CType(ctl, ucJoinableEntity)
                    If uctl.EntityName = strEntityName Then
                        Return uctl
                    End If
                End If
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Builds a join from table and field names, as when a saved model is restored; both named
        ''' entity controls must already be on the panel and must hold the named fields.
        ''' </summary>
        Public Sub New( _
        ByVal pnl As Panel, _
        ByVal strEntityFrom As String, _
        ByVal strEntityFromField As String, _
        ByVal strEntityTo As String, _
        ByVal strEntityToField As String, _
        ByVal ejointype As CJoin.enumJoinType _
)
            mintID = CType(CJoinIDGenerator.GetNextID(), Integer)
            mpnl = pnl
            meJoinType = ejointype
            mctlLeftEntityControl = FindEntityControlByName(strEntityFrom)
            mctlRightEntityControl = FindEntityControlByName(strEntityTo)
            mitmJoinFrom = mctlLeftEntityControl.GetEntityFieldListViewItem(strEntityFromField)
            mitmJoinTo = mctlRightEntityControl.GetEntityFieldListViewItem(strEntityToField)
            Draw()
        End Sub
        ''' <summary>
        ''' Only flips the flag; the labels keep their old text until Draw runs again, which the
        ''' host triggers through DrawJoins after every menu action.
        ''' </summary>
        Public Sub TogglePolarity()
            mblnLeftToRight = Not mblnLeftToRight
        End Sub
        Public ReadOnly Property ID()
            Get
                Return mintID
            End Get
        End Property
        ''' <summary>
        ''' LeftTable, RightTable, LeftField, RightField, LeftLocation, RightLocation, LeftHeight and
        ''' RightHeight swap their two sources when polarity is reversed.
        ''' </summary>
        Public ReadOnly Property LeftTable() As String
            Get
                If mblnLeftToRight Then
                    Return mctlLeftEntityControl.EntityName
                Else
                    Return mctlRightEntityControl.EntityName
                End If
            End Get
        End Property
        Public ReadOnly Property RightTable() As String
            Get
                If mblnLeftToRight Then
                    Return mctlRightEntityControl.EntityName
                Else
                    Return mctlLeftEntityControl.EntityName
                End If
            End Get
        End Property
        Public ReadOnly Property LeftField() As String
            Get
                If mblnLeftToRight Then
                    Return mitmJoinFrom.Text
                Else
                    Return mitmJoinTo.Text
                End If
            End Get
        End Property
        Public ReadOnly Property RightField() As String
            Get
                If mblnLeftToRight Then
                    Return mitmJoinTo.Text
                Else
                    Return mitmJoinFrom.Text
                End If
            End Get
        End Property
        Public ReadOnly Property LeftLocation() As Point
            Get
                If mblnLeftToRight Then
                    Return mctlLeftEntityControl.Location
                Else
                    Return mctlRightEntityControl.Location
                End If
            End Get
        End Property
        Public ReadOnly Property RightLocation() As Point
            Get
                If mblnLeftToRight Then
                    Return mctlRightEntityControl.Location
                Else
                    Return mctlLeftEntityControl.Location
                End If
            End Get
        End Property
        Public ReadOnly Property LeftHeight() As Int32
            Get
                Return If(mblnLeftToRight, mctlLeftEntityControl, mctlRightEntityControl).Height
            End Get
        End Property
        Public ReadOnly Property RightHeight() As Int32
            Get
                Return If(mblnLeftToRight, mctlRightEntityControl, mctlLeftEntityControl).Height
            End Get
        End Property

        ''' <summary>
        ''' Setting the type does not redraw; the new label text appears on the next Draw.
        ''' </summary>
        Public Property JoinType() As enumJoinType
            Get
                Return meJoinType
            End Get
            Set(ByVal value As enumJoinType)
                meJoinType = value
            End Set
        End Property

        ''' <summary>
        ''' Works out the two anchor points in panel coordinates, creates the end labels on the
        ''' first call only, sets their text from the join type and polarity, then paints the
        ''' connecting line. The line is drawn on a temporary Graphics of the panel, so it
        ''' disappears on the next Clear or repaint and must be drawn again through DrawJoins.
        ''' </summary>
        Public Sub Draw()
            Dim pnlGraphics As Graphics = mpnl.CreateGraphics()

            ' The From anchor is the right edge of its ListView at the item's row, and the To
            ' anchor is the left edge of its ListView at its row. Both are passed through screen
            ' coordinates so they can be expressed in the panel's client space.
            Dim pOriginFrom As Point = New Point(mitmJoinFrom.ListView.Location.X + mitmJoinFrom.ListView.Width, mitmJoinFrom.ListView.Location.Y + mitmJoinFrom.Position.Y)
            pOriginFrom = mitmJoinFrom.ListView.PointToScreen(pOriginFrom)
            Dim pOriginTo As Point = New Point(mitmJoinTo.ListView.Location.X, mitmJoinTo.ListView.Location.Y + mitmJoinTo.Position.Y)
            pOriginTo = mitmJoinTo.ListView.PointToScreen(pOriginTo)
            Dim pOriginFromClient As Point = mpnl.PointToClient(pOriginFrom)
            'check that it doesn't hang off the panel
            If pOriginFromClient.Y < mitmJoinFrom.ListView.Parent.Location.Y Then
                pOriginFromClient.Y = mitmJoinFrom.ListView.Parent.Location.Y
            End If
            If pOriginFromClient.Y > mitmJoinFrom.ListView.Parent.Location.Y + mitmJoinFrom.ListView.Parent.Height Then
                pOriginFromClient.Y = mitmJoinFrom.ListView.Parent.Location.Y + mitmJoinFrom.ListView.Parent.Height
            End If
            Dim pOriginToClient As Point = mpnl.PointToClient(pOriginTo)
            'check that it doesn't hang off the panel
            If pOriginToClient.Y < mitmJoinTo.ListView.Parent.Location.Y Then
                pOriginToClient.Y = mitmJoinTo.ListView.Parent.Location.Y
            End If
            If pOriginToClient.Y > mitmJoinTo.ListView.Parent.Location.Y + mitmJoinTo.ListView.Parent.Height Then
                pOriginToClient.Y = mitmJoinTo.ListView.Parent.Location.Y + mitmJoinTo.ListView.Parent.Height
            End If
            'move these as labels
            If mlblLinkRight Is Nothing Then
                Dim lblLinkLeft = New Label
                Dim lblLinkRight = New Label
                lblLinkLeft.Height = mitmJoinFrom.GetBounds(ItemBoundsPortion.ItemOnly).Height
                lblLinkLeft.Width = 10
                lblLinkLeft.BackColor = Color.Gray
                mlblLinkLeft = lblLinkLeft
                lblLinkRight.Height = mitmJoinTo.GetBounds(ItemBoundsPortion.ItemOnly).Height
                lblLinkRight.Width = 10
                lblLinkRight.BackColor = Color.Gray
                mlblLinkRight = lblLinkRight
                mpnl.Controls.Add(lblLinkLeft)
                mpnl.Controls.Add(lblLinkRight)
                AddHandler mlblLinkLeft.MouseUp, AddressOf JoinClick
                AddHandler mlblLinkRight.MouseUp, AddressOf JoinClick
            End If
            'now set the text specific to the join type
            If JoinType = enumJoinType.eInner Then
                mlblLinkLeft.Text = Chr(164)
            ElseIf JoinType = enumJoinType.eOuter And mblnLeftToRight Then
                mlblLinkLeft.Text = Chr(164)
            ElseIf JoinType = enumJoinType.eOuter And Not mblnLeftToRight Then
                mlblLinkLeft.Text = "<"
            ElseIf JoinType = enumJoinType.eFullOuter Then
                mlblLinkLeft.Text = "*"
            End If
            If JoinType = enumJoinType.eInner Then
                mlblLinkRight.Text = Chr(164)
            ElseIf JoinType = enumJoinType.eOuter And mblnLeftToRight Then
                mlblLinkRight.Text = ">"
            ElseIf JoinType = enumJoinType.eOuter And Not mblnLeftToRight Then
                mlblLinkRight.Text = Chr(164)
            ElseIf JoinType = enumJoinType.eFullOuter Then
                mlblLinkRight.Text = "*"
            End If


            ' When the From anchor lies to the right of the To anchor, the entities are in swapped
            ' order on screen, so the From point moves to just left of its ListView and the To
            ' point to just right of its ListView. For example, with the From list at X 400 to 550
            ' and the To list at X 100 to 250, From becomes 550 - 160 = 390 and To becomes 100 +
            ' 160 = 260.
            If pOriginFromClient.X > pOriginToClient.X Then
                pOriginFromClient.X = pOriginFromClient.X - (mitmJoinFrom.ListView.Width + 10)
                pOriginToClient.X = pOriginToClient.X + (mitmJoinTo.ListView.Width + 10)
            End If
            mlblLinkLeft.Location = pOriginFromClient
            ' The right label sits 10 pixels left of its anchor. The line runs at mid-label height
            ' from the left label's right edge to 10 pixels left of the To anchor, so in the
            ' example above it runs from X 400 to X 250.
            mlblLinkRight.Location = New Point(pOriginToClient.X - 10, pOriginToClient.Y)
            pnlGraphics.DrawLine( _
                New Pen(Color.Red), _
                pOriginFromClient.X + mlblLinkLeft.Width, _
                pOriginFromClient.Y + CInt(mlblLinkLeft.Height / 2), _
                pOriginToClient.X - mlblLinkLeft.Width, _
                pOriginToClient.Y + CInt(mlblLinkRight.Height / 2) _
            )


        End Sub
        ''' <summary>
        ''' Only right-button releases raise JoinClicked; other clicks on the labels do nothing.
        ''' </summary>
        Private Sub JoinClick(ByVal sender As Object, ByVal e As MouseEventArgs)
            If e.Button = Windows.Forms.MouseButtons.Right Then
                RaiseEvent JoinClicked(Me, CType(sender, Label), e)
            End If
        End Sub
        ''' <summary>
        ''' Returns a three-row object array with one column per menu entry: row 0 holds the
        ''' caption, row 1 the action name and row 2 an optional sub-array. Entries are added as
        ''' columns because ReDim Preserve may only change the last dimension. An inner join gives
        ''' three columns (header, remove and set type), while outer and full outer joins add
        ''' Reverse Polarity for four.
        ''' </summary>
        Public Function GetMenuActions() As Array
            Dim aData(2, 1) As Object
            ' Column 0 is a caption-only header with an empty action, which the host's click
            ' handler matches to no action.
            aData(0, 0) = mitmJoinFrom.Text & " JOIN " & mitmJoinTo.Text
            aData(1, 0) = ""
            aData(0, 1) = "Remove Join"
            aData(1, 1) = "RemoveJoin"
            If Me.JoinType = enumJoinType.eOuter Or Me.JoinType = enumJoinType.eFullOuter _
            Then
                ReDim Preserve aData(2, UBound(aData, 2) + 1)
                aData(0, UBound(aData, 2)) = "Reverse Polarity"
                aData(1, UBound(aData, 2)) = "ReversePolarity"

            End If
            ReDim Preserve aData(2, UBound(aData, 2) + 1)
            aData(0, UBound(aData, 2)) = "Set Join Type"
            aData(1, UBound(aData, 2)) = ""
            ' The sub-array rows are caption, action name and the join type's number as a string
            ' ("1", "2" or "3"); the host compares that number with JoinType to mark the current
            ' type.
            Dim aSubData(2, 2) As String
            aSubData(0, 0) = "Inner Join"
            aSubData(1, 0) = "SetJoinType"
            aSubData(2, 0) = CType(enumJoinType.eInner, String)
            aSubData(0, 1) = "Outer Join"
            aSubData(1, 1) = "SetJoinType"
            aSubData(2, 1) = CType(enumJoinType.eOuter, String)
            aSubData(0, 2) = "Full Outer Join"
            aSubData(1, 2) = "SetJoinType"
            aSubData(2, 2) = CType(enumJoinType.eFullOuter, String)
            aData(2, UBound(aData, 2)) = aSubData
            Return aData
        End Function
        ''' <summary>
        ''' Only hides the two labels, which stay in the panel's Controls; the host also drops the
        ''' join from its collection so it is no longer drawn.
        ''' </summary>
        Public Sub Remove()
            mlblLinkLeft.Hide()
            mlblLinkRight.Hide()
        End Sub
        ''' <summary>
        ''' Unlike LeftField and RightField, this text and the menu header list From then To
        ''' regardless of polarity.
        ''' </summary>
        Public Function JoinData() As String
            Return mitmJoinFrom.Text & " JOIN " & mitmJoinTo.Text
        End Function
    End Class
    Public Enum enumJoinEntityType
        eTable = 1
    End Enum
    ''' <summary>
    ''' Delimiters of the persisted model; a table or field name containing either delimiter would
    ''' split wrongly when the model is read back.
    ''' </summary>
    Public Const PERSIST_FIELD_DELIMITER = ":<:>:"
    Public Const PERSIST_ROW_DELIMITER = ControlChars.NewLine
    Private mstrTblName As String
    Private mconn As System.Data.Odbc.OdbcConnection
    ''' <summary>
    ''' Hold the item from BeginJoin until FinishJoin pairs it with the item where the drag ended.
    ''' </summary>
    Private mitmJoinFrom As ListViewItem
    Private mitmJoinTo As ListViewItem
    ''' <summary>
    ''' Joins keyed by their ID string; iteration follows insertion order, which sets the row order
    ''' in PersistJoinString.
    ''' </summary>
    Private mclnJoins As New Collection

    Private mintNextJoinID As Integer 'not used anymore - leave for backwards compatability
    Private mlngSQLStyle As Long
    Private mblnUseInvertedCommas As Boolean

    Friend mGraphics As Graphics ' - public for debugging
    Private mrectField As Rectangle
    Public Property UseInvertedCommas()
        Get
            Return mblnUseInvertedCommas
        End Get
        Set(ByVal Value)
            mblnUseInvertedCommas = Value
        End Set
    End Property
    Public Property SQLStyle()
        Get
            Return mlngSQLStyle
        End Get
        Set(ByVal Value)
            mlngSQLStyle = Value
        End Set
    End Property
    ''' <summary>
    ''' Same first-match search as the join's own helper, but over pnlHolder; it returns Nothing
    ''' when no control has that EntityName.
    ''' </summary>
    Public Function FindEntityControlByName(ByVal strEntityName As String) As ucJoinableEntity
        For Each ctl As Control In pnlHolder.Controls
            If TypeOf (ctl) Is ucJoinableEntity Then
                Dim uctl As ucJoinableEntity = CType(ctl, ucJoinableEntity)
                If uctl.EntityName = strEntityName Then
                    Return uctl
                End If
            End If
        Next
        Return Nothing
    End Function
    Public Sub AddJoinableEntity(ByVal strEntity As String)
        mstrTblName = strEntity
    End Sub
    ''' <summary>
    ''' Loads one entity control for each base table of the ODBC source named by the connection
    ''' string, reading each table's column names through its schema. It must run before DePersist,
    ''' which looks these controls up by name.
    ''' </summary>
    Public Sub SetJoinSource(ByVal strConnStr As String)

        mGraphics = pnlHolder.CreateGraphics
        Dim dt As DataTable = CDB.GetODBCDatabaseTables(strConnStr)
        Dim col As System.Data.DataColumn
        CDB.ODBCConnString = strConnStr
        Dim conn As System.Data.Odbc.OdbcConnection = CDB.GetODBCConnection
        Dim dtCols As DataTable
        Dim cdbTbl As cDBTable
        Dim ctlJoinableEnt As ucJoinableEntity
        Dim FIELD_SPACE As Integer = 40
        Dim strFields() As String
        Dim intEntities As Integer = 0
        Dim intPos As Integer = 0
        Dim strTable As String
        Dim dv As New DataView(dt)
        ' Keeps only rows whose TABLE_TYPE is exactly TABLE, so other object types such as views
        ' are not offered.
        dv.RowFilter = "TABLE_TYPE='TABLE'"
        Dim dtTables As DataTable = dv.ToTable
        Dim rdr As System.Data.IDataReader = dtTables.CreateDataReader
        While rdr.Read
            Dim fldCur As Integer = 1
            ' Column index 2 of the filtered table is taken as the table name.
            strTable = rdr(2)
            cdbTbl = New cDBTable(strTable)
            dtCols = cdbTbl.GetSchema(conn)
            For Each col In dtCols.Columns
                ReDim Preserve strFields(fldCur)
                strFields(fldCur - 1) = col.ColumnName
                fldCur = fldCur + 1
            Next
            ctlJoinableEnt = New ucJoinableEntity(strTable, strFields)
            Me.pnlHolder.Controls.Add(ctlJoinableEnt)
            ' Controls are laid out along X by the running total of the heights of those already
            ' placed, all at Y 0; for example, heights of 120 and 150 put the first three controls
            ' at X 0, 120 and 270.
            ctlJoinableEnt.Location = New Point(intPos, 0)
            intEntities = intEntities + FIELD_SPACE
            intPos = intPos + ctlJoinableEnt.Height
            ctlJoinableEnt.StartMe()
            ' Every move of an entity control repaints all joins, and a drag from one control's
            ' field list to another's ends in evFinishJoin.
            AddHandler ctlJoinableEnt.Move, AddressOf JoinableEntityMove
            AddHandler ctlJoinableEnt.BeginJoin, AddressOf evBeginJoin
            AddHandler ctlJoinableEnt.FinishJoin, AddressOf evFinishJoin
        End While
    End Sub
    Private Sub JoinableEntityMove(ByVal objCtl As ucJoinableEntity)
        DrawJoins()
    End Sub

    ''' <summary>
    ''' Clears the whole panel to its back colour, which erases every line, then has each join
    ''' repaint itself in collection order.
    ''' </summary>
    Private Sub DrawJoins()
        Dim Gr As Graphics = pnlHolder.CreateGraphics
        Gr.Clear(pnlHolder.BackColor)
        For Each join As CJoin In mclnJoins
            join.Draw()
        Next
    End Sub

    Private Sub evBeginJoin(ByVal itmFrom As ListViewItem)
        mitmJoinFrom = itmFrom
    End Sub
    ''' <summary>
    ''' Pairs the stored start item with the item where the drag ended to form a new inner join; it
    ''' relies on BeginJoin having run first for this drag.
    ''' </summary>
    Private Sub evFinishJoin(ByVal itmTo As ListViewItem)
        mitmJoinTo = itmTo
        Dim objJoin As CJoin = New CJoin(pnlHolder, mitmJoinFrom, mitmJoinTo, CJoin.enumJoinType.eInner)
        AddHandler objJoin.JoinClicked, AddressOf JoinClick
        AddJoin(objJoin)
    End Sub
    ''' <summary>
    ''' Keys the join by its ID string; Collection.Add throws on a duplicate key, which the unique
    ''' IDs prevent.
    ''' </summary>
    Private Sub AddJoin(ByVal objJoin As CJoin)
        mclnJoins.Add(objJoin, objJoin.ID.ToString)
        AddHandler objJoin.JoinClicked, AddressOf JoinClick
    End Sub

    ''' <summary>
    ''' Packs the menu tag as a 1-based Collection: item 1 is the join, item 2 the action name, and
    ''' item 3 an optional argument such as a join type number. JoinMnuClick reads the items back by
    ''' these positions.
    ''' </summary>
    Private Function MakeMenuTag( _
    ByVal objJoin As CJoin, _
    ByVal strMnuAction As String, _
    Optional ByVal objAttrib As Object = Nothing _
    ) As Collection
        Dim cln As New Collection
        cln.Add(objJoin)
        cln.Add(strMnuAction)
        cln.Add(objAttrib)
        Return cln
    End Function
    ''' <summary>
    ''' Rebuilds the popup from scratch on each right-click, with one menu item per column of
    ''' GetMenuActions, each tagged with the join and its action. A column holding a sub-array also
    ''' gets a combo box listing its choices and a submenu of the same choices, both marking the
    ''' join's current type, and the combo is added just before its parent item. For an outer join
    ''' the order is header, Remove Join, Reverse Polarity, combo, then Set Join Type.
    ''' </summary>
    Private Sub JoinClick( _
        ByVal objJoin As CJoin, _
        ByVal lblClicked As Label, _
        ByVal e As MouseEventArgs _
        )
        Dim aMenu As Array = objJoin.GetMenuActions
        cmnuJoinPopUp.Items.Clear()
        For intmnuActCtr As Integer = aMenu.GetLowerBound(1) To aMenu.GetUpperBound(1)
            Dim mnuAct As ToolStripMenuItem = New ToolStripMenuItem
            mnuAct.Text = aMenu(0, intmnuActCtr)
            mnuAct.Tag = MakeMenuTag(objJoin, aMenu(1, intmnuActCtr))
            AddHandler mnuAct.Click, AddressOf JoinMnuClick
            If TypeOf (aMenu(2, intmnuActCtr)) Is Array Then
                Dim aListMenuData As Array = aMenu(2, intmnuActCtr)
                Dim cboList As ToolStripComboBox = New ToolStripComboBox
                cboList.ComboBox.DisplayMember = "DisplayText"
                cboList.ComboBox.ValueMember = "Value"
                Dim mnuActList As ToolStripMenuItem

                For intLstCtr As Integer = 0 To aListMenuData.GetUpperBound(1)
                    mnuActList = New ToolStripMenuItem
                    Dim lmiDDData As New JoinDropDownItem
                    lmiDDData.DisplayText = aListMenuData(0, intLstCtr)
                    lmiDDData.Value = aListMenuData(2, intLstCtr)
                    cboList.Items.Add(lmiDDData)
                    ' The type string from the sub-array, such as "2", is converted to a number
                    ' and compared with JoinType, so for an outer join the Outer Join entry is
                    ' checked and selected.
                    If objJoin.JoinType = Convert.ToInt32(aListMenuData(2, intLstCtr)) Then
                        mnuActList.Checked = True
                        cboList.SelectedIndex = cboList.Items.Count - 1
                    End If
                    mnuActList.Text = aListMenuData(0, intLstCtr)
                    mnuActList.Tag = MakeMenuTag(objJoin, aListMenuData(1, intLstCtr), aListMenuData(2, intLstCtr))
                    AddHandler mnuActList.Click, AddressOf JoinMnuClick
                    mnuAct.DropDownItems.Add(mnuActList)
                Next

                cboList.DropDownStyle = ComboBoxStyle.DropDownList
                AddHandler cboList.SelectedIndexChanged, AddressOf JoinMnuDropDownChanged
                cmnuJoinPopUp.Items.Add(cboList)
            End If
            cmnuJoinPopUp.Items.Add(mnuAct)
        Next

        ' Shown relative to this control at the label's Location, which is a point in pnlHolder's
        ' coordinates.
        cmnuJoinPopUp.Show(Me, lblClicked.Location)

    End Sub
    ''' <summary>
    ''' A selection in the combo only shows the chosen caption in a message box; the join's type is
    ''' changed through the submenu items instead.
    ''' </summary>
    Private Sub JoinMnuDropDownChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim cbo As ComboBox = sender.ComboBox
        MessageBox.Show(cbo.SelectedItem.DisplayText)
    End Sub
    ''' <summary>
    ''' Dispatches on the tag's action name, and the header item's empty action matches none of the
    ''' branches. Every path ends in DrawJoins, so the labels' text and the lines reflect the
    ''' change. For SetJoinType, item 3 is the type number as a string, which is converted to the
    ''' enum on assignment.
    ''' </summary>
    Private Sub JoinMnuClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim cln As Collection = sender.Tag
        Dim objJoin As CJoin = cln.Item(1)
        Dim strAction As String = cln.Item(2)
        If strAction = "RemoveJoin" Then
            objJoin.Remove()
            ' Removing the join by its key takes it out of later draws and out of the persisted
            ' string.
            mclnJoins.Remove(objJoin.ID.ToString)
            objJoin = Nothing
        End If
        If strAction = "ReversePolarity" Then
            objJoin.TogglePolarity()
        End If
        If strAction = "SetJoinType" Then
            objJoin.JoinType = cln.Item(3)
        End If
        DrawJoins()

    End Sub
    Private Sub PopUpClick(ByVal sender As Object, ByVal e As EventArgs)
        MessageBox.Show(sender.Text)
    End Sub
    ''' <summary>
    ''' Shows the mouse position over the panel in Label1.
    ''' </summary>
    Private Sub pnlHolder_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlHolder.MouseMove
        Label1.Text = e.X & ", " & e.Y
    End Sub
    ''' <summary>
    ''' Scrolling moves the entity controls but not the painted lines, so all joins are repainted.
    ''' </summary>
    Private Sub pnlHolder_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles pnlHolder.Scroll
        DrawJoins()
    End Sub
    ''' <summary>
    ''' The popup can cover painted lines, so the joins are redrawn when it closes.
    ''' </summary>
    Private Sub cmnuJoinPopUp_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cmnuJoinPopUp.Closed
        DrawJoins()
    End Sub

    Private Sub WhenParentFormFocused(ByVal sender As Object, ByVal e As EventArgs)
        DrawJoins()
    End Sub
    ''' <summary>
    ''' Stores the SQL style and the quoting flag passed in by the creator, through the two
    ''' properties.
    ''' </summary>
    Public Sub New(ByVal lngSQLStyle As Long, ByVal blnUseInvertedCommas As Boolean)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SQLStyle = lngSQLStyle
        UseInvertedCommas = blnUseInvertedCommas

    End Sub
    ''' <summary>
    ''' Uses ParentForm without a check, so the control must already be on a form when it loads.
    ''' </summary>
    Private Sub ctlJoiner_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        AddHandler Me.ParentForm.GotFocus, AddressOf WhenParentFormFocused
    End Sub

    ''' <summary>
    ''' Creates a late-bound COM object through CreateObject and builds the persisted model string.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click

        Dim ljoiner As Object = CreateObject("PLPLUGB.CJoinTool")
        Dim strModelPersistString As String = PersistJoinString()
    End Sub

    ''' <summary>
    ''' Writes one row per join with the fields in this order: row number from 1, left table, left
    ''' field, right table, right field, left X, left Y, join type number, right X, right Y, left
    ''' height and right height. Rows are separated by newlines with none after the last, and no
    ''' joins gives an empty string. For example:
    ''' 1:&lt;:&gt;:Orders:&lt;:&gt;:CustID:&lt;:&gt;:Customers:&lt;:&gt;:ID:&lt;:&gt;:0:&lt;:&gt;:0:&lt;:&gt;:1:&lt;:&gt;:120:&lt;:&gt;:0:&lt;:&gt;:100:&lt;:&gt;:80.
    ''' </summary>
    Public Function PersistJoinString() As String
        Dim lCtr As Long
        Dim strRetVal As String = ""
        For Each objJoin As CJoin In mclnJoins
            lCtr = lCtr + 1
            With objJoin
                strRetVal = strRetVal & lCtr & PERSIST_FIELD_DELIMITER & .LeftTable & PERSIST_FIELD_DELIMITER & .LeftField & PERSIST_FIELD_DELIMITER & .RightTable & PERSIST_FIELD_DELIMITER & .RightField & PERSIST_FIELD_DELIMITER & .LeftLocation.X & PERSIST_FIELD_DELIMITER & .LeftLocation.Y & PERSIST_FIELD_DELIMITER & CInt(.JoinType) & PERSIST_FIELD_DELIMITER & .RightLocation.X & PERSIST_FIELD_DELIMITER & .RightLocation.Y & PERSIST_FIELD_DELIMITER & .LeftHeight & PERSIST_FIELD_DELIMITER & .RightHeight
                If lCtr <> mclnJoins.Count Then
                    strRetVal = strRetVal & PERSIST_ROW_DELIMITER
                End If
            End With
        Next

        Return strRetVal
    End Function
    ''' <summary>
    ''' For each row, moves and resizes the two named entity controls to their saved location and
    ''' height, then rebuilds the join by names and adds it. Fields are read by position in the
    ''' layout that PersistJoinString writes and are converted implicitly, so a non-numeric
    ''' coordinate or a short row throws.
    ''' </summary>
    Public Sub DePersist(ByVal PersistString As String)
        ' Requires the entity controls to be on pnlHolder already, as after SetJoinSource.
        ' FindEntityControlByName returns Nothing for an unknown table, and the next use of that
        ' control then fails. An empty string is a model saved with no joins, so there is nothing to restore.
        If PersistString = "" Then Exit Sub
        Dim aJoinRows() As String = Split(PersistString, PERSIST_ROW_DELIMITER)
        Dim avFields
        Dim lCtr As Long
        Dim varLeftTable As String
        Dim varRightTable As String
        Dim strLeftField As String
        Dim strRightField As String
        Dim lngLeftTableY As Long
        Dim lngLeftTableX As Long
        Dim enumJoinType As CJoin.enumJoinType
        Dim vLeftBegin As Object
        Dim vRightBegin As Object
        Dim lLeftHeight As Long
        Dim lRightHeight As Long
        Dim ctlLeft As ucJoinableEntity
        Dim ctlRight As ucJoinableEntity
        Dim objJoin As CJoin
        Dim strTable As String
        Dim aEntities As ArrayList = GetJoinTables(PersistString)

        For Each strTable In aEntities
        Next
        For lCtr = LBound(aJoinRows) To UBound(aJoinRows)
            avFields = Split(aJoinRows(lCtr), PERSIST_FIELD_DELIMITER)
            ' Offsets from the row's first field: 0 is the row number, which is not read; 1 and 2
            ' are the left table and field; 3 and 4 the right table and field; 5 and 6 the left X
            ' and Y; 7 the join type; 8 and 9 the right X and Y; 10 and 11 the heights.
            varLeftTable = avFields(LBound(avFields) + 1)
            varRightTable = avFields(LBound(avFields) + 3)
            strLeftField = avFields(LBound(avFields) + 2)
            strRightField = avFields(LBound(avFields) + 4)
            lngLeftTableX = avFields(LBound(avFields) + 5)
            lngLeftTableY = avFields(LBound(avFields) + 6)
            enumJoinType = avFields(LBound(avFields) + 7)
            vLeftBegin = avFields(LBound(avFields) + 8)
            vRightBegin = avFields(LBound(avFields) + 9)
            lLeftHeight = avFields(LBound(avFields) + 10)
            lRightHeight = avFields(LBound(avFields) + 11)
            'need to find the entity control for tables
            ctlLeft = FindEntityControlByName(varLeftTable)


            ctlLeft.Location = New Point(lngLeftTableX, lngLeftTableY)
            ctlLeft.Height = lLeftHeight
            ctlRight = FindEntityControlByName(varRightTable)

            ' Offsets 8 and 9 hold the right control's saved X and Y, whatever the variable names
            ' suggest.
            ctlRight.Location = New Point(vLeftBegin, vRightBegin)
            ctlRight.Height = lRightHeight
            ' The stored left and right already follow the saved polarity, so the join is built
            ' from them as a normal, left-to-right join.
            objJoin = New CJoin(pnlHolder, varLeftTable, strLeftField, varRightTable, strRightField, enumJoinType)
            AddJoin(objJoin)
        Next
        DrawJoins()

    End Sub
    ''' <summary>
    ''' Returns each table name that appears on either side of any row, once and in order of first
    ''' appearance; for example, rows Orders-Customers and Customers-Regions give Orders, Customers,
    ''' Regions. An empty model string splits into one empty row whose missing fields throw, which
    ''' DePersist avoids by exiting early on an empty string.
    ''' </summary>
    Private Function GetJoinTables(ByVal ModelString As String) As ArrayList
        Dim retval As New ArrayList
        Dim avJoinRows() As String = Split(ModelString, PERSIST_ROW_DELIMITER)
        Dim lCtr As Long
        Dim avFields() As String
        Dim strLeftTable As String
        Dim strRightTable As String
        For lCtr = LBound(avJoinRows) To UBound(avJoinRows)
            avFields = Split(avJoinRows(lCtr), PERSIST_FIELD_DELIMITER)
            strLeftTable = avFields(LBound(avFields) + 1)
            strRightTable = avFields(LBound(avFields) + 3)
            If Not retval.Contains(strLeftTable) Then retval.Add(strLeftTable)
            If Not retval.Contains(strRightTable) Then retval.Add(strRightTable)
        Next
        Return retval
    End Function

    Private Sub ToolStripComboBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.Click

    End Sub

    Private Sub cmdAddTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddTable.Click
    End Sub
End Class
