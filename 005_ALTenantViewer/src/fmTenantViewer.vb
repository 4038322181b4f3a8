Public Class fmTenantViewer

  Private WithEvents UcGridMain As IXTABEX.UcDataGrid
  Private gSVDPath As String

#Region " Property Definitions "

  Public Property SVDPath() As String
    Get
      Return gSVDPath
    End Get
    Set(ByVal Value As String)
      gSVDPath = Value
    End Set
  End Property

#End Region

#Region "Read Only Properties"

  Private ReadOnly Property ConnectionString() As String
    Get
      ' Built from SVDPath on every read, so a later change to SVDPath changes which repository
      ' file new entities open. A repository given by its connection string, as where no Jet file
      ' database can be had, is used as it is.
      If Me.SVDPath.Contains("=") Then Return Me.SVDPath
      Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Me.SVDPath & ";Jet OLEDB:Database Password=" & "YOUR_REPOSITORY_DB_PASSWORD" & ";"
    End Get
  End Property

#End Region

#Region "Private Functions"

  Private Sub BuildForm(Optional ByVal Refresh As Boolean = False)

    Dim objTenantConnCache As cTenantConnCache
    Dim strConn As String

    Try

      'Set form captions
      With Me

        .Text = My.Resources.FORM_HEADER_TEXT1

        .btnClose.Text = My.Resources.BTNCLOSE
        .btnDelete.Text = My.Resources.BTNDELETE
        .btnSave.Text = My.Resources.BTNSAVE

      End With

      'Now build the grid which will show data
      UcGridMain = New IXTABEX.UcDataGrid

      If Refresh = False Then
        gbGrid.Controls.Add(UcGridMain)
      End If

      UcGridMain.Dock = DockStyle.Fill
      UcGridMain.Visible = True

      'Set connection string
      strConn = Me.ConnectionString

      'Grid uses a datasource object to populate its grid
      'in this case a cTenantConnCache object will be used as the datasource.
      objTenantConnCache = New cTenantConnCache(strConn)

      'Set datasource object
      UcGridMain.Datasource = objTenantConnCache

      'Set the grid SaveMode to Immediate
      UcGridMain.SaveMode = IXTABEX.UcDataGrid.SaveModeType.Immediate

      UcGridMain.HighlightSelectedRow = True

      'Add Column Infomation
      UcGridMain.AddColumn("TenantName", My.Resources.COL_TENANTNAME, 80, "", IXTABEX.UcDataGrid.ColumnDataType.STRING, True)
      UcGridMain.AddColumn("ConnTypeName", My.Resources.COL_CONNTYPENAME, 150, "", IXTABEX.UcDataGrid.ColumnDataType.STRING, True)
      UcGridMain.AddColumn("DBServer", My.Resources.COL_DBSERVER, 150, "", IXTABEX.UcDataGrid.ColumnDataType.STRING, False)
      UcGridMain.AddColumn("DBCatalog", My.Resources.COL_DBCATALOG, 110, "", IXTABEX.UcDataGrid.ColumnDataType.STRING, False)
      UcGridMain.AddColumn("DBUId", My.Resources.COL_UID, 110, "", IXTABEX.UcDataGrid.ColumnDataType.STRING, False)

      ' Binds the masked property instead of DBPswd, so neither the encrypted nor the plain
      ' password appears in the grid.
      UcGridMain.AddColumn("DBPswdNoAccess", My.Resources.COL_PSWD_NOACCESS, 100, "", IXTABEX.UcDataGrid.ColumnDataType.STRING, False)

      'Once all columns are added call the RenderGrid method which
      'draws the grid
      UcGridMain.RenderGrid()

      'Add a row to the grid
      If UcGridMain.RowCount = 0 Then
        UcGridMain.AddRow()
      End If

    Catch ex As Exception

      Throw ex

    End Try
  End Sub

#End Region


  Public Sub New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    ' A preset repository path skips the lookup in Load. An empty path triggers it.
    SVDPath = gStrRepositoryPath

  End Sub

