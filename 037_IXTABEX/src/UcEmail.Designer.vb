<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UcEmail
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
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTo = New System.Windows.Forms.TextBox()
        Me.txtCC = New System.Windows.Forms.TextBox()
        Me.txtSubject = New System.Windows.Forms.TextBox()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.txtAttachments = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.rtxBody = New System.Windows.Forms.RichTextBox()
        Me.cMenuMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemBold = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemItalics = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemRedo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPoweredByEvdavia = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundWorkerOutlook = New System.ComponentModel.BackgroundWorker()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ToolTipMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlAttachmentSize = New System.Windows.Forms.Panel()
        Me.txtAttachmentSize = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tsBtnCut = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnCopy = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnPaste = New System.Windows.Forms.ToolStripButton()
        Me.tsSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnUndo = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnRedo = New System.Windows.Forms.ToolStripButton()
        Me.tsSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnBold = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnItalics = New System.Windows.Forms.ToolStripButton()
        Me.tsComboFontNames = New System.Windows.Forms.ToolStripComboBox()
        Me.tsComboFontSizes = New System.Windows.Forms.ToolStripComboBox()
        Me.tsSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnBullet = New System.Windows.Forms.ToolStripButton()
        Me.tsSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnLeftJustify = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnCenterJustify = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnRightJustify = New System.Windows.Forms.ToolStripButton()
        Me.tsSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsBtnFontColour = New System.Windows.Forms.ToolStripButton()
        Me.tsMain = New System.Windows.Forms.ToolStrip()
        Me.ColorDialogMain = New System.Windows.Forms.ColorDialog()
        Me.ToolTipLink = New System.Windows.Forms.ToolTip(Me.components)
        Me.BackgroundWorkerAutocomplete = New System.ComponentModel.BackgroundWorker()
        Me.cMenuMain.SuspendLayout()
        Me.pnlAttachmentSize.SuspendLayout()
        Me.tsMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(20, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "To"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "CC"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Subject"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 119)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Body"
        '
        'txtTo
        '
        Me.txtTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTo.Location = New System.Drawing.Point(70, 4)
        Me.txtTo.Name = "txtTo"
        Me.txtTo.Size = New System.Drawing.Size(527, 20)
        Me.txtTo.TabIndex = 0
        '
        'txtCC
        '
        Me.txtCC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCC.Location = New System.Drawing.Point(70, 31)
        Me.txtCC.Name = "txtCC"
        Me.txtCC.Size = New System.Drawing.Size(527, 20)
        Me.txtCC.TabIndex = 1
        '
        'txtSubject
        '
        Me.txtSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubject.Location = New System.Drawing.Point(70, 58)
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(527, 20)
        Me.txtSubject.TabIndex = 2
        '
        'btnSend
        '
        Me.btnSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSend.Location = New System.Drawing.Point(440, 324)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(75, 23)
        Me.btnSend.TabIndex = 5
        Me.btnSend.Text = "Send"
        Me.ToolTipMain.SetToolTip(Me.btnSend, "Send Email")
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'txtAttachments
        '
        Me.txtAttachments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAttachments.BackColor = System.Drawing.SystemColors.MenuBar
        Me.txtAttachments.Location = New System.Drawing.Point(70, 84)
        Me.txtAttachments.Name = "txtAttachments"
        Me.txtAttachments.Size = New System.Drawing.Size(527, 20)
        Me.txtAttachments.TabIndex = 3
        Me.txtAttachments.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 84)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Attachment"
        '
        'rtxBody
        '
        Me.rtxBody.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtxBody.ContextMenuStrip = Me.cMenuMain
        Me.rtxBody.Location = New System.Drawing.Point(6, 135)
        Me.rtxBody.Name = "rtxBody"
        Me.rtxBody.Size = New System.Drawing.Size(591, 174)
        Me.rtxBody.TabIndex = 4
        Me.rtxBody.Text = ""
        '
        'cMenuMain
        '
        Me.cMenuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemCut, Me.ToolStripMenuItemCopy, Me.ToolStripMenuItemPaste, Me.ToolStripMenuItemSep1, Me.ToolStripMenuItemDelete, Me.ToolStripMenuItem1, Me.ToolStripMenuItemBold, Me.ToolStripMenuItemItalics, Me.ToolStripMenuItem2, Me.ToolStripMenuItemUndo, Me.ToolStripMenuItemRedo, Me.ToolStripMenuItemPoweredByEvdavia})
        Me.cMenuMain.Name = "cMenuMain"
        Me.cMenuMain.Size = New System.Drawing.Size(174, 220)
        '
        'ToolStripMenuItemCut
        '
        Me.ToolStripMenuItemCut.Name = "ToolStripMenuItemCut"
        Me.ToolStripMenuItemCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemCut.Size = New System.Drawing.Size(173, 22)
        Me.ToolStripMenuItemCut.Text = "Cut"
        '
        'ToolStripMenuItemCopy
        '
        Me.ToolStripMenuItemCopy.Name = "ToolStripMenuItemCopy"
        Me.ToolStripMenuItemCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemCopy.Size = New System.Drawing.Size(173, 22)
        Me.ToolStripMenuItemCopy.Text = "Copy"
        '
        'ToolStripMenuItemPaste
        '
        Me.ToolStripMenuItemPaste.Name = "ToolStripMenuItemPaste"
        Me.ToolStripMenuItemPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemPaste.Size = New System.Drawing.Size(173, 22)
        Me.ToolStripMenuItemPaste.Text = "Paste"
        '
        'ToolStripMenuItemSep1
        '
        Me.ToolStripMenuItemSep1.Name = "ToolStripMenuItemSep1"
        Me.ToolStripMenuItemSep1.Size = New System.Drawing.Size(170, 6)
        '
        'ToolStripMenuItemDelete
        '
        Me.ToolStripMenuItemDelete.Name = "ToolStripMenuItemDelete"
        Me.ToolStripMenuItemDelete.Size = New System.Drawing.Size(173, 22)
        Me.ToolStripMenuItemDelete.Text = "Delete"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(170, 6)
        '
        'ToolStripMenuItemBold
        '
        Me.ToolStripMenuItemBold.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ToolStripMenuItemBold.Name = "ToolStripMenuItemBold"
        Me.ToolStripMenuItemBold.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemBold.Size = New System.Drawing.Size(173, 22)
        Me.ToolStripMenuItemBold.Text = "Bold"
        '
        'ToolStripMenuItemItalics
        '
        Me.ToolStripMenuItemItalics.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ToolStripMenuItemItalics.Name = "ToolStripMenuItemItalics"
        Me.ToolStripMenuItemItalics.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemItalics.Size = New System.Drawing.Size(173, 22)
        Me.ToolStripMenuItemItalics.Text = "Italics"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(170, 6)
        '
        'ToolStripMenuItemUndo
        '
        Me.ToolStripMenuItemUndo.Name = "ToolStripMenuItemUndo"
        Me.ToolStripMenuItemUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemUndo.Size = New System.Drawing.Size(173, 22)
        Me.ToolStripMenuItemUndo.Text = "Undo"
        '
        'ToolStripMenuItemRedo
        '
        Me.ToolStripMenuItemRedo.Name = "ToolStripMenuItemRedo"
        Me.ToolStripMenuItemRedo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemRedo.Size = New System.Drawing.Size(173, 22)
        Me.ToolStripMenuItemRedo.Text = "Redo"
        '
        'ToolStripMenuItemPoweredByEvdavia
        '
        Me.ToolStripMenuItemPoweredByEvdavia.Enabled = False
        Me.ToolStripMenuItemPoweredByEvdavia.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.ToolStripMenuItemPoweredByEvdavia.Name = "ToolStripMenuItemPoweredByEvdavia"
        Me.ToolStripMenuItemPoweredByEvdavia.Size = New System.Drawing.Size(173, 22)
        Me.ToolStripMenuItemPoweredByEvdavia.Text = "Powered by Evdavia"
        Me.ToolStripMenuItemPoweredByEvdavia.ToolTipText = "Powered by Evdavia"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(522, 324)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.ToolTipMain.SetToolTip(Me.btnCancel, "Cancel Email")
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'pnlAttachmentSize
        '
        Me.pnlAttachmentSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlAttachmentSize.Controls.Add(Me.txtAttachmentSize)
        Me.pnlAttachmentSize.Controls.Add(Me.Label6)
        Me.pnlAttachmentSize.Location = New System.Drawing.Point(6, 318)
        Me.pnlAttachmentSize.Name = "pnlAttachmentSize"
        Me.pnlAttachmentSize.Size = New System.Drawing.Size(190, 32)
        Me.pnlAttachmentSize.TabIndex = 11
        '
        'txtAttachmentSize
        '
        Me.txtAttachmentSize.BackColor = System.Drawing.SystemColors.Control
        Me.txtAttachmentSize.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAttachmentSize.Location = New System.Drawing.Point(92, 10)
        Me.txtAttachmentSize.Name = "txtAttachmentSize"
        Me.txtAttachmentSize.Size = New System.Drawing.Size(90, 13)
        Me.txtAttachmentSize.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(76, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Message Size:"
        '
        'tsBtnCut
        '
        Me.tsBtnCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnCut.Name = "tsBtnCut"
        Me.tsBtnCut.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnCut.Text = "Cut"
        '
        'tsBtnCopy
        '
        Me.tsBtnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnCopy.Name = "tsBtnCopy"
        Me.tsBtnCopy.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnCopy.Text = "Copy"
        '
        'tsBtnPaste
        '
        Me.tsBtnPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnPaste.Name = "tsBtnPaste"
        Me.tsBtnPaste.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnPaste.Text = "Paste"
        '
        'tsSep1
        '
        Me.tsSep1.Name = "tsSep1"
        Me.tsSep1.Size = New System.Drawing.Size(6, 25)
        '
        'tsBtnUndo
        '
        Me.tsBtnUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnUndo.Name = "tsBtnUndo"
        Me.tsBtnUndo.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnUndo.Text = "Undo"
        '
        'tsBtnRedo
        '
        Me.tsBtnRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnRedo.Name = "tsBtnRedo"
        Me.tsBtnRedo.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnRedo.Text = "Redo"
        '
        'tsSep2
        '
        Me.tsSep2.Name = "tsSep2"
        Me.tsSep2.Size = New System.Drawing.Size(6, 25)
        '
        'tsBtnBold
        '
        Me.tsBtnBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnBold.Name = "tsBtnBold"
        Me.tsBtnBold.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnBold.Text = "Bold"
        Me.tsBtnBold.ToolTipText = "Bold Selection"
        '
        'tsBtnItalics
        '
        Me.tsBtnItalics.CheckOnClick = True
        Me.tsBtnItalics.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnItalics.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnItalics.Name = "tsBtnItalics"
        Me.tsBtnItalics.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnItalics.Text = "Italics"
        Me.tsBtnItalics.ToolTipText = "Italicize Selection"
        '
        'tsComboFontNames
        '
        Me.tsComboFontNames.Name = "tsComboFontNames"
        Me.tsComboFontNames.Size = New System.Drawing.Size(121, 25)
        '
        'tsComboFontSizes
        '
        Me.tsComboFontSizes.DropDownWidth = 75
        Me.tsComboFontSizes.Name = "tsComboFontSizes"
        Me.tsComboFontSizes.Size = New System.Drawing.Size(75, 25)
        '
        'tsSep3
        '
        Me.tsSep3.Name = "tsSep3"
        Me.tsSep3.Size = New System.Drawing.Size(6, 25)
        '
        'tsBtnBullet
        '
        Me.tsBtnBullet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnBullet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnBullet.Name = "tsBtnBullet"
        Me.tsBtnBullet.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnBullet.Text = "ToolStripButton1"
        Me.tsBtnBullet.ToolTipText = "Insert Bullet"
        '
        'tsSep4
        '
        Me.tsSep4.Name = "tsSep4"
        Me.tsSep4.Size = New System.Drawing.Size(6, 25)
        '
        'tsBtnLeftJustify
        '
        Me.tsBtnLeftJustify.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnLeftJustify.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnLeftJustify.Name = "tsBtnLeftJustify"
        Me.tsBtnLeftJustify.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnLeftJustify.Text = "ToolStripButton1"
        Me.tsBtnLeftJustify.ToolTipText = "Left Justify Selection"
        '
        'tsBtnCenterJustify
        '
        Me.tsBtnCenterJustify.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnCenterJustify.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnCenterJustify.Name = "tsBtnCenterJustify"
        Me.tsBtnCenterJustify.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnCenterJustify.Text = "ToolStripButton1"
        Me.tsBtnCenterJustify.ToolTipText = "Center Justify Selection"
        '
        'tsBtnRightJustify
        '
        Me.tsBtnRightJustify.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnRightJustify.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnRightJustify.Name = "tsBtnRightJustify"
        Me.tsBtnRightJustify.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnRightJustify.Text = "ToolStripButton1"
        Me.tsBtnRightJustify.ToolTipText = "Right Justify Selection"
        Me.tsBtnRightJustify.Visible = False
        '
        'tsSep5
        '
        Me.tsSep5.Name = "tsSep5"
        Me.tsSep5.Size = New System.Drawing.Size(6, 25)
        '
        'tsBtnFontColour
        '
        Me.tsBtnFontColour.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsBtnFontColour.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnFontColour.Name = "tsBtnFontColour"
        Me.tsBtnFontColour.Size = New System.Drawing.Size(23, 22)
        Me.tsBtnFontColour.Text = "ToolStripSplitButton1"
        Me.tsBtnFontColour.ToolTipText = "Selection Font Colour"
        '
        'tsMain
        '
        Me.tsMain.Dock = System.Windows.Forms.DockStyle.None
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnCut, Me.tsBtnCopy, Me.tsBtnPaste, Me.tsSep1, Me.tsBtnUndo, Me.tsBtnRedo, Me.tsSep2, Me.tsBtnBold, Me.tsBtnItalics, Me.tsComboFontNames, Me.tsComboFontSizes, Me.tsSep3, Me.tsBtnBullet, Me.tsSep4, Me.tsBtnLeftJustify, Me.tsBtnCenterJustify, Me.tsBtnRightJustify, Me.tsSep5, Me.tsBtnFontColour})
        Me.tsMain.Location = New System.Drawing.Point(74, 110)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tsMain.Size = New System.Drawing.Size(486, 25)
        Me.tsMain.TabIndex = 13
        Me.tsMain.Text = "ToolStrip1"
        '
        'UcEmail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.pnlAttachmentSize)
        Me.Controls.Add(Me.tsMain)
        Me.Controls.Add(Me.rtxBody)
        Me.Controls.Add(Me.txtAttachments)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtSubject)
        Me.Controls.Add(Me.txtCC)
        Me.Controls.Add(Me.txtTo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.MinimumSize = New System.Drawing.Size(200, 200)
        Me.Name = "UcEmail"
        Me.Size = New System.Drawing.Size(600, 350)
        Me.cMenuMain.ResumeLayout(False)
        Me.pnlAttachmentSize.ResumeLayout(False)
        Me.pnlAttachmentSize.PerformLayout()
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtTo As System.Windows.Forms.TextBox
    Friend WithEvents txtCC As System.Windows.Forms.TextBox
    Friend WithEvents txtSubject As System.Windows.Forms.TextBox
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents txtAttachments As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rtxBody As System.Windows.Forms.RichTextBox
    Friend WithEvents BackgroundWorkerOutlook As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ToolTipMain As System.Windows.Forms.ToolTip
    Friend WithEvents pnlAttachmentSize As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtAttachmentSize As System.Windows.Forms.TextBox
    Friend WithEvents tsBtnCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnBold As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnItalics As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsComboFontNames As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsComboFontSizes As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnBullet As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnLeftJustify As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnCenterJustify As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnRightJustify As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnFontColour As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents ColorDialogMain As System.Windows.Forms.ColorDialog
    Friend WithEvents ToolTipLink As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripMenuItemCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemBold As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemItalics As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRedo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPoweredByEvdavia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMenuMain As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents BackgroundWorkerAutocomplete As System.ComponentModel.BackgroundWorker

End Class
