<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucThreadManage
  Inherits System.Windows.Forms.UserControl

  'UserControl overrides dispose to clean up the component list.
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
    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucThreadManage))
    Me.tvwThreads = New System.Windows.Forms.TreeView
    Me.imgList = New System.Windows.Forms.ImageList(Me.components)
    Me.Label1 = New System.Windows.Forms.Label
    Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
    Me.SplitContainer1.Panel1.SuspendLayout()
    Me.SplitContainer1.Panel2.SuspendLayout()
    Me.SplitContainer1.SuspendLayout()
    Me.SuspendLayout()
    '
    'tvwThreads
    '
    Me.tvwThreads.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tvwThreads.ImageIndex = 3
    Me.tvwThreads.ImageList = Me.imgList
    Me.tvwThreads.Location = New System.Drawing.Point(0, 0)
    Me.tvwThreads.Name = "tvwThreads"
    Me.tvwThreads.SelectedImageIndex = 0
    Me.tvwThreads.Size = New System.Drawing.Size(151, 128)
    Me.tvwThreads.TabIndex = 1
    '
    'imgList
    '
    Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.imgList.TransparentColor = System.Drawing.Color.Transparent
    Me.imgList.Images.SetKeyName(0, "CallItem")
    Me.imgList.Images.SetKeyName(1, "Success")
    Me.imgList.Images.SetKeyName(2, "Fail")
    Me.imgList.Images.SetKeyName(3, "Running")
    '
    'Label1
    '
    Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Label1.Location = New System.Drawing.Point(0, 0)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(151, 15)
    Me.Label1.TabIndex = 2
    Me.Label1.Text = "Threads"
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
    Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
    Me.SplitContainer1.Panel1MinSize = 10
    '
    'SplitContainer1.Panel2
    '
    Me.SplitContainer1.Panel2.Controls.Add(Me.tvwThreads)
    Me.SplitContainer1.Size = New System.Drawing.Size(151, 147)
    Me.SplitContainer1.SplitterDistance = 15
    Me.SplitContainer1.TabIndex = 3
    '
    'ucThreadManage
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.SplitContainer1)
    Me.Name = "ucThreadManage"
    Me.Size = New System.Drawing.Size(151, 147)
    Me.SplitContainer1.Panel1.ResumeLayout(False)
    Me.SplitContainer1.Panel2.ResumeLayout(False)
    Me.SplitContainer1.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents tvwThreads As System.Windows.Forms.TreeView
  Friend WithEvents imgList As System.Windows.Forms.ImageList
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer

End Class
