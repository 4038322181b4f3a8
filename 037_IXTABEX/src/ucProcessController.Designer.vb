<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucProcessController
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try

        Try
            If TerminateProcessOnClose Then
                Terminate()
            End If
        Catch ex As Exception

        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucProcessController))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.btnStart = New System.Windows.Forms.Button
        Me.lblEXEName = New System.Windows.Forms.Label
        Me.picExecuting = New System.Windows.Forms.PictureBox
        Me.lblExitCode = New System.Windows.Forms.Label
        Me.lblProcessID = New System.Windows.Forms.Label
        Me.btnTerminate = New System.Windows.Forms.Button
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.picExecuting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Size = New System.Drawing.Size(300, 600)
        Me.SplitContainer1.SplitterDistance = 80
        Me.SplitContainer1.TabIndex = 0
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnStart)
        Me.SplitContainer2.Panel1.Controls.Add(Me.lblEXEName)
        Me.SplitContainer2.Panel1.Controls.Add(Me.picExecuting)
        Me.SplitContainer2.Panel1.Controls.Add(Me.lblExitCode)
        Me.SplitContainer2.Panel1.Controls.Add(Me.lblProcessID)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.btnTerminate)
        Me.SplitContainer2.Size = New System.Drawing.Size(298, 78)
        Me.SplitContainer2.SplitterDistance = 200
        Me.SplitContainer2.TabIndex = 6
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(107, 45)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(85, 21)
        Me.btnStart.TabIndex = 3
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = True
        Me.btnStart.Visible = False
        '
        'lblEXEName
        '
        Me.lblEXEName.AutoSize = True
        Me.lblEXEName.Location = New System.Drawing.Point(17, 17)
        Me.lblEXEName.Name = "lblEXEName"
        Me.lblEXEName.Size = New System.Drawing.Size(63, 13)
        Me.lblEXEName.TabIndex = 0
        Me.lblEXEName.Text = "EXE Details"
        '
        'picExecuting
        '
        Me.picExecuting.Image = CType(resources.GetObject("picExecuting.Image"), System.Drawing.Image)
        Me.picExecuting.Location = New System.Drawing.Point(176, 17)
        Me.picExecuting.Name = "picExecuting"
        Me.picExecuting.Size = New System.Drawing.Size(16, 16)
        Me.picExecuting.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picExecuting.TabIndex = 5
        Me.picExecuting.TabStop = False
        Me.picExecuting.Visible = False
        '
        'lblExitCode
        '
        Me.lblExitCode.AutoSize = True
        Me.lblExitCode.Location = New System.Drawing.Point(17, 57)
        Me.lblExitCode.Name = "lblExitCode"
        Me.lblExitCode.Size = New System.Drawing.Size(52, 13)
        Me.lblExitCode.TabIndex = 4
        Me.lblExitCode.Text = "Exit Code"
        '
        'lblProcessID
        '
        Me.lblProcessID.AutoSize = True
        Me.lblProcessID.Location = New System.Drawing.Point(17, 38)
        Me.lblProcessID.Name = "lblProcessID"
        Me.lblProcessID.Size = New System.Drawing.Size(56, 13)
        Me.lblProcessID.TabIndex = 1
        Me.lblProcessID.Text = "ProcessID"
        '
        'btnTerminate
        '
        Me.btnTerminate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnTerminate.Location = New System.Drawing.Point(0, 0)
        Me.btnTerminate.Name = "btnTerminate"
        Me.btnTerminate.Size = New System.Drawing.Size(94, 78)
        Me.btnTerminate.TabIndex = 2
        Me.btnTerminate.Text = "Terminate"
        Me.btnTerminate.UseVisualStyleBackColor = True
        '
        'ucProcessController
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "ucProcessController"
        Me.Size = New System.Drawing.Size(300, 600)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.picExecuting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lblProcessID As System.Windows.Forms.Label
    Friend WithEvents lblEXEName As System.Windows.Forms.Label
    Friend WithEvents btnTerminate As System.Windows.Forms.Button
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents lblExitCode As System.Windows.Forms.Label
    Friend WithEvents picExecuting As System.Windows.Forms.PictureBox
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer

End Class
