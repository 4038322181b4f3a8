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
            Dim editor As New ucDataEntityEditor With {.DataEntity = New cTenant(conn) With {.Code = "ED", .Name = "Edited", .MasterRelation = New cTenant(conn)}}
            editor.ShowData()
            Dim window As New Form
            window.Controls.Add(editor)
            window.Show()

            editor.Controls.OfType(Of Button)().Single(Function(b) b.Text = button).PerformClick()

            Assert.True(window.IsDisposed, button)
        Next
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
