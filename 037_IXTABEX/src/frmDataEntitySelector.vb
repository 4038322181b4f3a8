Option Explicit On

Imports Microsoft.VisualBasic

Imports System.Windows.Forms
Imports System.Drawing


''' <summary>
''' Record picker dialog. The selector list fills the top panel and OK/Cancel sits in the bottom
''' one. Both buttons hide the form instead of closing it, so the caller can still read
''' SelectedObjectID afterwards.
''' </summary>
Public Class frmDataEntitySelector

    Private mblnCancelled As Boolean
    ''' <summary>
    ''' Created in Build, not by the designer, because its constructor needs the entity, search list
    ''' and ordering passed to this form.
    ''' </summary>
    Private WithEvents UcDataEntitySelector1 As ucDataEntitySelector
    Private Sub Build(ByRef objDataEntity As FENVELIN.CDataEntity, Optional ByVal SearchList As Object = Nothing, Optional ByVal OrderByProperty As String = "", Optional ByVal IncludeID As Boolean = False)

        '**************************************************************************************
        'Called to build this whole control
        'so called from the constructor whenever this frmDataEntitySselector is used
        '**************************************************************************************

        UcDataEntitySelector1 = New ucDataEntitySelector(objDataEntity, SearchList, OrderByProperty, IncludeID)

        Me.UcDataEntitySelector1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcDataEntitySelector1.Location = New System.Drawing.Point(0, 0)
        Me.UcDataEntitySelector1.Name = "UcDataEntitySelector1"
        ' -1 means nothing chosen yet, the same value SelectedObjectID reports after Cancel.
        Me.UcDataEntitySelector1.SelectedObjectID = -1
        Me.UcDataEntitySelector1.Size = New System.Drawing.Size(428, 250)
        Me.UcDataEntitySelector1.TabIndex = 0
        ' Needs InitializeComponent to have run first, since SplitContainer1 is created there.
        Me.SplitContainer1.Panel1.Controls.Add(UcDataEntitySelector1)

    End Sub
    Public Property Cancelled() As Boolean
        Get
            Return mblnCancelled
        End Get
        Set(ByVal value As Boolean)
            mblnCancelled = value
        End Set
    End Property

    ''' <summary>
    ''' Returns -1 when cancelled. Otherwise it returns whatever the selector holds. The form has no
    ''' control box, so OK and Cancel are the only ways out.
    ''' </summary>
    Public ReadOnly Property SelectedObjectID() As Long
        Get
            If Cancelled = True Then
                Return -1
            Else
                Return UcDataEntitySelector1.SelectedObjectID
            End If
        End Get
    End Property
    Private Sub UcOKCancel1_CancelPressed() Handles UcOKCancel1.CancelPressed
        Me.Cancelled = True
        Me.Hide()
    End Sub

    Private Sub UcOKCancel1_OKPressed() Handles UcOKCancel1.OKPressed
        Me.Cancelled = False
        Me.Hide()
    End Sub
    ''' <summary>
    ''' CenterToScreen takes priority. CenterToParent is only checked when CenterToScreen is False.
    ''' </summary>
    Public Sub New(ByRef objDataEntity As FENVELIN.CDataEntity, ByVal Title As String, Optional ByVal CenterToScreen As Boolean = False, Optional ByRef CenterToParent As Boolean = True, Optional ByVal SearchList As Object = Nothing, Optional ByVal OrderByProperty As String = "", Optional ByVal IncludeID As Boolean = False)
        '*********************************************************************************
        ' Constructor
        ' Called with a blank entity of the class to deal with (This variable is returned as the selected object via this inherited form)
        ' Ie
        ' ANy class which is a subclass of Cdataentity can be used here
        ' Called with a reference to a blank(ish) version of the entity so the define methods can be used to decalre the properties to be usd by the
        ' child form
        ' Called with the title to put on the window
        ' Called with an optional boolean for centering to screen or parent
        ' Called with optional searchlist(Required for shared lists only)
        ' Called with an optional field name in the entity for ordering the list by a particular field(Required for shared list only)

        '***********************************************************************************


        InitializeComponent()
        'The next line is where we differ from showing a normal form.
        'ALso becasue it is in  a "SUb new" it occurs before  the form is loaded
        Build(objDataEntity, SearchList, OrderByProperty, IncludeID)
        Me.Text = Title

        If CenterToScreen = True Then
            Me.CenterToScreen()
        Else
            If CenterToParent = True Then
                Me.CenterToParent()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Making a selection in the list confirms the dialog exactly as pressing OK does.
    ''' </summary>
    Private Sub UcDataEntitySelector1_SelectionMade() Handles UcDataEntitySelector1.SelectionMade
        UcOKCancel1_OKPressed()
    End Sub

    Private Sub UcOKCancel1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Set on Load so Enter and Escape press the user control's OK and Cancel buttons.
    ''' </summary>
    Private Sub frmDataEntitySelector_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.AcceptButton = UcOKCancel1.OKButton
        Me.CancelButton = UcOKCancel1.CancelButton
    End Sub
End Class
