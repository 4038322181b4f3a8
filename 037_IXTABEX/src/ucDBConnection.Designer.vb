Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucDBConnection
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
        Me.cmdBrowseCAT = New System.Windows.Forms.Button
        Me.cmdBrowseSRV = New System.Windows.Forms.Button
        Me.txtPWD = New System.Windows.Forms.TextBox
        Me.txtUID = New System.Windows.Forms.TextBox
        Me.txtCat = New System.Windows.Forms.TextBox
        Me.txtServer = New System.Windows.Forms.TextBox
        Me.lblPWD = New System.Windows.Forms.Label
        Me.lblUID = New System.Windows.Forms.Label
        Me.lblCat = New System.Windows.Forms.Label
        Me.lblServer = New System.Windows.Forms.Label
        Me.txtPervasiveDBName = New System.Windows.Forms.TextBox
        Me.lblPVSDBName = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdBrowseCAT
        '
        Me.cmdBrowseCAT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseCAT.Location = New System.Drawing.Point(171, 76)
        Me.cmdBrowseCAT.Name = "cmdBrowseCAT"
        Me.cmdBrowseCAT.Size = New System.Drawing.Size(29, 23)
        Me.cmdBrowseCAT.TabIndex = 5
        Me.cmdBrowseCAT.Text = "..."
        Me.cmdBrowseCAT.UseVisualStyleBackColor = True
        Me.cmdBrowseCAT.Visible = False
        '
        'cmdBrowseSRV
        '
        Me.cmdBrowseSRV.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowseSRV.Location = New System.Drawing.Point(171, 24)
        Me.cmdBrowseSRV.Name = "cmdBrowseSRV"
        Me.cmdBrowseSRV.Size = New System.Drawing.Size(29, 23)
        Me.cmdBrowseSRV.TabIndex = 2
        Me.cmdBrowseSRV.Text = "..."
        Me.cmdBrowseSRV.UseVisualStyleBackColor = True
        Me.cmdBrowseSRV.Visible = False
        '
        'txtPWD
        '
        Me.txtPWD.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPWD.Location = New System.Drawing.Point(10, 188)
        Me.txtPWD.Name = "txtPWD"
        Me.txtPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPWD.Size = New System.Drawing.Size(190, 20)
        Me.txtPWD.TabIndex = 9
        Me.txtPWD.Visible = False
        '
        'txtUID
        '
        Me.txtUID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUID.Location = New System.Drawing.Point(10, 137)
        Me.txtUID.Name = "txtUID"
        Me.txtUID.Size = New System.Drawing.Size(190, 20)
        Me.txtUID.TabIndex = 7
        Me.txtUID.Visible = False
        '
        'txtCat
        '
        Me.txtCat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCat.Location = New System.Drawing.Point(10, 78)
        Me.txtCat.Name = "txtCat"
        Me.txtCat.Size = New System.Drawing.Size(166, 20)
        Me.txtCat.TabIndex = 4
        Me.txtCat.Visible = False
        '
        'txtServer
        '
        Me.txtServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtServer.Location = New System.Drawing.Point(10, 24)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(166, 20)
        Me.txtServer.TabIndex = 1
        Me.txtServer.Visible = False
        '
        'lblPWD
        '
        Me.lblPWD.AutoSize = True
        Me.lblPWD.Location = New System.Drawing.Point(7, 172)
        Me.lblPWD.Name = "lblPWD"
        Me.lblPWD.Size = New System.Drawing.Size(56, 13)
        Me.lblPWD.TabIndex = 8
        Me.lblPWD.Text = "Password:"
        Me.lblPWD.Visible = False
        '
        'lblUID
        '
        Me.lblUID.AutoSize = True
        Me.lblUID.Location = New System.Drawing.Point(7, 121)
        Me.lblUID.Name = "lblUID"
        Me.lblUID.Size = New System.Drawing.Size(46, 13)
        Me.lblUID.TabIndex = 6
        Me.lblUID.Text = "User ID:"
        Me.lblUID.Visible = False
        '
        'lblCat
        '
        Me.lblCat.AutoSize = True
        Me.lblCat.Location = New System.Drawing.Point(7, 62)
        Me.lblCat.Name = "lblCat"
        Me.lblCat.Size = New System.Drawing.Size(46, 13)
        Me.lblCat.TabIndex = 3
        Me.lblCat.Text = "Catalog:"
        Me.lblCat.Visible = False
        '
        'lblServer
        '
        Me.lblServer.AutoSize = True
        Me.lblServer.Location = New System.Drawing.Point(7, 8)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(41, 13)
        Me.lblServer.TabIndex = 0
        Me.lblServer.Text = "Server:"
        Me.lblServer.Visible = False
        '
        'txtPervasiveDBName
        '
        Me.txtPervasiveDBName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPervasiveDBName.Location = New System.Drawing.Point(10, 236)
        Me.txtPervasiveDBName.Name = "txtPervasiveDBName"
        Me.txtPervasiveDBName.Size = New System.Drawing.Size(190, 20)
        Me.txtPervasiveDBName.TabIndex = 11
        Me.txtPervasiveDBName.Visible = False
        '
        'lblPVSDBName
        '
        Me.lblPVSDBName.AutoSize = True
        Me.lblPVSDBName.Location = New System.Drawing.Point(7, 220)
        Me.lblPVSDBName.Name = "lblPVSDBName"
        Me.lblPVSDBName.Size = New System.Drawing.Size(131, 13)
        Me.lblPVSDBName.TabIndex = 10
        Me.lblPVSDBName.Text = "Pervasive Databse Name:"
        Me.lblPVSDBName.Visible = False
        '
        'ucDBConnection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtPervasiveDBName)
        Me.Controls.Add(Me.lblPVSDBName)
        Me.Controls.Add(Me.cmdBrowseCAT)
        Me.Controls.Add(Me.cmdBrowseSRV)
        Me.Controls.Add(Me.txtPWD)
        Me.Controls.Add(Me.txtUID)
        Me.Controls.Add(Me.txtCat)
        Me.Controls.Add(Me.txtServer)
        Me.Controls.Add(Me.lblPWD)
        Me.Controls.Add(Me.lblUID)
        Me.Controls.Add(Me.lblCat)
        Me.Controls.Add(Me.lblServer)
        Me.Name = "ucDBConnection"
        Me.Size = New System.Drawing.Size(210, 277)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdBrowseCAT As System.Windows.Forms.Button
    Friend WithEvents cmdBrowseSRV As System.Windows.Forms.Button
    Friend WithEvents txtPWD As System.Windows.Forms.TextBox
    Friend WithEvents txtUID As System.Windows.Forms.TextBox
    Friend WithEvents txtCat As System.Windows.Forms.TextBox
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents lblPWD As System.Windows.Forms.Label
    Friend WithEvents lblUID As System.Windows.Forms.Label
    Friend WithEvents lblCat As System.Windows.Forms.Label
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents txtPervasiveDBName As System.Windows.Forms.TextBox
    Friend WithEvents lblPVSDBName As System.Windows.Forms.Label

End Class
