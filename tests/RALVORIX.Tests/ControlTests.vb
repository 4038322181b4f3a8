<Collection("Repository")>
Public Class ControlTests
    Private ReadOnly conn As String = RepositoryFixture.ConnectionString

    <Fact>
    Public Sub EntityCombo_ListsTheEntities_AndSelectsByID()
        Dim first As New cTenant(conn) With {.Code = "C1", .Name = "First"}
        first.Save()
        Dim second As New cTenant(conn) With {.Code = "C2", .Name = "Second"}
        second.Save()

        Dim combo As New ucFenveLinEntityCombo("Tenant", New cTenant(conn))
        Assert.Equal(-1, combo.Value)
        combo.Value = second.ID

        Assert.Equal(second.ID, combo.Value)
        Assert.Equal(CStr(second.ID), combo.MyValue)
        combo.Value = 999999
        Assert.Equal(second.ID, combo.Value)
    End Sub

    <Fact>
    Public Sub Properties_BuildsAnEditorPerEditMethod_AndSaveHandsBackTheFields()
        Dim edit As New EditableThing()
        Dim props As New ucProperties With {.Width = 400}

        props.EditObject = edit

        Dim editors = props.Controls.Cast(Of Control)().Where(Function(c) Not TypeOf c Is Label).ToList()
        Assert.IsType(Of ucALDate)(editors(0))
        Assert.Equal(#3/14/2011#, CType(editors(0), ucALDate).MyValue)
        Assert.IsType(Of ucALPathBrowseTo)(editors(1))
        Assert.Equal("/data/reports", CType(editors(1), ucALPathBrowseTo).MyValue)
        Assert.IsType(Of ucALTime)(editors(2))
        Assert.IsType(Of TextBox)(editors(3))
        Assert.Equal({"Start", "Folder", "At", "Note"}, props.Controls.OfType(Of Label)().Select(Function(l) l.Text))
        CType(editors(4), Button).PerformClick()
        Assert.Same(edit.EditFields, edit.Updated)
    End Sub

    <Fact>
    Public Sub DataEntityEditor_SaveToAMaster_AndCancel_CloseTheEditorsWindow()
        For Each button In {"Save", "Cancel"}
            ' The new record's ParentId matches no tenant, so its pick list has nothing selected.
            Dim editor As New ucDataEntityEditor With {.DataEntity = New PickingTenant(conn) With {.Code = "ED", .Name = "Edited", .MasterRelation = New cTenant(conn)}}
            editor.ShowData()
            Dim window As New Form
            window.Controls.Add(editor)
            window.Show()

            editor.Controls.OfType(Of Button)().Single(Function(b) b.Text = button).PerformClick()

            Assert.True(window.IsDisposed, button)
        Next
    End Sub

    <Fact>
    Public Sub Joiner_RestoresASavedJoinAsSaved()
        Dim saved As String = String.Join(ucJoiner.PERSIST_FIELD_DELIMITER, {"1", "A", "id", "B", "a_id", "0", "0", "2", "200", "0", "100", "150"})
        Dim joiner As New ucJoiner(0, True)
        Dim holder As Control = joiner.Controls.Find("pnlHolder", True)(0)
        For Each name In {"A", "B"}
            Dim box As New ucJoinableEntity(name, {"id", "a_id"})
            holder.Controls.Add(box)
            box.StartMe()
        Next

        ' A model saved with no joins restores to none.
        joiner.DePersist(joiner.PersistJoinString())
        joiner.DePersist(saved)
        Assert.Equal(saved, joiner.PersistJoinString())

        ' Reversing the join ("Reverse Polarity") swaps the boxes' heights along with their places.
        Dim joins As Collection = GetType(ucJoiner).GetField("mclnJoins", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(joiner)
        joins(1).TogglePolarity()
        Assert.Equal(String.Join(ucJoiner.PERSIST_FIELD_DELIMITER, {"1", "B", "a_id", "A", "id", "200", "0", "2", "0", "0", "150", "100"}), joiner.PersistJoinString())

        ' The join's pop-up menu lists the join types by caption, the current one selected.
        GetType(ucJoiner).GetMethod("JoinClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(joiner, {joins(1), New Label, Nothing})
        Dim menu As ContextMenuStrip = GetType(ucJoiner).GetProperty("cmnuJoinPopUp", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(joiner)
        Assert.Equal("Outer Join", menu.Items.OfType(Of ToolStripComboBox)().Single().ComboBox.Text)
    End Sub
End Class

''' <summary>
''' An object whose fields ucProperties edits, one per kind of editor.
''' </summary>
Public Class EditableThing
    Inherits ALInheritableBase
    Implements IAEditable
    Private ReadOnly mFields As CFieldPropertyMapExtended() = {
        Field("Start", "StartDate", GUIEditMethodEnum.ALDate),
        Field("Folder", "ReportFolder", GUIEditMethodEnum.ALPathBrowse),
        Field("At", "RunAt", GUIEditMethodEnum.ALTime),
        Field("Note", "Note", GUIEditMethodEnum.eText)}
    Public Updated As CFieldPropertyMap()

    Private Shared Function Field(ByVal caption As String, ByVal prop As String, ByVal method As GUIEditMethodEnum) As CFieldPropertyMapExtended
        Dim f As New CFieldPropertyMapExtended(caption, prop, FieldTypeEnum.eString)
        f.EditControlType = method
        Return f
    End Function

    Public ReadOnly Property HasEdits As Boolean Implements IAEditable.HasEdits
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property EditFields As CFieldPropertyMap() Implements IAEditable.EditFields
        Get
            Return mFields
        End Get
    End Property

    Public Sub Update(ByVal Fields() As CFieldPropertyMap) Implements IAEditable.Update
        Updated = Fields
    End Sub

    Public Function ValueField(ByVal strPropertyName As String) As Object Implements IAEditable.ValueField
        Select Case strPropertyName
            Case "StartDate" : Return #3/14/2011#
            Case "ReportFolder" : Return "/data/reports"
            Case "RunAt" : Return #3/14/2011 9:30:00 AM#
        End Select
        Return ""
    End Function
End Class

''' <summary>
''' A tenant whose ParentId is picked from a list of the tenants, with its children (an ArrayList) in a grid.
''' </summary>
Public Class PickingTenant
    Inherits cTenant
    Public Property ParentId As Long
    Public ReadOnly Property Children As New ArrayList

    Public Sub New(ByVal conn As String)
        MyBase.New(conn)
    End Sub

    Public ReadOnly Property Parent As cTenant
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides Sub SetFieldPropertyMappings()
        MyBase.SetFieldPropertyMappings()
        AddFieldPropertyMap("parent_id", "ParentId", FENVELIN.CData.SQLFormatEnum.eNumeric)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()
        AddForeignObjectExposer("ParentId", "Parent", GUIEditMethodEnum.ForeignClassList, New cTenant(ConnectionString))
    End Sub

    Protected Overrides Sub SetChildObjectExposers()
        AddChildObjectExposer("Children", GUIEditMethodEnum.ChildClassGrid, New cTenant(ConnectionString))
    End Sub
End Class