#Region "Form Load Even Code"

  Private Sub fmTenantViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    'functional code
    Dim blnCancelled As Boolean

    'cosmetic code
    Me.Icon = My.Resources.TenantViewer

    If String.IsNullOrEmpty(Me.SVDPath) Then
      Me.SVDPath = GetSVDPath(blnCancelled)

      ' Cancelling the picker closes the form without showing a message.
      If blnCancelled = True Then
        Me.Close()
        Exit Sub
      End If

    End If

    ' Still empty here means no repository was found or the lookup threw.
    If String.IsNullOrEmpty(Me.SVDPath) Then
      MsgBox(My.Resources.METADATA_PATH_NOT_SUPPLIED, vbCritical + vbOKOnly, My.Resources.GENERAL_MESSAGE_HEADER)
      Me.btnSave.Enabled = False
      Me.Close()
      Exit Sub
    End If

    Try
      BuildForm()
    Catch ex As Exception
      MsgBox(ex.Message, vbCritical + vbOKOnly, My.Resources.GENERAL_MESSAGE_HEADER)
    End Try

  End Sub

#End Region

#Region "Functional Code"

  ''' <summary>
  ''' Returns the catalog of the only repository, or the chosen one when there are several. Returns
  ''' "" when none is found or the lookup throws, after showing the error. Cancelled is set to True
  ''' only when the picker returns Cancel.
  ''' </summary>
  Private Function GetSVDPath(ByRef Cancelled As Boolean) As String

    Dim strRepositoryFilePath As String = ""
    Dim objBICore As Object
    Dim objRepositoryManager As Object
    Dim objRepository As Object
    Dim intCount As Integer
    Dim colPath As New ArrayList

    Cancelled = False

    'Get references to the repository
    Try

      'Set reference to BICore Automation Object
      objBICore = GetBICoreObject()

      'NOTE: Repository Manager Type = TYPE_SECURE
      objRepositoryManager = objBICore.Product(2).RepositoryManager

      'Loop through REpositories
      For intCount = 1 To objRepositoryManager.RepositoriesCollection.Count

        ' The repositories collection is indexed from 1.
        objRepository = objRepositoryManager.RepositoriesCollection.Item(intCount)

        colPath.Add(objRepository.Connection.Catalog)

      Next

    Catch ex As Exception
      MsgBox(ex.Message, vbCritical + vbOKOnly, My.Resources.GENERAL_MESSAGE_HEADER)
    End Try

    'Set Arraylist to contain a found repository
    If colPath.Count > 0 Then

      'If there is only one repo in said arraylist then use it and accept it
      If colPath.Count = 1 Then
        strRepositoryFilePath = colPath.Item(0)
      Else

        'If there is more than one repo in said arraylist then popup choice
        'Within popup have a "cancel" button so if triggered, set cancel bool to true
        Dim objPopup As New fmPopup(colPath)

        objPopup.ShowDialog(Me)

        ' Closing the picker with its window close box also yields Cancel.
        If objPopup.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
          Cancelled = True
        Else
          strRepositoryFilePath = objPopup.SelectedPath
        End If

        objPopup.Dispose()
        objPopup = Nothing

      End If

    End If

    Return strRepositoryFilePath

  End Function

  Public Function GetBICoreObject() As Object

    Dim objBICore As Object

    'Get references to the repository
    objBICore = CreateObject("ALBICORE.BICore")

    'Bypass the Security Check in the BI Core:
    objBICore.EntryPassword = "YOUR_BICORE_ENTRY_PASSWORD"

    Return objBICore

  End Function

#End Region

#Region "ControlEvents"

  Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

    Me.Close()

  End Sub

  Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

    Try

      'Saves the grid
      UcGridMain.SaveGrid()

      'Refreshes the grid with what is saved in the DB
      UcGridMain.RenderGrid()

    Catch ex As Exception
      MsgBox(ex.Message, vbCritical + vbOKOnly, My.Resources.GENERAL_MESSAGE_HEADER)
    End Try

  End Sub

  Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

    Try

      UcGridMain.DeleteSelectedRow(False, My.Resources.MSGDELETETEXT, My.Resources.MSGDELETEHEADER)

    Catch ex As Exception
      MsgBox(ex.Message, vbCritical + vbOKOnly, My.Resources.GENERAL_MESSAGE_HEADER)
    End Try

  End Sub

#End Region

End Class
