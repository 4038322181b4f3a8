' A connection-details panel that stacks up to four labelled inputs (server, catalog, user name,
' password) and exposes their values as string properties. The constructor builds plain text
' inputs. Setting ServerAddMethod or CatalogAddMethod swaps the server or catalog input for a
' control type chosen from DBAddFlagsEnum, keeping the old value. Setting a caption or alias to
' "N/A" disposes that input and clears its reference, and RedrawControls then lays out only the
' inputs still present. When the catalog add method is ePVDBAUTOCREATEPATH,
' AutoCreateDependentObjects drops and then creates a database named by PVSDBName.
Option Explicit On

Public Class ucDBConnection

    Private mblnPwdVisible As Boolean = False
    Private mblnVisible As Boolean = False
    Private mblnCatalogVisible As Boolean = False
    Private mblnServerVisible As Boolean = False
    ''' <summary>
    ''' Last value given to ServerAddMethod. It stays eNone until that setter runs, and it is stored
    ''' only after the replacement control is in place.
    ''' </summary>
    Private mlngServerAddMethod As DBAddFlagsEnum = DBAddFlagsEnum.eNone
    Private mlngCatalogAddMethod As DBAddFlagsEnum = DBAddFlagsEnum.eNone
    Private mstrPVSDBName As String

    Private mstrServer As String
    Private mstrCatalog As String

    ''' <summary>
    ''' Caption last given to ServerCaption. ServerAddMethod copies it onto the replacement control,
    ''' so a caption set before the add method survives the swap.
    ''' </summary>
    Private mstrServerAlias As String
    Private mstrCatalogAlias As String

    ''' <summary>
    ''' These hold the user name and password only while ctlUserName or ctlPassword is Nothing, that
    ''' is after the alias was set to N/A. Otherwise the controls hold the values.
    ''' </summary>
    Private mstrUID As String
    Private mstrPwd As String

    ''' <summary>
    ''' Live input controls. Nothing means the field was removed with an N/A caption or alias, and
    ''' RedrawControls then skips it.
    ''' </summary>
    Private ctlCatalogSelect As RALVORIX.ucInheritableSelectControl
    Private ctlServerSelect As RALVORIX.ucInheritableSelectControl
    Private ctlUserName As RALVORIX.ucInheritableSelectControl
    Private ctlPassword As RALVORIX.ucInheritableSelectControl

    Public Property Server() As String
        Get
            ' Reads through the stub, so a removed server control does not cause an error here.
            ' The value instead comes from a newly created text control.
            Server = ServerSelectControlStub.MyValue()
        End Get
        Set(ByVal Value As String)
            ServerSelectControlStub.MyValue() = Value
        End Set
    End Property

    Public Property Catalog() As String
        Get
            Catalog = CatalogSelectControlStub.MyValue()
        End Get
        Set(ByVal Value As String)
            CatalogSelectControlStub.MyValue() = Value
        End Set
    End Property

    Public Property UserID() As String
        Get
            ' Falls back to the stored field once the user name control has been removed.
            If Me.ctlUserName Is Nothing Then Return mstrUID
            UserID = Me.ctlUserName.myvalue()
        End Get
        Set(ByVal Value As String)
            ' A value set after removal goes to the field, so UserID still returns what was last
            ' set.
            If ctlUserName Is Nothing Then mstrUID = Value Else ctlUserName.myvalue() = Value
        End Set
    End Property

    Public Property Password() As String
        Get
            If ctlPassword Is Nothing Then Return mstrPwd
            Password = ctlPassword.MyValue()
        End Get
        Set(ByVal Value As String)
            If ctlPassword Is Nothing Then mstrPwd = Value Else ctlPassword.MyValue() = Value
        End Set
    End Property

    Public Property ServerCaption() As String
        Get
            ServerCaption = lblServer.Text
        End Get
        Set(ByVal Value As String)
            mstrServerAlias = Value
            ' The comparison is case-insensitive, so "n/a" also removes the control. The control
            ' is hidden and disposed, and its reference is cleared so RedrawControls leaves no gap
            ' for it.
            If Value.ToUpper = "N/A" Then
                With ServerSelectControlStub
                    .Caption() = "Server N/A"
                    .Enabled = False
                    .Visible = False
                    .Dispose()
                    ctlServerSelect = Nothing
                End With
            Else
                ServerSelectControlStub.Caption() = Value
            End If
            Call RedrawControls()
        End Set
    End Property

    Public Property CatalogCaption() As String
        Get
            CatalogCaption = lblCat.Text
        End Get
        Set(ByVal Value As String)
            mstrCatalogAlias = Value
            If Value.ToUpper = "N/A" Then
                With CatalogSelectControlStub
                    .Caption = "Catalog N/A"
                    .Enabled = False
                    .Visible = False
                    .Dispose()
                    ctlCatalogSelect = Nothing
                End With
            Else
                CatalogSelectControlStub.Caption() = Value
            End If
        End Set
    End Property

    Public Property UserAlias() As String
        Get
            UserAlias = Me.lblUID.Text
        End Get
        Set(ByVal Value As String)
            ' As with ServerCaption, N/A removes the input. After that, UserID reads and writes
            ' mstrUID.
            If Value.ToUpper = "N/A" Then
                With ctlUserName
                    .Caption = "Username N/A"
                    .Enabled = False
                    .Visible = False
                    .Dispose()
                    Me.ctlUserName = Nothing
                End With
            Else
                Me.ctlUserName.caption() = Value
            End If
        End Set
    End Property

    Public Property PasswordAlias() As String
        Get
            PasswordAlias = lblPWD.Text
        End Get
        Set(ByVal Value As String)
            ' N/A removes the password input. After that, Password reads and writes mstrPwd.
            If Value.ToUpper = "N/A" Then
                With ctlPassword
                    .Caption = "Password N/A"
                    .Enabled = False
                    .Visible = False
                    .Dispose()
                    ctlPassword = Nothing
                End With
            Else
                ctlPassword.Caption = Value
            End If
        End Set
    End Property

    Public Property ServerAddMethod() As DBAddFlagsEnum
        Get
            ServerAddMethod = mlngServerAddMethod
        End Get
        Set(ByVal Value As DBAddFlagsEnum)
            Dim CONTROL As RALVORIX.ucInheritableSelectControl
            ' Picks the input type: ucALPathBrowseTo for a folder path, ucALFileBrowseTo for the
            ' auto-create case, ucALComputerBrowseTo for a user-specified path, and ucALSelectDSN
            ' for a DSN. Every other value, including eNone, gets a plain text input.
            Select Case Value

                Case DBAddFlagsEnum.eADT_DRIVEPATH
                    CONTROL = New RALVORIX.ucALEnterText

                Case DBAddFlagsEnum.eADT_FILENAME
                    CONTROL = New RALVORIX.ucALEnterText

                Case DBAddFlagsEnum.eADT_FOLDERPATH
                    CONTROL = New RALVORIX.ucALPathBrowseTo
                Case DBAddFlagsEnum.ePVDBAUTOCREATEPATH
                    CONTROL = New RALVORIX.ucALFileBrowseTo
                Case DBAddFlagsEnum.eADT_SPECIFIEDPATH
                    CONTROL = New RALVORIX.ucALEnterText
                Case DBAddFlagsEnum.ePVDBUSERSPECIFIEDPATH
                    CONTROL = New RALVORIX.ucALComputerBrowseTo

                Case DBAddFlagsEnum.ePVDBDSN
                    CONTROL = New ucALSelectDSN

                Case DBAddFlagsEnum.eADT_NAMEONLY_NETALIAS
                    CONTROL = New ralvorix.ucALEnterText

                Case Else
                    CONTROL = New RALVORIX.ucALEnterText
            End Select

            ' Carries the caption alias and current value across to the new control, then hides
            ' and disposes the old one. If the server control was removed with N/A, nothing is
            ' carried over.
            If Not ctlServerSelect Is Nothing Then
                With CONTROL
                    .Caption = mstrServerAlias
                    .MyValue = ctlServerSelect.MyValue
                End With
                ctlServerSelect.Visible = False
                ctlServerSelect.Dispose()
            End If
            ctlServerSelect = CONTROL
            Me.Controls.Add(CONTROL)
            CONTROL.Editable = True
            ' Tab order is server 0, catalog 1, user name 3 and password 4, the last two set in
            ' New.
            CONTROL.TabIndex() = 0
            Call RedrawControls()
            ' Stored last, so the getter reports the new method only after the swap and layout are
            ' done.
            mlngServerAddMethod = Value
        End Set
    End Property

    Public Property CatalogAddMethod() As DBAddFlagsEnum
        Get
            CatalogAddMethod = mlngCatalogAddMethod
        End Get
        Set(ByVal Value As DBAddFlagsEnum)
            Dim CONTROL As RALVORIX.ucInheritableSelectControl
            Select Case Value

                Case DBAddFlagsEnum.eADT_DRIVEPATH
                    CONTROL = New RALVORIX.ucALEnterText

                Case DBAddFlagsEnum.eADT_FILENAME
                    CONTROL = New RALVORIX.ucALEnterText

                Case DBAddFlagsEnum.eADT_FOLDERPATH
                    CONTROL = New RALVORIX.ucALPathBrowseTo
                Case DBAddFlagsEnum.ePVDBAUTOCREATEPATH
                    CONTROL = New RALVORIX.ucALFileBrowseTo
                Case DBAddFlagsEnum.eADT_SPECIFIEDPATH
                    CONTROL = New RALVORIX.ucALEnterText

                Case DBAddFlagsEnum.ePVDBUSERSPECIFIEDPATH
                    CONTROL = New RALVORIX.ucALComputerBrowseTo

                Case DBAddFlagsEnum.ePVDBDSN
                    CONTROL = New ucALSelectDSN

                Case DBAddFlagsEnum.eADT_NAMEONLY_NETALIAS
                    CONTROL = New RALVORIX.ucALEnterText

                Case Else
                    CONTROL = New RALVORIX.ucALEnterText
            End Select

            ' Same swap as in ServerAddMethod, but using the catalog alias and tab index 1.
            If Not ctlCatalogSelect Is Nothing Then
                With CONTROL
                    .Caption = mstrCatalogAlias
                    .MyValue = ctlCatalogSelect.MyValue
                End With
                ctlCatalogSelect.Visible = False
                ctlCatalogSelect.Dispose()
            End If
            ctlCatalogSelect = CONTROL
            Me.Controls.Add(CONTROL)
            CONTROL.Editable = True
            CONTROL.TabIndex() = 1

            Call RedrawControls()
            mlngCatalogAddMethod = Value
           
        End Set
    End Property

    Public Property PVSDBName() As String
        Get
            PVSDBName = mstrPVSDBName
        End Get
        Set(ByVal NewValue As String)
            ' An empty name hides both the label and the text box, and any non-empty name shows
            ' them. The name is only stored here and is not written into the text box.
            lblPVSDBName.Visible = (NewValue.Length > 0)
            txtPervasiveDBName.Visible = (NewValue.Length > 0)
            mstrPVSDBName = NewValue
        End Set
    End Property

    ''' <summary>
    ''' True only for the auto-create catalog method. Callers can test it before calling
    ''' AutoCreateDependentObjects.
    ''' </summary>
    Public ReadOnly Property RequiresAutoCreateofDependantObjects
        Get
            'Returns true if a database needs to be created.
            Return Me.CatalogAddMethod = DBAddFlagsEnum.ePVDBAUTOCREATEPATH
        End Get
    End Property

    Public Sub AutoCreateDependentObjects()
        If Me.CatalogAddMethod = DBAddFlagsEnum.ePVDBAUTOCREATEPATH Then
            ' The drop runs before the create, and both are keyed by PVSDBName. The create also
            ' receives the current server and catalog values, read through the stubs.
            Call TryDropSAASPVDB(Me.PVSDBName)
            Call TryCreateSAASPVDB(Me.ServerSelectControlStub.MyValue, Me.CatalogSelectControlStub.MyValue, Me.PVSDBName)
        End If
    End Sub

    Public Sub New()

        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ctlServerSelect = New RALVORIX.ucALEnterText
        ' The default inputs are plain text, with a password input for the password.
        ' ServerAddMethod and CatalogAddMethod may later replace the first two.
        ctlCatalogSelect = New RALVORIX.ucALEnterText
        ctlUserName = New RALVORIX.ucALEnterText
        ctlPassword = New RALVORIX.ucALEnterPassword

        ServerSelectControlStub.Editable() = True
        CatalogSelectControlStub.Editable() = True
        ctlUserName.Editable() = True
        ctlPassword.Editable() = True

        ctlUserName.Caption() = "User Name"
        ctlPassword.Caption() = "Password"

        ctlUserName.TabIndex() = 3
        ctlPassword.TabIndex() = 4

        ' Controls are added without positions. RedrawControls places them when Resize fires or a
        ' setter calls it.
        With Me.Controls
            .Add(CatalogSelectControlStub)
            .Add(ServerSelectControlStub)
            .Add(ctlUserName)
            .Add(ctlPassword)
        End With

    End Sub

    ''' <summary>
    ''' Re-stacks the inputs so they fit the new width.
    ''' </summary>
    Private Sub ucDBConnection_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Call RedrawControls()
    End Sub

    Private Sub RedrawControls()
        ' Running top offset. Each present control is placed at it, and the offset then grows by
        ' that control's height plus 15. For example, four 20-pixel controls get tops 0, 35, 70
        ' and 105. Removed controls are skipped, so the ones below them move up.
        Dim lngCY As Long = 0

        If Not ctlServerSelect Is Nothing Then
            With ctlServerSelect
                .Top() = lngCY
                .Left() = 5
                ' Leaves a 5-pixel margin on each side of the panel.
                .Width() = Me.Width - 10
                .Visible() = True
                lngCY = lngCY + .Height() + 15
            End With
        End If

        If Not ctlCatalogSelect Is Nothing Then
            With ctlCatalogSelect
                .Top() = lngCY
                .Left() = 5
                .Width() = Me.Width - 10
                .Visible() = True
                lngCY = lngCY + .Height() + 15
            End With
        End If

        If Not ctlUserName Is Nothing Then
            With ctlUserName
                .Top() = lngCY
                .Left() = 5
                .Width() = Me.Width - 10
                .Visible() = True
                lngCY = lngCY + .Height() + 15
            End With
        End If

        If Not ctlPassword Is Nothing Then
            With ctlPassword
                .Top() = lngCY
                .Left() = 5
                .Width() = Me.Width - 10
                .Visible() = True
                lngCY = lngCY + .Height() + 15
            End With
        End If

    End Sub

    ''' <summary>
    ''' Recreates a plain text input when the server control is Nothing, so callers always get an
    ''' object. The new control is not added to Controls or laid out here.
    ''' </summary>
    Private ReadOnly Property ServerSelectControlStub() As RALVORIX.ucInheritableSelectControl
        Get
            If ctlServerSelect Is Nothing Then
                ctlServerSelect = New RALVORIX.ucALEnterText
            End If
            ServerSelectControlStub = ctlServerSelect
        End Get
    End Property


    ''' <summary>
    ''' Same on-demand creation as ServerSelectControlStub, but for the catalog control.
    ''' </summary>
    Private ReadOnly Property CatalogSelectControlStub() As RALVORIX.ucInheritableSelectControl
        Get
            If ctlCatalogSelect Is Nothing Then
                ctlCatalogSelect = New RALVORIX.ucALEnterText
            End If
            CatalogSelectControlStub = ctlCatalogSelect
        End Get
    End Property

End Class
