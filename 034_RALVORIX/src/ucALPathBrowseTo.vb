''' <summary>
''' A folder path, chosen with frmCdlg's FolderBrowserDialog1.
''' </summary>
Public Class ucALPathBrowseTo
    Inherits ucInheritableSelectControl

    Private mstrTitle As String = "Select Folder"
    Private mblnMapToUNC As Boolean
    Private mblnShowNewFolderButton As Boolean

    ''' <summary>
    ''' The dialog starts at the current path; Cancel leaves the text as it was. With MapToUNC a
    ''' folder on a mapped network drive is given as its share path.
    ''' </summary>
    Public Overrides Sub SelectData()
        Dim dlg As New frmCdlg
        With dlg.FolderBrowserDialog1
            .Description = mstrTitle
            .ShowNewFolderButton = mblnShowNewFolderButton
            .SelectedPath = TextBox1.Text
            If .ShowDialog() = DialogResult.OK Then
                TextBox1.Text = IIf(mblnMapToUNC, modCommonDialogII.PathToUNC(.SelectedPath), .SelectedPath)
            End If
        End With
        dlg.Dispose()
    End Sub

    Protected Overrides ReadOnly Property Selectable() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub New()

    End Sub

    Public Sub New(ByVal Caption As String)
        MyBase.New(Caption)
    End Sub

    Public Sub New(ByVal Caption As String, ByVal Value As String)
        MyBase.New(Caption, Value)
    End Sub

    Public Sub New(ByVal Value As String, ByVal Title As String, ByVal MapToUNC As Boolean, ByVal ShowNewFolderButton As Boolean, ByVal Editable As Boolean, ByVal Caption As String)
        MyBase.New(Caption, Value)
        mstrTitle = Title
        mblnMapToUNC = MapToUNC
        mblnShowNewFolderButton = ShowNewFolderButton
        Me.Editable = Editable
    End Sub

End Class
