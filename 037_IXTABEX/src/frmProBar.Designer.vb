<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProBar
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
        Me.prgStatus = New System.Windows.Forms.ProgressBar
        Me.lblmsg = New System.Windows.Forms.Label
        Me.lblProg = New System.Windows.Forms.Label
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'prgStatus
        '
        Me.prgStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.prgStatus.Location = New System.Drawing.Point(0, 0)
        Me.prgStatus.Maximum = 0
        Me.prgStatus.Name = "prgStatus"
        Me.prgStatus.Size = New System.Drawing.Size(368, 25)
        Me.prgStatus.Step = 1
        Me.prgStatus.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prgStatus.TabIndex = 0
        Me.prgStatus.UseWaitCursor = True
        '
        'lblmsg
        '
        Me.lblmsg.AutoSize = True
        Me.lblmsg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblmsg.Location = New System.Drawing.Point(0, 0)
        Me.lblmsg.Name = "lblmsg"
        Me.lblmsg.Size = New System.Drawing.Size(39, 13)
        Me.lblmsg.TabIndex = 1
        Me.lblmsg.Text = "Label1"
        Me.lblmsg.UseWaitCursor = True
        '
        'lblProg
        '
        Me.lblProg.AutoSize = True
        Me.lblProg.Location = New System.Drawing.Point(400, 9)
        Me.lblProg.Name = "lblProg"
        Me.lblProg.Size = New System.Drawing.Size(39, 13)
        Me.lblProg.TabIndex = 2
        Me.lblProg.Text = "Label1"
        Me.lblProg.UseWaitCursor = True
        Me.lblProg.Visible = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblmsg)
        Me.SplitContainer1.Panel1.UseWaitCursor = True
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.prgStatus)
        Me.SplitContainer1.Panel2.UseWaitCursor = True
        Me.SplitContainer1.Size = New System.Drawing.Size(368, 48)
        Me.SplitContainer1.SplitterDistance = 25
        Me.SplitContainer1.TabIndex = 3
        Me.SplitContainer1.UseWaitCursor = True
        '
        'frmProBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(368, 48)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.lblProg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProBar"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Progress"
        Me.TopMost = True
        Me.UseWaitCursor = True
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents prgStatus As System.Windows.Forms.ProgressBar
    Friend WithEvents lblmsg As System.Windows.Forms.Label
    Friend WithEvents lblProg As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer

End Class
