<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInputString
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
        Me.txtInput = New System.Windows.Forms.TextBox
        Me.UcOKCancel1 = New IXTABEX.ucOKCancel
        Me.SuspendLayout()
        '
        'txtInput
        '
        Me.txtInput.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtInput.Location = New System.Drawing.Point(0, 0)
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Size = New System.Drawing.Size(384, 20)
        Me.txtInput.TabIndex = 0
        '
        'UcOKCancel1
        '
        Me.UcOKCancel1.Location = New System.Drawing.Point(213, 26)
        Me.UcOKCancel1.Name = "UcOKCancel1"
        Me.UcOKCancel1.Size = New System.Drawing.Size(159, 28)
        Me.UcOKCancel1.TabIndex = 1
        '
        'frmInputString
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 57)
        Me.ControlBox = False
        Me.Controls.Add(Me.UcOKCancel1)
        Me.Controls.Add(Me.txtInput)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInputString"
        Me.ShowInTaskbar = False
        Me.Text = "frmInputString"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents UcOKCancel1 As IXTABEX.ucOKCancel
End Class
