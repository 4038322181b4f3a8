' Provides a Windows Forms user control that composes an email in a rich text box and sends it
' through Outlook automation. On construction, a background worker creates the Outlook application
' and a mail item. Until that worker finishes, Send is locked, and attachments added through
' AddAttachment are queued in a list; AddAttachmentBatch attaches them later on the UI thread. On
' Send, the rich text is converted to HTML line by line and the item is sent. A fresh item is then
' created and every listed attachment is added to it again. A second worker fills an autocomplete
' list for the To and CC boxes, and a toolbar and context menu change the body's formatting.
Imports System
Imports System.Threading
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Drawing.Text.InstalledFontCollection
Imports System.Drawing.FontFamily
Imports System.Drawing.Font
Imports System.Windows.Forms
Imports IXTABEX.CCompression
Imports Microsoft.Office.Interop
Imports System.Reflection

Public Class UcEmail

#Region "Class Level Fields"
    ''' <summary>
    ''' Left positions of Send and Cancel, captured in the constructor from the designer layout;
    ''' ShowCancelButton uses them to restore or shift the buttons.
    ''' </summary>
    Private gIntButSendOriginalLeft As Integer
    Private gIntButCancelOriginalLeft As Integer
    Private gBlnCancelButtonDisplayed As Boolean
    Private gBlnAutoCloseOnComplete As Boolean
    ''' <summary>
    ''' The Outlook application and the current mail item are both created by the Outlook background
    ''' worker; oMsg stays Nothing until then or if creation fails, and it is replaced by a new item
    ''' after every send.
    ''' </summary>
    Private oApp As Microsoft.Office.Interop.Outlook.Application
    Private oMsg As Microsoft.Office.Interop.Outlook._MailItem
    ''' <summary>
    ''' One ArrayList per attachment with a fixed layout: index 0 is the source path, 1 the display
    ''' name, 2 the compress flag, 3 a pending flag meaning it still has to be added to the current
    ''' mail item, and 4 the target path for the compressed copy or an empty string.
    ''' </summary>
    Private gLstAttachments As New Collections.Generic.List(Of Collections.ArrayList)
    ''' <summary>
    ''' Holds the mail item's whole Size in bytes after the last attachment was added, not a sum of
    ''' file sizes.
    ''' </summary>
    Private gIntTotalAttachmentSize As Integer
    Private gStrXMLFileName As String
    ''' <summary>
    ''' Selects where autocomplete addresses come from; the constructor writes this field directly,
    ''' so the property setter and its worker start do not run at construction.
    ''' </summary>
    Private gIntAutoCompleteOption As ContactAutoCompleteOptions
    ''' <summary>
    ''' Shared by the To and CC boxes as their custom autocomplete source; a new collection is built
    ''' each time contacts are loaded.
    ''' </summary>
    Private gACColEmailAddresses As AutoCompleteStringCollection
    ''' <summary>
    ''' Prefix joined directly to the toolbar image file names, so it needs a trailing path
    ''' separator.
    ''' </summary>
    Private gStrImagesFolder As String
#End Region

#Region "Public Shared Methods"
    Public Shared Function ShowOnForm(ByVal FormTitle As String, _
                                      ByVal FormWidth As Integer, _
                                      ByVal FormHeight As Integer) As UcEmail
        ' ----------------------------------------------------------------------
        ' Summary:
        ' Creates an instance of a form with this object added as a control.
        '
        ' Parameters:
        ' FormTitle  - The text that will show in the title bar of the form.
        ' FormWidth  - The exact width of the form window, including the
        '              vertical lines.
        ' FormHeight - The exact height of the form window, including the
        '              Horizontal lines.
        '
        ' Return Value:
        ' Returns an instance of the custom control that was placed onto the
        ' form.
        '
        ' Example/Usage:
        '   Dim ctlEmail As UcEmail
        '   ctlEmail = UcEmail.ShowOnForm("Email", 600, 350)
        ' ----------------------------------------------------------------------

        ' Create the reference to the form
        '
        Dim frmHost As New Form

        ' Setup form properties
        '
        frmHost.Text = FormTitle
        ' The form is made larger than the requested size and the control smaller, leaving a
        ' margin; for 600 by 350 the form is 620 by 360 and the control is 588 by 310 at (10, 8).
        frmHost.Width = FormWidth + 20
        frmHost.Height = FormHeight + 10
        frmHost.StartPosition = FormStartPosition.CenterScreen

        ' Create the reference to the new instance of the control
        '
        Dim ctlHosted As New UcEmail

        ' Align the form and set its properties
        '
        frmHost.Controls.Add(ctlHosted)
        ctlHosted.Left = 10
        ctlHosted.Top = 8
        ctlHosted.Width = FormWidth - 12
        ctlHosted.Height = FormHeight - 40
        ' Anchoring on all four sides makes the control grow and shrink with the form when the
        ' user resizes it.
        ctlHosted.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or _
                           AnchorStyles.Left Or AnchorStyles.Right
        ' Show the form
        '
        frmHost.Show()
        ' Show is modeless, so the caller gets the control back at once and can set properties or
        ' add attachments while the form is open.
        Return ctlHosted
    End Function
#End Region

