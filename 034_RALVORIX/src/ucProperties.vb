' Builds a property editor at runtime for whatever IAEditable object is assigned to EditObject.
' Each assignment rebuilds the children: every entry in EditFields becomes a label plus an editor
' chosen by its EditControlType, stacked top to bottom, followed by a Save button. Editors are
' kept in a Collection keyed by property name. Save hands EditFields back to the object's Update
' method, and Resize stretches every child to the control's width.
Imports GARVOFEN
Imports FENVELIN
Imports System.Windows.Forms

Public Class ucProperties
  Private mobjEdit As IAEditable
  Private mclnControls As Collection
  Public Property EditObject() As IAEditable
    Get
      Return mobjEdit
    End Get
    Set(ByVal Value As IAEditable)
      mobjEdit = Value
      ' Assigning rebuilds the layout at once; assigning Nothing just clears it.
      ShowEdits()
    End Set
  End Property
  Private Sub ShowEdits()
    Dim objEnt As IAEntity
    Dim lngNext As Long
    Dim lbl As Label
    Dim arrFields() As CFieldPropertyMapExtended
    Dim cntrl As Control

    ' Paired with ResumeLayout at the end so the many adds are laid out in one pass.
    Call Me.SuspendLayout()

    'Clear control
    Dim arrOld(Me.Controls.Count - 1) As Control
    ' The array holds references so the old children can still be disposed after Clear detaches
    ' them.
    Me.Controls.CopyTo(arrOld, 0)
    Call Me.Controls.Clear()
    For Each cntrl In arrOld
      cntrl.Dispose()
    Next

    ' Stays Nothing unless an object with EditFields is present.
    mclnControls = Nothing

    'Try to get the object
    objEnt = mobjEdit

    'Start our line location
    lngNext = 10

    'Make sure we have properties to show
    With mobjEdit
      If Not (mobjEdit Is Nothing) Then
        If Not mobjEdit.EditFields Is Nothing Then
          mclnControls = New Collection
          'Loop
          arrFields = mobjEdit.EditFields
          For Each prp As CFieldPropertyMapExtended In arrFields
            Dim objEdit As Object
            'Add a new edit a line
            Select Case prp.EditControlType
              Case GUIEditMethodEnum.ALFileBrowse
                objEdit = New RALVORIX.ucALFileBrowseTo()
                objEdit.MyValue = mobjEdit.ValueField(prp.PropertyName)
              Case GUIEditMethodEnum.ALTextFileBrowse
                objEdit = New RALVORIX.ucALFileBrowseTo()
                objEdit.Editable = True
                objEdit.MyValue = mobjEdit.ValueField(prp.PropertyName)
              Case GUIEditMethodEnum.ALPathBrowse
                ' This editor receives the current value both through its constructor and through
                ' MyValue.
                objEdit = New RALVORIX.ucALPathBrowseTo(CStr(mobjEdit.ValueField(prp.PropertyName)), "Select Folder", False, False, False, "")
                objEdit.Editable = True
                objEdit.MyValue = mobjEdit.ValueField(prp.PropertyName)
              Case GUIEditMethodEnum.ALSubReportBrowse
                objEdit = New RALVORIX.ucALPathBrowseTo()
                objEdit.MyValue = mobjEdit.ValueField(prp.PropertyName)
              Case GUIEditMethodEnum.ALDate
                objEdit = New RALVORIX.ucALDate()
                objEdit.MyValue = mobjEdit.ValueField(prp.PropertyName)
              Case GUIEditMethodEnum.ALDateTime
                objEdit = New RALVORIX.ucALDateTime()
                objEdit.MyValue = mobjEdit.ValueField(prp.PropertyName)
              Case GUIEditMethodEnum.ALTime
                objEdit = New RALVORIX.ucALTime()
                objEdit.MyValue = mobjEdit.ValueField(prp.PropertyName)
              Case Else
                objEdit = New TextBox
            End Select
            'Add label
            lbl = New Label
            With lbl
              .Visible = True
              ' Falls back to "BLANK" when FieldName is Nothing.
              .Text = IIf(prp.FieldName Is Nothing, "BLANK", prp.FieldName)
              .Top = lngNext
              .Left = 10
              ' With a control width of 200, this is 200 - 30 = 170; Resize later uses Width - 2 *
              ' Left, giving 180.
              .Width = Me.Width - (3 * .Left)
            End With
            'Increment our line location
            lngNext = lngNext + 25
            'Add the control to our parent
            Me.Controls.Add(lbl)
            With objEdit
              ' Kept hidden while being placed; the loop after the Save button shows every child.
              .Visible = False
              .Top = lngNext
              .Left = 10
              .Width = Me.Width - (3 * .Left)
            End With
            'Add the control to parent control
            Me.Controls.Add(objEdit)
            'Add control to our collection so we can access it later for the value
            mclnControls.Add(objEdit, prp.PropertyName)
            'Increment our line location
            lngNext = lngNext + 25
          Next
          'Add our save button
          Dim btn As New System.Windows.Forms.Button
          ' With n fields, rows advance 25 pixels per label and per editor, so the button sits at
          ' 10 + 50 * n, for example 160 for three fields.
          With btn
            .Visible = False
            .Top = lngNext
            .Left = 10
            .Width = Me.Width - (3 * .Left)
            .BackColor = Color.AliceBlue
            .Text = "Save"
          End With
          Me.Controls.Add(btn)
          ' The handler is attached at runtime because the button is created here rather than in
          ' the designer.
          AddHandler btn.Click, AddressOf btnSave_Click

          'Make sure everything is visible
          For Each cntrl In Me.Controls
            cntrl.Visible = True
          Next
        End If
      End If
    End With

    Call Me.ResumeLayout(True)
  End Sub
  Private Sub ucProperties_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

  End Sub
  Private Sub ucProperties_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    Dim cntrl As Control

    For Each cntrl In Me.Controls
      ' Keeps each child's left margin mirrored on the right as the control is resized.
      cntrl.Width = Me.Width - 2 * cntrl.Left
    Next
  End Sub
  Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
    MyBase.OnPaint(pe)
  End Sub
  Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim prps() As CFieldPropertyMap
    Dim prp As CFieldPropertyMap

    ' The current EditFields array is what Update receives.
    prps = Me.EditObject.EditFields
    For Each prp In prps
    Next
    EditObject.Update(prps)
  End Sub
End Class
