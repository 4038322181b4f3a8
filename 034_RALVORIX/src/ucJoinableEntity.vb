''' <summary>
''' A movable box that stands for a named entity and lists its fields, and lets the user drag a
''' field onto another entity's list to form a join. The constructor only stores the name and field
''' names; StartMe must then be called after the control is sized, because it builds the header
''' button and the list view from Me.Width and Me.Height at that moment. Dragging the header moves
''' the control and raises Move; scrolling the list raises Move through xListView.ScrollEvent. A
''' field drag raises BeginJoin and JoinPointFrom when it enters its own list, JoinPointTo over any
''' other list, and FinishJoin with the item under the drop point.
''' </summary>
Public Class ucJoinableEntity

#Region "Variables"
    Private mstrName As String
    Private marrItemList() As String
    Private mblnIsDragging As Boolean
    Private mintLastY As Integer
#End Region

#Region "Controls"
    ''' <summary>
    ''' Nothing until StartMe runs, so GetEntityFieldListViewItem must not be called before it.
    ''' </summary>
    Dim mlvwFields As System.Windows.Forms.ListView
#End Region

#Region "Events"
    Public Event Move(ByVal objMySelf As ucJoinableEntity)
    Public Event BeginJoin(ByVal itmFrom As System.Windows.Forms.ListViewItem)
    Public Event FinishJoin(ByVal itmTo As System.Windows.Forms.ListViewItem)
    Public Event JoinPointFrom(ByVal pJoinPoint As System.Drawing.Point)
    Public Event JoinPointTo(ByVal pJoinPoint As System.Drawing.Point)
