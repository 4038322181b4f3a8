<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectDSN
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvwDSN = New System.Windows.Forms.ListView
        Me.Name1 = New System.Windows.Forms.ColumnHeader
        Me.Driver1 = New System.Windows.Forms.ColumnHeader
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lvwDSN
        '
        Me.lvwDSN.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Name1, Me.Driver1})
        Me.lvwDSN.Location = New System.Drawing.Point(3, 2)
        Me.lvwDSN.Name = "lvwDSN"
        Me.lvwDSN.Size = New System.Drawing.Size(512, 281)
        Me.lvwDSN.TabIndex = 0
        Me.lvwDSN.UseCompatibleStateImageBehavior = False
        Me.lvwDSN.View = System.Windows.Forms.View.Details
        '
        'Name1
        '
        Me.Name1.Text = "Name"
        Me.Name1.Width = 188
        '
        'Driver1
        '
        Me.Driver1.Text = "Driver"
        Me.Driver1.Width = 255
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(359, 289)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(440, 289)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmSelectDSN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(517, 315)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lvwDSN)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectDSN"
        Me.Text = "Select DSN"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvwDSN As System.Windows.Forms.ListView
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Name1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Driver1 As System.Windows.Forms.ColumnHeader
End Class
