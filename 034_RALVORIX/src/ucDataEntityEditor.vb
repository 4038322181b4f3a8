' Builds an edit form at run time for a CDataEntity by reading its field mappings, foreign-object
' exposers and children exposers, all through late binding. ShowData lays out the controls from
' top to bottom. It stamps each input control's Tag with the property name it edits, and each
' grid's Tag with a blank instance used to create new records. SaveButtonHandler then walks those
' same controls and writes each tagged TextBox or ComboBox back by that name. After that it either
' saves the entity or hands it to its master relation. DataEntity must be set before ShowData
' runs, and ShowData must run before any button handler can fire.
Imports FENVELIN

Public Class ucDataEntityEditor
    Inherits System.Windows.Forms.UserControl


#Region " Public Properties "

    ''' <summary>
    ''' Backing field read by ShowData and every handler, so it must be non-null before ShowData is
    ''' called.
    ''' </summary>
    Private mobjDataEntity As CDataEntity
    Public Property DataEntity() As CDataEntity
        Get
            Return mobjDataEntity
        End Get
        Set(ByVal value As CDataEntity)
            mobjDataEntity = value
        End Set
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Rebuilds the whole control from scratch, so calling it again replaces the old controls
    ''' rather than adding to them. Rows are placed by a running top coordinate: labels at x 10,
    ''' inputs at x 200 (twice the label width), and a second button at x 300. As a Function with no
    ''' Return it yields Nothing.
    ''' </summary>
    Public Function ShowData()
        Dim objForeignConfig As Object
        Dim objChildConfig As Object
        Dim objControl As Control
        Dim objProp As Object
        Dim lngWidthLabel As Integer = 100
        Dim lngWidthTextbox As Integer = 200
        Dim lngTopIncrement As Integer = 30
        Dim lngTop As Integer = 10
        Dim objEntity As Object
        Dim objList As IEnumerable
        Dim blnExposedAsForeignClass As Boolean
        Dim objForeignClassInstance As Object
        Dim objListView As ListView
        Dim objItem As ListViewItem
        Dim objChildClassInstance As Object
        Dim objChildItems As IEnumerable
        Dim objChildFieldPropertyConfig As Object


        blnExposedAsForeignClass = False

        ' Clearing first drops the previous layout, and AutoScroll lets rows past the fixed
        ' 500-pixel height scroll into view.
        Me.Controls.Clear()
        Me.AutoScroll = True


        objControl = New Label
        objControl.Text = "ID"
        objControl.Location = New Point(10, lngTop)
        CType(objControl, Label).Width = lngWidthLabel
        Me.Controls.Add(objControl)

        ' The ID box gets no Tag, so SaveButtonHandler skips it and never writes the ID back.
        objControl = New TextBox
        objControl.Text = Me.DataEntity.ID
        objControl.Enabled = False
        objControl.Width = lngWidthTextbox
        objControl.Location = New Point(lngWidthLabel * 2, lngTop)
        Me.Controls.Add(objControl)

        ' With lngTop starting at 10 and stepping by 30, the ID row sits at 10, the first mapped
        ' property at 40 and the second at 70.
        lngTop = lngTop + lngTopIncrement

        For Each objProp In Me.DataEntity.FieldPropertyMappings
            objControl = New Label
            objControl.Text = objProp.PropertyName
            objControl.Location = New Point(10, lngTop)
            CType(objControl, Label).Width = lngWidthLabel
            Me.Controls.Add(objControl)


            ' Reset for each property; otherwise a match on an earlier property would make every
            ' later one look foreign-exposed.
            blnExposedAsForeignClass = False

            ' Exit For leaves objForeignConfig pointing at the matching exposer, which the
            ' branches below read. If that exposer's ExposedAs is neither grid nor list, no input
            ' control is added and the row holds only its label.
            For Each objForeignConfig In Me.DataEntity.ForeignObjectExposers
                If objForeignConfig.PropertyName = objProp.PropertyName Then
                    blnExposedAsForeignClass = True
                    Exit For
                End If
            Next

            If blnExposedAsForeignClass Then

                If objForeignConfig.ExposedAs = GUIEditMethodEnum.ForeignClassGrid Then
                    objListView = New ListView
                    objEntity = CallByName(Me.DataEntity, objProp.PropertyName, CallType.Get)

                    ' The exposed object, or the configured blank instance when it is Nothing,
                    ' only supplies GetListOf and the column headers. The loop below then reuses
                    ' the variable for each listed record.
                    objForeignClassInstance = CallByName(Me.DataEntity, objForeignConfig.ExposedProperty, CallType.Get)

                    If objForeignClassInstance Is Nothing Then
                        objForeignClassInstance = objForeignConfig.ForeignClassBlankInstance
                    End If

                    objList = objForeignClassInstance.GetListOf

                    ' Columns are the ID (20 wide) followed by one 50-wide column per field
                    ' mapping of the foreign class, matching the sub-items added to each row.
                    objListView.Columns.Add("ID", 20, HorizontalAlignment.Left)

                    For Each objChildFieldPropertyConfig In objForeignClassInstance.FieldPropertyMappings
                        objListView.Columns.Add(objChildFieldPropertyConfig.PropertyName, 50, HorizontalAlignment.Left)
                    Next


                    objListView.View = View.Details
                    objListView.FullRowSelect = True

                    For Each objForeignClassInstance In objList
                        objItem = objListView.Items.Add(objForeignClassInstance.ID)
                        ' Storing the record on the row lets ListViewEditHandler open that exact
                        ' object.
                        objItem.Tag = objForeignClassInstance

                        For Each objChildFieldPropertyConfig In objForeignClassInstance.FieldPropertyMappings
                            objItem.SubItems.Add(CallByName(objForeignClassInstance, objChildFieldPropertyConfig.PropertyName, CallType.Get))
                        Next

                    Next

                    ' The grid's Tag holds the blank instance and each button's Tag holds the
                    ' grid, so the Add handler reaches GetNewInstance through sender.Tag.Tag.
                    ' Saving ignores the grid despite its Tag, because it is neither a TextBox nor
                    ' a ComboBox.
                    objListView.Tag = objForeignConfig.ForeignClassBlankInstance
                    objControl = objListView
                    objControl.Location = New Point(lngWidthLabel * 2, lngTop)
                    objControl.Width = lngWidthTextbox
                    ' The top advances by the grid's own height, then 20 more for the Add/Edit
                    ' button row, then the usual 30 at the end of the property loop.
                    lngTop = lngTop + objControl.Height
                    Me.Controls.Add(objControl)

                    lngTop = lngTop + 20

                    objControl = New Button
                    objControl.Text = "Add"
                    objControl.Tag = objListView
                    objControl.Location = New Point(lngWidthLabel * 2, lngTop)
                    AddHandler CType(objControl, Button).Click, AddressOf ListViewAddHandler
                    Me.Controls.Add(objControl)

                    objControl = New Button
                    objControl.Text = "Edit"
                    objControl.Tag = objListView
                    objControl.Location = New Point(lngWidthLabel * 3, lngTop)
                    AddHandler CType(objControl, Button).Click, AddressOf ListViewEditHandler
                    Me.Controls.Add(objControl)

                End If

                If objForeignConfig.ExposedAs = GUIEditMethodEnum.ForeignClassList Then
                    Dim objComboBoxForeignClassOptions As ComboBox

                    objComboBoxForeignClassOptions = New ComboBox

                    objEntity = CallByName(Me.DataEntity, objProp.PropertyName, CallType.Get)
                    objForeignClassInstance = CallByName(Me.DataEntity, objForeignConfig.ExposedProperty, CallType.Get)

                    If objForeignClassInstance Is Nothing Then
                        objForeignClassInstance = objForeignConfig.ForeignClassBlankInstance
                    End If

                    objList = objForeignClassInstance.GetListOf

                    objComboBoxForeignClassOptions.DropDownStyle = ComboBoxStyle.DropDownList

                    ' DisplayMember and ValueMember are set inside the loop, so an empty list
                    ' leaves them unset. An item whose ID equals the current property value
                    ' becomes selected; with several matches, the last one wins.
                    For Each objForeignClassInstance In objList
                        objComboBoxForeignClassOptions.Items.Add(objForeignClassInstance)
                        objComboBoxForeignClassOptions.DisplayMember = "Name"
                        objComboBoxForeignClassOptions.ValueMember = "ID"

                        If objForeignClassInstance.ID = objEntity Then
                            objComboBoxForeignClassOptions.SelectedItem = objComboBoxForeignClassOptions.Items(objComboBoxForeignClassOptions.Items.Count - 1)
                        End If
                    Next

                    objControl = objComboBoxForeignClassOptions
                    ' Tagging with the property name is what makes SaveButtonHandler write the
                    ' chosen ID back into this property.
                    objControl.Tag = objProp.PropertyName
                    objControl.Location = New Point(lngWidthLabel * 2, lngTop)
                    objControl.Width = lngWidthTextbox
                    Me.Controls.Add(objControl)

                End If

            Else

                ' Plain properties become an editable TextBox, and whatever value the property
                ' holds is assigned to Text through late binding.
                objEntity = CallByName(Me.DataEntity, objProp.PropertyName, CallType.Get)

                objControl = New TextBox
                objControl.Text = objEntity
                objControl.Tag = objProp.PropertyName
                objControl.Location = New Point(lngWidthLabel * 2, lngTop)
                objControl.Width = lngWidthTextbox
                Me.Controls.Add(objControl)

            End If

            lngTop = lngTop + lngTopIncrement

        Next


        ' Children exposers are handled after all field rows, so child grids always appear below
        ' the fields. Only ChildClassGrid produces controls; any other setting is skipped without
        ' advancing lngTop.
        For Each objChildConfig In Me.DataEntity.ChildrenExposers

            If objChildConfig.ExposedAs = GUIEditMethodEnum.ChildClassGrid Then
                objListView = New ListView

                objControl = New Label
                objControl.Text = objChildConfig.ChildPropertyName
                objControl.Location = New Point(10, lngTop)
                CType(objControl, Label).Width = lngWidthLabel
                Me.Controls.Add(objControl)

                objChildItems = CallByName(Me.DataEntity, objChildConfig.ChildPropertyName, CallType.Get)

                ' Column headers come from the blank instance, so they exist even when the child
                ' collection is empty. Each row's sub-items come from that row's own field
                ' mappings.
                objChildClassInstance = objChildConfig.ChildClassBlankInstance

                objListView.Columns.Add("ID", 20, HorizontalAlignment.Left)

                For Each objChildFieldPropertyConfig In objChildClassInstance.FieldPropertyMappings
                    objListView.Columns.Add(objChildFieldPropertyConfig.PropertyName, 50, HorizontalAlignment.Left)
                Next

                objListView.View = View.Details
                objListView.FullRowSelect = True

                For Each objChildClassInstance In objChildItems
                    objItem = objListView.Items.Add(objChildClassInstance.ID)
                    objItem.Tag = objChildClassInstance

                    For Each objChildFieldPropertyConfig In objChildClassInstance.FieldPropertyMappings
                        objItem.SubItems.Add(CallByName(objChildClassInstance, objChildFieldPropertyConfig.PropertyName, CallType.Get))
                    Next

                Next

                objListView.Tag = objChildConfig.ChildClassBlankInstance
                objControl = objListView
                objControl.Location = New Point(lngWidthLabel * 2, lngTop)
                objControl.Width = lngWidthTextbox
                lngTop = lngTop + objControl.Height
                Me.Controls.Add(objControl)

                lngTop = lngTop + 20

                objControl = New Button
                objControl.Text = "Add"
                objControl.Tag = objListView
                objControl.Location = New Point(lngWidthLabel * 2, lngTop)
                ' Unlike the foreign Add, the child Add links the new instance back to this editor
                ' before opening its window.
                AddHandler CType(objControl, Button).Click, AddressOf ListViewAddChildHandler
                Me.Controls.Add(objControl)

                objControl = New Button
                objControl.Text = "Edit"
                objControl.Tag = objListView
                objControl.Location = New Point(lngWidthLabel * 3, lngTop)
                AddHandler CType(objControl, Button).Click, AddressOf ListViewEditChildHandler
                Me.Controls.Add(objControl)

                ' Child grids get no shared row step, so 30 is added here to clear the button row
                ' before the next grid or the Save button.
                lngTop = lngTop + 30

            End If

        Next


        objControl = New Button
        objControl.Text = "Save"
        objControl.Location = New Point(10, lngTop)
        AddHandler CType(objControl, Button).Click, AddressOf SaveButtonHandler
        Me.Controls.Add(objControl)

        objControl = New Button
        objControl.Text = "Cancel"
        objControl.Location = New Point(100, lngTop)
        AddHandler CType(objControl, Button).Click, AddressOf CancelButtonHandler
        Me.Controls.Add(objControl)

        ' The size is fixed whatever the content; taller layouts rely on AutoScroll.
        Me.Width = 500
        Me.Height = 500

    End Function


    ''' <summary>
    ''' Reads values from the sender's parent, which is this editor because the Save button is added
    ''' directly to it. Every control with a Tag is checked, but only ComboBox and TextBox are
    ''' written; grids and buttons carry Tags too and fall through both type tests.
    ''' </summary>
    Public Sub SaveButtonHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objControl As Control
        Dim objComboBox As ComboBox

        For Each objControl In CType(sender.Parent, UserControl).Controls
            If Not objControl.Tag Is Nothing Then
                If TypeOf (objControl) Is ComboBox Then
                    objComboBox = objControl
                    ' The stored value is read from the selected item's ValueMember, which
                    ' ShowData sets to "ID", so a pick list saves the chosen record's ID rather
                    ' than its display text. With nothing selected the property keeps its value.
                    If objComboBox.SelectedItem IsNot Nothing Then CallByName(Me.DataEntity, objControl.Tag, CallType.Let, CallByName(objComboBox.SelectedItem, objComboBox.ValueMember, CallType.Get))
                ElseIf TypeOf (objControl) Is TextBox Then
                    ' The text is passed as a string, and any conversion to the property's type is
                    ' left to the late-bound Let call.
                    CallByName(Me.DataEntity, objControl.Tag, CallType.Let, objControl.Text)
                End If

            End If
        Next

        ' An entity without a master relation saves itself, and the window stays open. One with a
        ' master relation is passed to AddChild instead, and its hosting form is closed and
        ' disposed.
        If Me.DataEntity.MasterRelation Is Nothing Then
            Me.DataEntity.Save()
        Else
            Me.DataEntity.MasterRelation.AddChild(Me.DataEntity)
            Dim objForm As Form = sender.FindForm()
            objForm.Close()
            objForm.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Discards edits simply by closing the hosting form; values are only copied into DataEntity on
    ''' Save, so nothing typed has been written yet.
    ''' </summary>
    Public Sub CancelButtonHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objForm As Form = sender.FindForm()
        objForm.Close()
        objForm.Dispose()
    End Sub


    ''' <summary>
    ''' sender.Tag is the grid, and its Tag is the child blank instance that builds the new record.
    ''' The new record is given this editor through SetMasterRelationShip before its window opens.
    ''' </summary>
    Public Sub ListViewAddChildHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objForeignClassInstance As Object
        objForeignClassInstance = CType(sender.Tag.Tag, Object).GetNewInstance
        CType(objForeignClassInstance, Object).SetMasterRelationShip(Me)
        objForeignClassInstance.GetWindowGUI()
    End Sub

    ''' <summary>
    ''' Same path as the child Add but without SetMasterRelationShip, so the new record opens
    ''' unlinked to this editor.
    ''' </summary>
    Public Sub ListViewAddHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objForeignClassInstance As Object
        objForeignClassInstance = CType(sender.Tag.Tag, Object).GetNewInstance
        objForeignClassInstance.GetWindowGUI()
    End Sub

    ''' <summary>
    ''' Opens the record stored on the first selected row; with no selection the click does nothing.
    ''' </summary>
    Public Sub ListViewEditHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objListView As ListView
        Dim objForeignClassInstance As Object
        objListView = sender.Tag
        If objListView.SelectedItems.Count > 0 Then
            objForeignClassInstance = objListView.SelectedItems(0).Tag
            objForeignClassInstance.GetWindowGUI()
        End If
    End Sub

    ''' <summary>
    ''' Same steps as ListViewEditHandler, wired to the Edit button of child grids.
    ''' </summary>
    Public Sub ListViewEditChildHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objListView As ListView
        Dim objForeignClassInstance As Object
        objListView = sender.Tag
        If objListView.SelectedItems.Count > 0 Then
            objForeignClassInstance = objListView.SelectedItems(0).Tag
            objForeignClassInstance.GetWindowGUI()
        End If
    End Sub

#End Region

End Class