#End Region

    Public Sub New(ByVal strName As String, ByVal arrItemList() As String)
        InitializeComponent()
        mstrName = strName
        marrItemList = arrItemList
    End Sub

    Public ReadOnly Property EntityName() As String
        Get
            Return mstrName
        End Get
    End Property

    ''' <summary>
    ''' Performs a linear scan that returns the first item whose text equals strField, or Nothing
    ''' when no item matches.
    ''' </summary>
    Public Function GetEntityFieldListViewItem(ByVal strField As String) As System.Windows.Forms.ListViewItem
        Dim i As Integer

        With mlvwFields
            For i = 0 To .Items.Count - 1
                If strField = .Items(i).Text Then
                    Return .Items(i)
                End If
            Next
        End With

        Return Nothing
    End Function

    Public Sub StartMe()
        Dim cmdHead As System.Windows.Forms.Button = New System.Windows.Forms.Button()
        Dim i As Short
        Dim intPos As Integer

        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle

        'cmdHead
        cmdHead.Text = mstrName
        ' Widths are copied once here, so resizing the control later doesn't resize the header or
        ' the list.
        cmdHead.Width = Me.Width
        cmdHead.BackColor = System.Drawing.Color.CornflowerBlue

        Me.Controls.Add(cmdHead)
        AddHandler cmdHead.MouseDown, AddressOf cmdHead_MouseDown
        AddHandler cmdHead.MouseUp, AddressOf cmdHead_MouseUp
        AddHandler cmdHead.MouseMove, AddressOf cmdHead_MouseMove

        'lvwFields
        Dim lvwFields As xListView = New xListView()
        mlvwFields = lvwFields
        Me.Controls.Add(lvwFields)
        ' The list takes the entity name, and lvwFields_DragEnter compares names to tell the
        ' source list from a target list, so two entities sharing a name count as one.
        lvwFields.Name = mstrName
        lvwFields.Width = Me.Width
        lvwFields.Height = Me.Height
        lvwFields.View = System.Windows.Forms.View.Details
        lvwFields.Columns.Add(mstrName, lvwFields.Width, System.Windows.Forms.HorizontalAlignment.Left)
        lvwFields.GridLines = True
        lvwFields.FullRowSelect = True
        lvwFields.MultiSelect = False
        lvwFields.AllowDrop = True

        intPos = 0
        ' Places the list directly under the header, which sits at the top of the control.
        intPos = cmdHead.Height
        lvwFields.Top = intPos

        For i = 0 To marrItemList.GetLength(0) - 1
            lvwFields.Items.Add(marrItemList(i))
        Next

        ' This needs at least one field name; with an empty array Items(0) throws.
        mintLastY = lvwFields.Items(0).Position.Y

        AddHandler lvwFields.ItemSelectionChanged, AddressOf GetItemY

        AddHandler lvwFields.MouseDown, AddressOf lvwFields_MouseDown
        AddHandler lvwFields.DragEnter, AddressOf lvwFields_DragEnter
        AddHandler lvwFields.DragDrop, AddressOf lvwFields_DragDrop
        AddHandler lvwFields.ItemDrag, AddressOf lvwFields_ItemDrag
        AddHandler lvwFields.MouseDown, AddressOf lvwFields_MouseDown

        ' Scrolling shifts item positions, so it is reported through the same Move event as
        ' dragging the whole box.
        AddHandler lvwFields.ScrollEvent, AddressOf lvwFields_ScrollEvent

    End Sub

    Private Sub lvwFields_ScrollEvent()
        RaiseEvent Move(Me)
    End Sub

    Private Sub GetItemY(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs)

        If e.IsSelected Then

        End If

    End Sub

    Private Sub lvwFields_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    ''' <summary>
    ''' DragEnter also fires on the source list when a drag starts, because the pointer begins
    ''' inside it, and that is where BeginJoin comes from. The points passed on are e.X and e.Y in
    ''' screen coordinates.
    ''' </summary>
    Private Sub lvwFields_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        If e.Data.GetDataPresent(GetType(System.Windows.Forms.ListViewItem)) Then
            Dim itmFrom As System.Windows.Forms.ListViewItem = e.Data.GetData(GetType(System.Windows.Forms.ListViewItem))

            If itmFrom.ListView.Name = sender.name Then
                'First From entity
                RaiseEvent BeginJoin(itmFrom)
                RaiseEvent JoinPointFrom(New System.Drawing.Point(e.X, e.Y))
            Else
                RaiseEvent JoinPointTo(New System.Drawing.Point(e.X, e.Y))
            End If

            ' Copy matches the effect offered by DoDragDrop; setting None refuses the drop.
            e.Effect = System.Windows.Forms.DragDropEffects.Copy
        Else
            e.Effect = System.Windows.Forms.DragDropEffects.None
        End If

    End Sub

    Private Sub lvwFields_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim itmFrom As System.Windows.Forms.ListViewItem
        Dim itmTo As System.Windows.Forms.ListViewItem
        Dim point As System.Drawing.Point

        If e.Data.GetDataPresent(GetType(System.Windows.Forms.ListViewItem)) Then
            ' DragEventArgs gives screen coordinates, so they are converted to list coordinates
            ' before hit-testing.
            point = sender.PointToClient(New System.Drawing.Point(e.X, e.Y))
            itmFrom = e.Data.GetData(GetType(System.Windows.Forms.ListViewItem))
            ' GetItemAt returns Nothing when the drop lands below the last item, so FinishJoin can
            ' receive Nothing.
            itmTo = sender.GetItemAt(point.X, point.Y)

            RaiseEvent FinishJoin(itmTo)

        End If

    End Sub

    Private Sub lvwFields_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs)
        ' The dragged item itself is the data, which is why the drag handlers check for the
        ' ListViewItem type.
        sender.DoDragDrop(e.Item, System.Windows.Forms.DragDropEffects.Copy)
    End Sub


    Private Sub cmdHead_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        mblnIsDragging = True
    End Sub

    Private Sub cmdHead_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        mblnIsDragging = False
    End Sub

    Private Sub cmdHead_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If mblnIsDragging Then
            ' The header sits at the control's origin, so e is in control coordinates, and the
            ' move keeps the header's point (10,10) under the cursor. For example, the cursor at
            ' (30,15) moves the control by (20,5).
            Me.Location = New System.Drawing.Point(Me.Location.X + e.X - 10, Me.Location.Y + e.Y - 10)
            RaiseEvent Move(Me)
        End If

    End Sub


    Private Sub ctlJoinableEntity_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick

    End Sub

    Private Sub ctlJoinableEntity_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

    End Sub

    Private Sub ctlJoinableEntity_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles Me.Scroll

    End Sub

    Private Sub ctlJoinableEntity_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub


    Public Class xListView
        Inherits System.Windows.Forms.ListView

        ''' <summary>
        ''' The Win32 vertical scroll message; wParam carries the scroll-bar code.
        ''' </summary>
        Private Const WM_VSCROLL As Integer = &H115

        Public Enum ScrollBarActions
            SB_LINEUP = 0
            SB_LINEDOWN = 1
            SB_PAGEUP = 2
            SB_PAGEDOWN = 3
            SB_THUMBPOSITION = 4
            SB_THUMBTRACK = 5
            SB_TOP = 6
            SB_BOTTOM = 7
            SB_ENDSCROLL = 8
        End Enum

        Public Event ScrollEvent()

        ''' <summary>
        ''' Line and page codes are reported before MyBase.WndProc scrolls the list, and
        ''' SB_ENDSCROLL, sent when any scroll action ends including a thumb drag, reports the final
        ''' position.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
            Dim wParam As IntPtr = m.WParam

            If m.Msg.Equals(WM_VSCROLL) AndAlso wParam.ToInt32() = ScrollBarActions.SB_ENDSCROLL Then
                RaiseEvent ScrollEvent()
            End If

            If m.Msg.Equals(WM_VSCROLL) AndAlso wParam.ToInt32() = ScrollBarActions.SB_LINEUP Then
                RaiseEvent ScrollEvent()
            End If

            If m.Msg.Equals(WM_VSCROLL) AndAlso wParam.ToInt32() = ScrollBarActions.SB_LINEDOWN Then
                RaiseEvent ScrollEvent()
            End If

            If m.Msg.Equals(WM_VSCROLL) AndAlso wParam.ToInt32() = ScrollBarActions.SB_PAGEDOWN Then
                RaiseEvent ScrollEvent()
            End If

            If m.Msg.Equals(WM_VSCROLL) AndAlso wParam.ToInt32() = ScrollBarActions.SB_PAGEUP Then
                RaiseEvent ScrollEvent()
            End If

            MyBase.WndProc(m)
        End Sub

        ''' <summary>
        ''' Keyboard navigation can scroll the list without a scroll-bar message, so these keys also
        ''' raise ScrollEvent, before the list moves.
        ''' </summary>
        Private Sub xListView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Down, System.Windows.Forms.Keys.PageUp, System.Windows.Forms.Keys.PageDown
                    RaiseEvent ScrollEvent()
            End Select
        End Sub
    End Class

End Class
