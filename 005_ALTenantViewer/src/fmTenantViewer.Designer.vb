Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmTenantViewer
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmTenantViewer))
    Me.gbGrid = New System.Windows.Forms.GroupBox()
    Me.btnSave = New System.Windows.Forms.Button()
    Me.btnClose = New System.Windows.Forms.Button()
    Me.btnDelete = New System.Windows.Forms.Button()
    Me.SuspendLayout()
    '
    'gbGrid
    '
    Me.gbGrid.AccessibleDescription = Nothing
    Me.gbGrid.AccessibleName = Nothing
    resources.ApplyResources(Me.gbGrid, "gbGrid")
    Me.gbGrid.BackgroundImage = Nothing
    Me.gbGrid.Font = Nothing
    Me.gbGrid.Name = "gbGrid"
    Me.gbGrid.TabStop = False
    '
    'btnSave
    '
    Me.btnSave.AccessibleDescription = Nothing
    Me.btnSave.AccessibleName = Nothing
    resources.ApplyResources(Me.btnSave, "btnSave")
    Me.btnSave.BackgroundImage = Nothing
    Me.btnSave.Font = Nothing
    Me.btnSave.Name = "btnSave"
    Me.btnSave.UseVisualStyleBackColor = True
    '
    'btnClose
    '
    Me.btnClose.AccessibleDescription = Nothing
    Me.btnClose.AccessibleName = Nothing
    resources.ApplyResources(Me.btnClose, "btnClose")
    Me.btnClose.BackgroundImage = Nothing
    Me.btnClose.Font = Nothing
    Me.btnClose.Name = "btnClose"
    Me.btnClose.UseVisualStyleBackColor = True
    '
    'btnDelete
    '
    Me.btnDelete.AccessibleDescription = Nothing
    Me.btnDelete.AccessibleName = Nothing
    resources.ApplyResources(Me.btnDelete, "btnDelete")
    Me.btnDelete.BackgroundImage = Nothing
    Me.btnDelete.Font = Nothing
    Me.btnDelete.Name = "btnDelete"
    Me.btnDelete.UseVisualStyleBackColor = True
    '
    'fmTenantViewer
    '
    Me.AccessibleDescription = Nothing
    Me.AccessibleName = Nothing
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackgroundImage = Nothing
    Me.Controls.Add(Me.btnDelete)
    Me.Controls.Add(Me.btnClose)
    Me.Controls.Add(Me.btnSave)
    Me.Controls.Add(Me.gbGrid)
    Me.Font = Nothing
    Me.Icon = Nothing
    Me.Name = "fmTenantViewer"
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents gbGrid As System.Windows.Forms.GroupBox
  Friend WithEvents btnSave As System.Windows.Forms.Button
  Friend WithEvents btnClose As System.Windows.Forms.Button
  Friend WithEvents btnDelete As System.Windows.Forms.Button
End Class
