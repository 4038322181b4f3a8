''' <summary>
''' Shows a dark grey waiting panel with a marquee progress bar between two labels, and lets worker
''' threads change its message. A caller places the panel over a form with DockLoadingPanel and
''' updates the lower label with ShowMessage. ShowMessage can be called off the UI thread because
''' SetText and SetVisible move onto the panel's own thread through Invoke. Load sizes and centres
''' the progress bar, and both Load and every Resize run DoVerticalAlignment so the labels stay
''' centred above and below the bar.
''' </summary>
Public Class FmLoadingPanel

    ''' <summary>
    ''' These delegate shapes match SetVisible and SetText, so each method can wrap itself for
    ''' Control.Invoke.
    ''' </summary>
    Public Delegate Sub SetCallback(ByRef control As Control, ByVal visible As Boolean)
    Public Delegate Sub SetTextCallback(ByRef control As Control, ByVal text As String)

    ''' <summary>
    ''' When called from another thread, this calls itself again through Invoke, which blocks until
    ''' the owning thread has run the Else branch. Any exception, including one from Invoke, is
    ''' shown in a message box and not passed to the caller.
    ''' </summary>
    Private Sub SetVisible(ByRef controlObject As Control, ByVal visible As Boolean)
        Try
            If Me.InvokeRequired Then
                Dim d As New SetCallback(AddressOf SetVisible)
                Me.Invoke(d, New Object() {controlObject, visible})
            Else
                controlObject.Visible = visible
            End If
        Catch ex As Exception
            MsgBox("Error: " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same thread switch as SetVisible, applied to the Text property.
    ''' </summary>
    Private Sub SetText(ByRef controlObject As Control, ByVal text As String)
        Try
            If Me.InvokeRequired Then
                Dim d As New SetTextCallback(AddressOf SetText)
                Me.Invoke(d, New Object() {controlObject, text})
            Else
                controlObject.Text = text
            End If
        Catch ex As Exception
            MsgBox("Error: " + ex.Message)
        End Try
    End Sub
    Public Sub ShowMessage(ByVal Message As String)
        ' The text is set before the label is made visible, so the label never appears with its
        ' previous text.
        SetText(lblEnsuring, Message)
        SetVisible(lblEnsuring, True)

    End Sub

    ''' <summary>
    ''' Covers mainForm's client area with a one-pixel overlap on each edge. diff is one side border
    ''' and border is the title bar plus the top border. For an 816x639 form with an 800x600 client
    ''' area, diff = 8 and border = 31, giving (Left+7, Top+30) and 802x602. The / divides as
    ''' Double, so an odd difference such as 17/2 = 8.5 is rounded when stored in the Integer.
    ''' </summary>
    Public Sub DockLoadingPanel(ByRef mainForm As Form)

        Dim diff As Integer = (mainForm.Width - mainForm.ClientSize.Width) / 2

        Dim border As Integer = (mainForm.Height - mainForm.ClientSize.Height - diff)

        Dim x As Integer = mainForm.Left + diff - 1 'left
        Dim y As Integer = mainForm.Top + border - 1 'top
        Dim width As Integer = mainForm.Width - (diff - 1) * 2
        Dim height As Integer = mainForm.Height - (border - 1 + (diff - 1))

        Me.Left = x
        Me.Top = y
        Me.Width = width
        Me.Height = height


    End Sub

    Private Sub FmLoadingPanel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        labLoading.Text = My.Resources.LOADING_PLEASE_WAIT
        lblEnsuring.Text = My.Resources.LOADING_REPORTS

        ' The bar takes half the panel's width and is centred horizontally. The Left and Right
        ' anchors then keep those margins when the panel resizes, so DoVerticalAlignment only has
        ' to set the bar's Top.
        ProgressBarMain.Width = Me.Width / 2
        ProgressBarMain.Left = Me.Width / 2 - ProgressBarMain.Width / 2

        ProgressBarMain.Style = ProgressBarStyle.Marquee
        ProgressBarMain.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

        DoVerticalAlignment()

        Me.BackColor = Color.DarkGray

    End Sub

    ''' <summary>
    ''' Anchors keep a fixed distance from the top, not a centred position, so the vertical layout
    ''' is recalculated on every resize and the form is repainted.
    ''' </summary>
    Private Sub FmLoadingPanel_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        DoVerticalAlignment()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' The bar is centred vertically and the labels sit 12 pixels above and below it. With a height
    ''' of 600 and a bar height of 23, 300 - 11.5 = 288.5 is stored as 288. labLoading then goes to
    ''' 288 - (13 + 12) = 263 for a 13-pixel label, and lblEnsuring to 288 + 23 + 12 = 323.
    ''' </summary>
    Private Sub DoVerticalAlignment()
        ProgressBarMain.Top = Me.Height / 2 - ProgressBarMain.Height / 2

        labLoading.Top = ProgressBarMain.Top - (labLoading.Height + 12)
        labLoading.Left = (Me.Width / 2) - labLoading.Width / 2

        lblEnsuring.Top = ProgressBarMain.Top + ProgressBarMain.Height + 12
        ' Each label is centred on its current width, so text set later by ShowMessage keeps the
        ' old Left until the next resize.
        lblEnsuring.Left = (Me.Width / 2) - lblEnsuring.Width / 2

    End Sub
End Class