#Region "Control Events - Email Send/Close"
    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Dim lBody As String
        Dim lRecipient As String
        Dim lCC As String
        Dim lSubject As String

        lRecipient = txtTo.Text
        lCC = txtCC.Text
        lSubject = txtSubject.Text
        ' The HTML is built from the box's per-character formatting; an empty body gives an empty
        ' string.
        lBody = RichTextToHTML(rtxBody)

        ' Send is disabled while the message goes out so a second click cannot send it twice; it
        ' is enabled again at the end on both the empty-address path and the sent path.
        Me.btnSend.Enabled = False

        ' Only the To field is checked; CC and Subject may be empty.
        If lRecipient = "" Then
            MessageBox.Show("An Email Address is Required.", "Invalid To Field", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            SendEmail(lRecipient, lCC, lSubject, lBody)
            ' After a send, the Cancel button only closes the form, since the message has already
            ' gone.
            Me.btnCancel.Text = "Close"
            MessageBox.Show("Message Sent Successfully.", "Email Sent", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' With CloseOnComplete, which is True by default, the hosting form closes right after
            ' the user acknowledges the message.
            If CloseOnComplete Then
                Me.ParentForm.Close()
            End If
        End If

        Me.btnSend.Enabled = True
    End Sub

    Private Sub SendEmail(ByVal Recipient As String, _
                          ByVal CC As String, _
                          ByVal Subject As String, _
                          ByVal Body As String)
        ' Fields are set on the current mail item, the one created by the Outlook worker or by the
        ' previous send, which already carries the attachments.
        oMsg.Subject = Subject
        oMsg.HTMLBody = Body
        oMsg.To = Recipient
        oMsg.CC = CC

        oMsg.Send()

        ' A sent item cannot be filled or sent again, so a new item is created for the next
        ' message and the listed attachments are added to it again.
        oMsg = oApp.CreateItem(Outlook.OlItemType.olMailItem)
        ' The box is cleared because re-adding each attachment appends its path to the box again.
        txtAttachments.Text = ""
        For Each arrAttachment As Collections.ArrayList In Attachments
            ' Index 3 is the pending flag; setting it on every entry makes AddAttachmentBatch add
            ' all of them, compressing again wherever index 2 is set.
            arrAttachment(3) = True
        Next
        AddAttachmentBatch()

        ' Save the email address to the XML Address List.
        If AutoCompleteOption = ContactAutoCompleteOptions.SelfManagedXMLFile Then
            AddEmailAddressToXMLFile(Recipient)
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes the whole host form, not just the control, so this works only while the control
        ' sits on a form.
        Me.ParentForm.Close()
    End Sub
#End Region

#Region "Background Worker - Outlook"
    Private Sub BackgroundWorkerOutlook_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerOutlook.DoWork
        Try
            ' Runs on a worker thread so the UI stays responsive while Outlook starts; the fields
            ' are then used on the UI thread once RunWorkerCompleted fires.
            oApp = New Microsoft.Office.Interop.Outlook.ApplicationClass
            oMsg = oApp.CreateItem(Outlook.OlItemType.olMailItem)
        Catch ex As Exception
            ' A failure leaves oMsg as Nothing, which RunWorkerCompleted checks before adding
            ' attachments.
            MessageBox.Show(ex.Message, "Outlook Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BackgroundWorkerOutlook_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerOutlook.RunWorkerCompleted
        ' Attachments queued while the mail item did not exist are added here, on the UI thread,
        ' where AddAttachment also runs.
        If Not IsNothing(oMsg) Then
            Try
                AddAttachmentBatch()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Outlook Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        ' Loading Outlook contacts needs oApp, so for that option the load starts here, after
        ' Outlook is up; the AutoCompleteOption setter defers to this point while this worker is
        ' busy.
        If AutoCompleteOption = ContactAutoCompleteOptions.OutlookContacts Then
            BackgroundWorkerAutocomplete.RunWorkerAsync()
        End If

        ' Releases the lock set in the constructor and replaces the Loading caption.
        Me.btnSend.Enabled = True
        Me.btnSend.Text = "Send"
    End Sub
#End Region

#Region "Background Worker - Autocomplete"
    Private Sub BackgroundWorkerAutocomplete_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerAutocomplete.DoWork
        ' Runs on a worker thread and only builds gACColEmailAddresses; the text boxes are wired
        ' up in RunWorkerCompleted, which runs on the UI thread.
        LoadContactCollection()
    End Sub

    Private Sub BackgroundWorkerAutocomplete_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerAutocomplete.RunWorkerCompleted
        ' With None, the boxes keep their default autocomplete settings even though an empty
        ' collection was built.
        If Not AutoCompleteOption = ContactAutoCompleteOptions.None Then
            ' Provide intellisense.
            txtTo.AutoCompleteMode = AutoCompleteMode.Suggest
            txtTo.AutoCompleteSource = AutoCompleteSource.CustomSource
            txtTo.AutoCompleteCustomSource = gACColEmailAddresses

            ' Provide intellisense.
            txtCC.AutoCompleteMode = AutoCompleteMode.Suggest
            txtCC.AutoCompleteSource = AutoCompleteSource.CustomSource
            txtCC.AutoCompleteCustomSource = gACColEmailAddresses
        End If
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Delegate signature shared by SetText and AppendText, so either method can re-invoke itself
    ''' through Invoke.
    ''' </summary>
    Delegate Sub SetTextCallback(ByRef textbox As TextBox, ByVal [text] As String)
    Private Sub SetText(ByRef textbox As TextBox, ByVal text As String)
        ' When called off the UI thread, the same method is invoked again on the control's thread
        ' with the same arguments, where InvokeRequired is False and the text is set directly;
        ' Invoke blocks until that finishes.
        If textbox.InvokeRequired Then
            Dim d As New SetTextCallback(AddressOf SetText)
            Me.Invoke(d, New Object() {textbox, text})
        Else
            textbox.Text = text
        End If
    End Sub

    ''' <summary>
    ''' Same marshaling pattern as SetText, but it appends instead of replacing.
    ''' </summary>
    Private Sub AppendText(ByRef textbox As TextBox, ByVal text As String)
        If textbox.InvokeRequired Then
            Dim d As New SetTextCallback(AddressOf AppendText)
            Me.Invoke(d, New Object() {textbox, text})
        Else : textbox.AppendText(text)
        End If
    End Sub

    ''' <summary>
    ''' Returns the live list, so changes made through it alter the stored attachments.
    ''' </summary>
    Private ReadOnly Property Attachments() As Collections.Generic.List(Of Collections.ArrayList)
        Get
            Return gLstAttachments
        End Get
    End Property

    ''' <summary>
    ''' Produces an HTML body by reading formatting through selections: once per line for alignment
    ''' and bullets, then once per character for bold, italic and color, starting a new span
    ''' whenever any of these changes. For a line "ab" where only b is bold, the result is a normal
    ''' span holding a, then a bold span holding b, then a line break. Font family and size come
    ''' only from the box's base Font and are set on the root tag.
    ''' </summary>
    Private Function RichTextToHTML(ByVal Box As RichTextBox) As String
        ' An empty box yields an empty string, with no html tag at all.
        If Box.Text.Length = 0 Then
            Return ""
        End If

        Dim intLineStart As Integer
        Dim strLineAlignment As String
        Dim strBodyHTML As String
        Dim strLineHTML As String
        Dim strLine As String
        Dim intLength As Integer
        Dim fontBold As Boolean
        Dim fontItalic As Boolean
        Dim fontColor As String
        Dim spanOpen As Boolean
        Dim lineBullet As Boolean

        strBodyHTML = "<html style=""font-family:" & Box.Font.Name & "; font-size:" & Box.Font.Size.ToString & "pt;"">"

        ' Character offset of the current line's first character within Box.Text.
        intLineStart = 0

        For Each strLine In Box.Lines
            strLineHTML = ""
            intLength = strLine.Length

            ' Empty lines skip all formatting and contribute only a line break.
            If intLength > 0 Then
                ' Get formatting details about line.
                Box.Select(intLineStart, 1)
                ' HorizontalAlignment names in lower case give left, right or center; left needs
                ' no wrapper.
                strLineAlignment = Box.SelectionAlignment.ToString.ToLower
                ' Open the alignment tag, if the line is not left-aligned.
                If strLineAlignment = "right" Then
                    strLineHTML = "<div style=""float: " & strLineAlignment & ";"">"
                ElseIf strLineAlignment = "center" Then
                    strLineHTML = "<center>"
                End If
                ' Open list tag, if line is a bullet.
                lineBullet = Box.SelectionBullet
                If lineBullet Then
                    strLineHTML = strLineHTML & "<li>"
                End If

                ' Seeds the comparison values from the first character; the first character always
                ' opens a span anyway through the intCount = intLineStart test.
                fontBold = Box.SelectionFont.Bold
                fontItalic = Box.SelectionFont.Italic
                fontColor = Box.SelectionColor.Name

                ' Loop each character in line due to how RTF stores formatting.
                For intCount As Integer = intLineStart To intLineStart + intLength - 1
                    ' Get formatting details about character.
                    Box.Select(intCount, 1)

                    ' A new span starts at the line's first character and wherever bold, italic or
                    ' color differs from the previous character, so a run of equal formatting
                    ' shares one span; color is compared by Color.Name.
                    If (Not Box.SelectionFont.Bold = fontBold) _
                    Or (Not Box.SelectionFont.Italic = fontItalic) _
                    Or (Not Box.SelectionColor.Name = fontColor) _
                    Or intCount = intLineStart Then
                        ' Close span if new span is created.
                        If Not intCount = intLineStart Then
                            strLineHTML = strLineHTML & "</span>"
                            spanOpen = False
                        End If
                        ' Create styled span for subsequent text.
                        strLineHTML = strLineHTML _
                                    & "<span style=""font-weight:" & IIf(Box.SelectionFont.Bold, "bold", "normal") _
                                    & "; font-style:" & IIf(Box.SelectionFont.Italic, "italic", "normal") _
                                    & "; color:" & Box.SelectionColor.Name & ";"">"
                        spanOpen = True
                    End If
                    ' Add character text.
                    strLineHTML = strLineHTML & Box.SelectedText.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;")
                    ' Prepare to compare next character with current one.
                    fontBold = Box.SelectionFont.Bold
                    fontItalic = Box.SelectionFont.Italic
                    fontColor = Box.SelectionColor.Name
                Next
                ' Close span if exists subsequent text.
                If spanOpen Then
                    strLineHTML = strLineHTML & "</span>"
                End If
                ' Close the alignment tag, if the line is not left-aligned.
                If strLineAlignment = "right" Then
                    strLineHTML = strLineHTML & "</div>"
                ElseIf strLineAlignment = "center" Then
                    strLineHTML = strLineHTML & "</center>"
                End If
                ' Close list tag, if line is a bullet.
                If lineBullet Then
                    strLineHTML = strLineHTML & "</li>"
                End If

            End If
            ' Add line breaks.
            strLineHTML = strLineHTML & "<br />"
            strBodyHTML = strBodyHTML & strLineHTML

            ' Prepare to compare next line with current one.
            intLineStart = intLineStart + strLine.Length + 1
        Next

        strBodyHTML = strBodyHTML & "</html>"

        Return strBodyHTML
    End Function

    Private Function ConvertToHTML(ByVal Box As RichTextBox) As String
        If Box.Text.Length = 0 Then
            Return ""
        End If

        Dim finalPosition As Long
        Dim currentPosition As Long
        Dim fontSize As Short
        Dim fontColor As String
        Dim fontBold As Boolean
        Dim fontItalic As Boolean
        Dim fontFamily As String
        Dim intCount As Integer
        Dim strHTML As String

        currentPosition = 0
        finalPosition = Box.TextLength

        Box.Select(0, 1)
        strHTML = "<html>"

        fontColor = Box.SelectionColor.ToKnownColor.ToString
        fontBold = Box.SelectionFont.Bold
        fontItalic = Box.SelectionFont.Italic
        fontFamily = Box.SelectionFont.FontFamily.Name
        fontSize = CShort(Box.SelectionFont.Size)

        strHTML = strHTML _
                & "<span style=""" _
                & "font-family: " & fontFamily & "; " _
                & "font-size: " & CStr(fontSize) & "pt; " _
                & "color: " & fontColor _
                & """>"

        If fontBold Then
            strHTML = strHTML & "<b>"
        End If
        If fontItalic Then
            strHTML = strHTML & "<i>"
        End If

        strHTML = strHTML & Box.Text.Substring(0, 1)

        For intCount = 2 To Box.Text.Length
            Box.Select(intCount - 1, 1)

            If Box.Text.Substring(intCount - 1, 1) = Convert.ToChar(Keys.LineFeed) Then
                strHTML = strHTML & "<br>"
            End If

            If Not Box.SelectionColor.ToKnownColor.ToString = fontColor _
            Or (Not Box.SelectionFont.FontFamily.Name = fontFamily) _
            Or (Not Box.SelectionFont.Size = fontSize) Then
                strHTML = strHTML _
                        & "</span>" _
                        & "<span style=""" _
                        & "font-family: " & Box.SelectionFont.FontFamily.Name & "; " _
                        & "font-size: " & Box.SelectionFont.Size & "pt; " _
                        & "color: " & Box.SelectionColor.ToKnownColor.ToString _
                        & """>"
            End If

            If Not Box.SelectionFont.Bold = fontBold Then
                If Box.SelectionFont.Bold = False Then
                    strHTML = strHTML & "</b>"
                Else
                    strHTML = strHTML & "<b>"
                End If
            End If

            If Not Box.SelectionFont.Italic = fontItalic Then
                If Box.SelectionFont.Italic = False Then
                    strHTML = strHTML & "</i>"
                Else
                    strHTML = strHTML & "<i>"
                End If
            End If

            strHTML = strHTML + CStr(Mid$(Box.Text, intCount, 1))

            fontColor = Box.SelectionColor.ToKnownColor.ToString
            fontBold = Box.SelectionFont.Bold
            fontItalic = Box.SelectionFont.Italic
            fontFamily = Box.SelectionFont.FontFamily.Name
            fontSize = CShort(Box.SelectionFont.Size)
        Next intCount

        If fontBold Then
            strHTML = strHTML & ""
        End If
        If fontItalic Then
            strHTML = strHTML & ""
        End If
        strHTML = strHTML & "</span>" & "</html>"

        Box.Select(currentPosition, finalPosition)
        Return strHTML
    End Function

    ''' <summary>
    ''' Runs on the autocomplete worker thread and replaces gACColEmailAddresses with a new
    ''' collection before filling it.
    ''' </summary>
    Private Sub LoadContactCollection()
        Try
            Select Case AutoCompleteOption
                Case ContactAutoCompleteOptions.None
                    gACColEmailAddresses = New AutoCompleteStringCollection

                Case ContactAutoCompleteOptions.OutlookContacts
                    Dim [NameSpace] As Outlook.NameSpace
                    Dim FolderContacts As Outlook.MAPIFolder
                    Dim ItemsInFolder As Outlook.Items
                    Dim ContactItem As Outlook.ContactItem
                    Dim objItem As Object

                    ' Reads the default Contacts folder through the MAPI namespace of the
                    ' application the Outlook worker created, so oApp must exist before this runs.
                    [NameSpace] = oApp.GetNamespace("mapi")
                    FolderContacts = [NameSpace].GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
                    ItemsInFolder = FolderContacts.Items

                    gACColEmailAddresses = New AutoCompleteStringCollection

                    For Each objItem In ItemsInFolder
                        ' The folder may hold distribution lists and other item types, which are
                        ' skipped.
                        If TypeOf objItem Is Outlook.ContactItem Then
                            ContactItem = CType(objItem, Outlook.ContactItem)
                            ' Contacts without a first email display name are left out; each
                            ' display name is reduced to the address inside its parentheses.
                            If Not String.IsNullOrEmpty(ContactItem.Email1DisplayName) Then
                                gACColEmailAddresses.Add(ResolvePureEmailAddress(ContactItem.Email1DisplayName))
                            End If
                        End If
                    Next

                Case ContactAutoCompleteOptions.SelfManagedXMLFile
                    gACColEmailAddresses = New AutoCompleteStringCollection

            End Select
        Catch ex As Exception
            ' Errors are reported in a message box shown from the worker thread; the collection
            ' keeps whatever was added before the failure.
            MessageBox.Show(ex.Message, "Load Contacts Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the text between the first opening parenthesis and the closing one after it, or the
    ''' input unchanged when there is no opening parenthesis. Mid is one-based while IndexOf is
    ''' zero-based: for "ab (cd)" the "(" is at 3, Mid from 5 gives "cd)", then ")" is at 2, and
    ''' Mid(1, 2) gives "cd".
    ''' </summary>
    Private Function ResolvePureEmailAddress(ByVal Value As String) As String
        Dim substringPos As Integer

        substringPos = Value.IndexOf("(")
        If substringPos >= 0 Then
            Value = Mid(Value, substringPos + 2)
            substringPos = Value.IndexOf(")")
            Value = Mid(Value, 1, substringPos)
        End If

        Return Value
    End Function

    ''' <summary>
    ''' Attaches one list entry to the current mail item, compressing the file first if its compress
    ''' flag is set, then updates the attachment list box and the size box. It needs oMsg to exist,
    ''' which AddAttachment ensures by queueing entries while oMsg is Nothing.
    ''' </summary>
    Private Sub AddAttachmentToMailItem(ByRef Attachment As Collections.ArrayList)
        ' Gather Information from Attachment Item.
        Dim strAttachFullPath As String = CStr(Attachment(0))
        Dim strAttachDisplayName As String = CStr(Attachment(1))
        Dim blnAttachCompress As Boolean = CBool(Attachment(2))
        Dim strAttachNewFullPath As String = CStr(Attachment(4))

        ' CompressFile returns the path of the compressed file, which is the one attached; an
        ' empty target path is passed when none was given.
        If blnAttachCompress Then
            If Not String.IsNullOrEmpty(strAttachNewFullPath) Then
                strAttachNewFullPath = CCompression.CompressFile(strAttachFullPath, strAttachNewFullPath, False)
            Else
                strAttachNewFullPath = CCompression.CompressFile(strAttachFullPath, "", False)
            End If
        End If

        ' Process the attachment
        Dim ColAttachments As Outlook.Attachments
        Dim Attachment_01 As Outlook.Attachment

        ColAttachments = oMsg.Attachments
        ' Position 1 and the display name are passed to Outlook; Missing.Value leaves the
        ' attachment type at its default.
        Attachment_01 = ColAttachments.Add(IIf(blnAttachCompress, strAttachNewFullPath, strAttachFullPath), _
                                           Missing.Value, 1, strAttachDisplayName)
        ' This can be called from a thread other than the UI thread, so the text boxes are
        ' updated through AppendText and SetText, which marshal the call onto the UI thread.
        AppendText(txtAttachments, IIf(blnAttachCompress, strAttachNewFullPath, strAttachFullPath) & "; ")

        ' The mail item's Size reflects the whole message as it stands after this attachment, and
        ' that value replaces the running total.
        gIntTotalAttachmentSize = oMsg.Size

        Dim intMessageSizeKB As Integer
        ' The division gives a Double that is rounded to a whole number on assignment, so 2,000
        ' bytes shows 2kb; a result of 0, as for 400 bytes, is raised to 1kb.
        intMessageSizeKB = gIntTotalAttachmentSize / 1024
        If intMessageSizeKB = 0 Then
            intMessageSizeKB = 1
        End If

        SetText(txtAttachmentSize, intMessageSizeKB & "kb")

        Attachment_01 = Nothing
        ColAttachments = Nothing
    End Sub

    Private Sub AddEmailAddressToXMLFile(ByVal Recipient As String)
    End Sub

    Private Function GetXMLAddressListName() As String
        ' Get the folder of the executing application
        Dim dirinfo = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        If (Not dirinfo.Exists) Then dirinfo.Create()

        ' Generate the File Path of the address list.
        Return IO.Path.Combine(dirinfo.ToString, AutoCompleteXMLPath)
    End Function

    ''' <summary>
    ''' Loads each toolbar icon from ImagesFolder; a missing file makes the Bitmap constructor
    ''' throw, which stops the remaining images from loading.
    ''' </summary>
    Private Sub SetToolbarImages()
        tsBtnCut.Image = New Bitmap(ImagesFolder & "16_cut.png")
        tsBtnCopy.Image = New Bitmap(ImagesFolder & "16_copy.png")
        tsBtnPaste.Image = New Bitmap(ImagesFolder & "16_paste.png")
        tsBtnUndo.Image = New Bitmap(ImagesFolder & "16_undo.png")
        tsBtnRedo.Image = New Bitmap(ImagesFolder & "16_redo.png")
        tsBtnBold.Image = New Bitmap(ImagesFolder & "16_bold.png")
        tsBtnItalics.Image = New Bitmap(ImagesFolder & "16_italics.png")
        tsBtnBullet.Image = New Bitmap(ImagesFolder & "16_bullets.png")
        tsBtnLeftJustify.Image = New Bitmap(ImagesFolder & "16_alignLeft.PNG")
        tsBtnCenterJustify.Image = New Bitmap(ImagesFolder & "16_alignCenter.png")
        tsBtnRightJustify.Image = New Bitmap(ImagesFolder & "16_alignRight.png")
        tsBtnFontColour.Image = New Bitmap(ImagesFolder & "16_fontcolor.png")
    End Sub
#End Region

#Region "Public Methods"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        gIntButSendOriginalLeft = btnSend.Left
        gIntButCancelOriginalLeft = btnCancel.Left
        gBlnCancelButtonDisplayed = True
        gBlnAutoCloseOnComplete = True
        ' The field is set directly, so no autocomplete worker starts here; contacts load only
        ' when AutoCompleteOption is assigned later or, for OutlookContacts, after Outlook starts.
        gIntAutoCompleteOption = ContactAutoCompleteOptions.SelfManagedXMLFile
        gStrXMLFileName = "recentAddressList.xml"

        gLstAttachments.Clear()
        gIntTotalAttachmentSize = 0

        ' Outlook starts in the background; until RunWorkerCompleted runs, oMsg is Nothing and
        ' AddAttachment queues entries.
        BackgroundWorkerOutlook.RunWorkerAsync()

        ' Set through the field, so SetToolbarImages does not run here; the icons load only when
        ' ImagesFolder is assigned.
        gStrImagesFolder = AppDomain.CurrentDomain.BaseDirectory

        ' Initialize Custom Toolbar
        InitializeToolbar()

        ' Lock the Send button until the background worker has completed.
        btnSend.Enabled = False
        btnSend.Text = "Loading..."

        ' Set focus to the TO Textbox
        txtTo.Focus()
    End Sub

    ''' <summary>
    ''' Releases the COM wrapper and, through FinalReleaseComObject, drops its remaining reference
    ''' count to zero. Because the parameter is ByRef, the caller's variable is set to Nothing;
    ''' passing Nothing does nothing.
    ''' </summary>
    Public Sub ReleaseCOMObject(ByRef objCOM As Object)
        If Not objCOM Is Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objCOM)
            objCOM = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Registers a file as an attachment and attaches it at once unless it is batched. With Batch
    ''' set, or while the mail item does not exist yet, the entry waits with its pending flag set
    ''' until AddAttachmentBatch runs, which the Outlook worker's completion calls. A missing file
    ''' throws before anything is stored. The entry stays in the list after sending so it can be
    ''' attached to the next message.
    ''' </summary>
    Public Sub AddAttachment(ByVal FullPath As String, _
                             Optional ByVal DisplayName As String = "", _
                             Optional ByVal CompressFile As Boolean = True, _
                             Optional ByVal Batch As Boolean = False, _
                             Optional ByVal NewFullPath As String = "")
        Dim arrAttachment As Collections.ArrayList

        ' Gather Information
        If DisplayName = "" Then DisplayName = FullPath

        ' File Checks/Validation
        If IO.File.Exists(FullPath) Then
            ' Set the attachment to be batch processed due to missing information.
            If IsNothing(oMsg) Then
                ' Forcing batch mode lets callers add attachments right after creating the
                ' control, before Outlook has started.
                Batch = True
            End If

            ' Populate the Attachment Array
            arrAttachment = New Collections.ArrayList
            arrAttachment.Add(FullPath)
            arrAttachment.Add(DisplayName)
            arrAttachment.Add(CompressFile)
            ' Index 3 records whether the entry still has to be added to the mail item.
            arrAttachment.Add(Batch)
            arrAttachment.Add(NewFullPath)

            ' Add the attachment to the attachments array
            Attachments.Add(arrAttachment)

            If Not Batch Then
                AddAttachmentToMailItem(arrAttachment)
            End If

            arrAttachment = Nothing
        Else
            Throw New System.Exception("The Specified File Does Not Exist")
        End If
    End Sub

    ''' <summary>
    ''' Adds every entry whose pending flag is set and clears the flag, so a repeated call adds
    ''' nothing twice; SendEmail sets every flag again for the next mail item.
    ''' </summary>
    Public Sub AddAttachmentBatch()
        For intCount As Integer = 0 To (Attachments.Count - 1)
            If Attachments(intCount)(3) Then
                AddAttachmentToMailItem(Attachments(intCount))
                Attachments(intCount)(3) = False
            End If
        Next
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Hiding Cancel moves Send into Cancel's original position; showing it restores both designer
    ''' positions.
    ''' </summary>
    Public Property ShowCancelButton() As Boolean
        Get
            Return gBlnCancelButtonDisplayed
        End Get
        Set(ByVal value As Boolean)
            If value Then
                btnCancel.Visible = True
                btnSend.Left = gIntButSendOriginalLeft
                btnCancel.Left = gIntButCancelOriginalLeft
            Else
                btnCancel.Visible = False
                btnSend.Left = gIntButCancelOriginalLeft
            End If

            gBlnCancelButtonDisplayed = value
        End Set
    End Property

    ''' <summary>
    ''' Read by btnSend_Click after a successful send; True by default.
    ''' </summary>
    Public Property CloseOnComplete() As Boolean
        Get
            Return gBlnAutoCloseOnComplete
        End Get
        Set(ByVal value As Boolean)
            gBlnAutoCloseOnComplete = value
        End Set
    End Property

    ''' <summary>
    ''' The Textbox_, Button_, Panel_ and ToolStrip_ properties expose the inner controls so the
    ''' host can set text, fonts or layout directly.
    ''' </summary>
    Public ReadOnly Property Textbox_To() As TextBox
        Get
            Return txtTo
        End Get
    End Property

    Public ReadOnly Property Textbox_CC() As TextBox
        Get
            Return txtCC
        End Get
    End Property

    Public ReadOnly Property Textbox_Subject() As TextBox
        Get
            Return txtSubject
        End Get
    End Property

    Public Property Subject() As String
        Get
            Return txtSubject.Text
        End Get
        Set(ByVal value As String)
            txtSubject.Text = value
        End Set
    End Property

    Public ReadOnly Property Textbox_Attachments() As TextBox
        Get
            Return txtAttachments
        End Get
    End Property

    Public ReadOnly Property Textbox_Body() As RichTextBox
        Get
            Return rtxBody
        End Get
    End Property

    Public ReadOnly Property Button_Send() As Button
        Get
            Return btnSend
        End Get
    End Property

    Public ReadOnly Property Button_Cancel() As Button
        Get
            Return btnCancel
        End Get
    End Property

    Public ReadOnly Property Panel_AttachmentSize() As Panel
        Get
            Return pnlAttachmentSize
        End Get
    End Property

    Public ReadOnly Property ToolStrip_BodyFormatting() As ToolStrip
        Get
            Return tsMain
        End Get
    End Property

    ''' <summary>
    ''' Sources for the To and CC autocomplete list.
    ''' </summary>
    Public Enum ContactAutoCompleteOptions
        OutlookContacts
        SelfManagedXMLFile
        None
    End Enum
    ''' <summary>
    ''' Assigning a value also starts the autocomplete worker, except for OutlookContacts while the
    ''' Outlook worker is still busy; in that case the Outlook worker's completion starts it
    ''' instead.
    ''' </summary>
    Public Property AutoCompleteOption() As ContactAutoCompleteOptions
        Get
            Return gIntAutoCompleteOption
        End Get
        Set(ByVal value As ContactAutoCompleteOptions)
            gIntAutoCompleteOption = value
            If value = ContactAutoCompleteOptions.OutlookContacts Then
                If Not BackgroundWorkerOutlook.IsBusy Then
                    BackgroundWorkerAutocomplete.RunWorkerAsync()
                End If
            Else
                BackgroundWorkerAutocomplete.RunWorkerAsync()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting the folder reloads every toolbar icon from it.
    ''' </summary>
    Public Property ImagesFolder() As String
        Get
            Return gStrImagesFolder
        End Get
        Set(ByVal Value As String)
            gStrImagesFolder = Value
            SetToolbarImages()
        End Set
    End Property

    Private Property AutoCompleteXMLPath() As String
        Get
            Return gStrXMLFileName
        End Get
        Set(ByVal value As String)
            gStrXMLFileName = value
        End Set
    End Property


#End Region

#Region "Evdavia Custom Toolbar"
    ''' <summary>
    ''' Fills the font name list from the installed fonts and fills the size list, sets the body to
    ''' Calibri 11, and disables the formatting buttons until text is selected.
    ''' </summary>
    Private Sub InitializeToolbar()
        Dim ifc As New Drawing.Text.InstalledFontCollection
        For Each objFontFamily As Drawing.FontFamily In ifc.Families
            tsComboFontNames.Items.Add(objFontFamily.Name)
        Next
        FillFontSizeCombo()
        rtxBody.Font = New Drawing.Font("Calibri", CType(11, Single), Drawing.FontStyle.Regular)
        tsComboFontNames.SelectedText = rtxBody.Font.Name
        tsComboFontSizes.SelectedText = rtxBody.Font.Size
        Me.tsBtnBold.Enabled = False
        Me.tsBtnItalics.Enabled = False
        Me.tsBtnFontColour.Enabled = False
    End Sub

    ''' <summary>
    ''' Adds 16 sizes: 8 to 12 in steps of 1, 14 to 28 in steps of 2, then 36, 48 and 72. Do...Loop
    ''' While tests after each add, so each loop includes its upper bound.
    ''' </summary>
    Private Sub FillFontSizeCombo()
        tsComboFontSizes.Items.Clear()
        Dim intPopulationIndex As Integer = 8

        Do
            tsComboFontSizes.Items.Add(intPopulationIndex)
            intPopulationIndex += 1
        Loop While intPopulationIndex <= 12

        intPopulationIndex = 14
        Do
            tsComboFontSizes.Items.Add(intPopulationIndex)
            intPopulationIndex += 2
        Loop While intPopulationIndex <= 28

        tsComboFontSizes.Items.Add(36)
        tsComboFontSizes.Items.Add(48)
        tsComboFontSizes.Items.Add(72)
    End Sub

    ''' <summary>
    ''' Shows the clicked link text in a balloon for 1.5 seconds near the mouse position that
    ''' MouseMove stored in Tag; Tag.X and Tag.Y are resolved late-bound on the stored Point. The
    ''' vertical offset adds the box's Top because the tooltip is placed relative to this control,
    ''' not the box.
    ''' </summary>
    Private Sub rtxBody_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles rtxBody.LinkClicked
        ToolTipLink.IsBalloon = True
        ToolTipLink.UseAnimation = True
        ToolTipLink.UseFading = True
        ToolTipLink.Show(e.LinkText, Me, rtxBody.Tag.X - 6, rtxBody.Tag.Y + rtxBody.Top - 40, 1500)
    End Sub

    Private Sub rtxBody_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtxBody.MouseMove
        Dim llcPanelLocation As Point
        llcPanelLocation = New Point(e.X, e.Y)
        ' Stores the latest mouse position in the box's Tag for rtxBody_LinkClicked to read.
        rtxBody.Tag = llcPanelLocation
        llcPanelLocation = Nothing
    End Sub

    ''' <summary>
    ''' Bold, italic and color act only on selected text, so their buttons are enabled only while a
    ''' selection exists.
    ''' </summary>
    Private Sub rtxBody_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rtxBody.SelectionChanged
        If rtxBody.SelectionLength > 0 Then
            tsBtnBold.Enabled = True
            tsBtnItalics.Enabled = True
            tsBtnFontColour.Enabled = True
        Else
            tsBtnBold.Enabled = False
            tsBtnItalics.Enabled = False
            tsBtnFontColour.Enabled = False
        End If
    End Sub

    Private Sub tsBtnCut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsBtnCut.Click
        rtxBody.Cut()
    End Sub

    Private Sub tsBtnCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsBtnCopy.Click
        rtxBody.Copy()
    End Sub

    Private Sub tsBtnPaste_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsBtnPaste.Click
        rtxBody.Paste()
    End Sub

    Private Sub tsBtnUndo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsBtnUndo.Click
        rtxBody.Undo()
    End Sub

    Private Sub tsBtnRedo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsBtnRedo.Click
        rtxBody.Redo()
    End Sub

    Private Sub tsBtnBold_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsBtnBold.Click
        Try
            If rtxBody.SelectionLength > 0 Then
                If rtxBody.SelectionFont.Bold Then
                    ' The new font keeps the selection's font, size and other styles and only
                    ' turns Bold on or off. If the selection has no single font, the exception is
                    ' swallowed and the selection is left as it was.
                    rtxBody.SelectionFont = New Drawing.Font(rtxBody.SelectionFont, rtxBody.SelectionFont.Style And Not Drawing.FontStyle.Bold)
                Else
                    rtxBody.SelectionFont = New Drawing.Font(rtxBody.SelectionFont, rtxBody.SelectionFont.Style Or Drawing.FontStyle.Bold)
                End If
            End If
        Catch ex As Exception
            'throw away 
        End Try
    End Sub

    ''' <summary>
    ''' Toggles Italic the same way tsBtnBold_Click toggles Bold.
    ''' </summary>
    Private Sub tsBtnItalics_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsBtnItalics.Click
        Try
            If rtxBody.SelectionLength > 0 Then
                If rtxBody.SelectionFont.Italic Then
                    rtxBody.SelectionFont = New Drawing.Font(rtxBody.SelectionFont, rtxBody.SelectionFont.Style And Not Drawing.FontStyle.Italic)
                Else
                    rtxBody.SelectionFont = New Drawing.Font(rtxBody.SelectionFont, rtxBody.SelectionFont.Style Or Drawing.FontStyle.Italic)
                End If
            End If
        Catch ex As Exception
            'throw away 
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the whole box's base font with the chosen family and size in regular style; a size
    ''' text that is not a number makes the conversion throw, and the change is dropped.
    ''' </summary>
    Private Sub tsComboFontNames_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tsComboFontNames.SelectedIndexChanged
        Try
            rtxBody.Font = New Drawing.Font(tsComboFontNames.Text, CType(tsComboFontSizes.Text, Single), Drawing.FontStyle.Regular)
        Catch ex As Exception
            'throw away 
        End Try
    End Sub

    ''' <summary>
    ''' Same as the font name handler, so either combo applies both current values.
    ''' </summary>
    Private Sub tsComboFontSizes_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tsComboFontSizes.SelectedIndexChanged
        Try
            rtxBody.Font = New Drawing.Font(tsComboFontNames.Text, CType(tsComboFontSizes.Text, Single), Drawing.FontStyle.Regular)
        Catch ex As Exception
            'throw away 
        End Try
    End Sub

    ''' <summary>
    ''' Alignment applies to the paragraphs the selection covers; RichTextToHTML later reads it from
    ''' each line's first character.
    ''' </summary>
    Private Sub tsBtnLeftJustify_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsBtnLeftJustify.Click
        rtxBody.SelectionAlignment = HorizontalAlignment.Left
    End Sub

    Private Sub tsBtnCenterJustify_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsBtnCenterJustify.Click
        rtxBody.SelectionAlignment = HorizontalAlignment.Center
    End Sub

    Private Sub tsBtnRightJustify_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsBtnRightJustify.Click
        rtxBody.SelectionAlignment = HorizontalAlignment.Right
    End Sub

    ''' <summary>
    ''' Toggles bullets for the selected paragraphs; RichTextToHTML turns bullet lines into list
    ''' items.
    ''' </summary>
    Private Sub tsBtnBullet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsBtnBullet.Click
        rtxBody.SelectionBullet = Not (rtxBody.SelectionBullet)
    End Sub

    ''' <summary>
    ''' The chosen color applies to the selection only; cancelling the dialog leaves it unchanged.
    ''' </summary>
    Private Sub tsBtnFontColour_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsBtnFontColour.Click
        Dim dlgResult As DialogResult = ColorDialogMain.ShowDialog()
        If dlgResult = Windows.Forms.DialogResult.OK Then
            rtxBody.SelectionColor = ColorDialogMain.Color
        End If
        dlgResult = Nothing
    End Sub

    Private Sub ToolStripMenuItemCut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemCut.Click
        rtxBody.Cut()
    End Sub

    Private Sub ToolStripMenuItemCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemCopy.Click
        rtxBody.Copy()
    End Sub

    Private Sub ToolStripMenuItemPaste_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemPaste.Click
        rtxBody.Paste()
    End Sub

    Private Sub ToolStripMenuItemDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemDelete.Click
        ' Replacing the selection with an empty string deletes it without touching the clipboard.
        rtxBody.SelectedText = ""
    End Sub

    ''' <summary>
    ''' These menu items reuse the toolbar handlers, so both routes behave the same.
    ''' </summary>
    Private Sub ToolStripMenuItemBold_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemBold.Click
        tsBtnBold_Click(Me, New EventArgs)
    End Sub

    Private Sub ToolStripMenuItemItalics_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemItalics.Click
        tsBtnItalics_Click(Me, New EventArgs)
    End Sub

    Private Sub ToolStripMenuItemUndo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemUndo.Click
        tsBtnUndo_Click(Me, New EventArgs)
    End Sub

    Private Sub ToolStripMenuItemRedo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemRedo.Click
        tsBtnRedo_Click(Me, New EventArgs)
    End Sub
#End Region

End Class
