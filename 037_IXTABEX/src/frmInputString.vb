Option Explicit On

Imports Microsoft.VisualBasic

Imports System.Windows.Forms
Imports System.Drawing


''' <summary>
''' Single-line text or password prompt. It hides rather than closes, so Value and OK/Cancelled stay
''' readable after it is dismissed.
''' </summary>
Public Class frmInputString

#Region " User Controls"


    ' A dialog result hides the modal form as Hide does, and under Mono also enables the other
    ' forms again.
    Private Sub UcOKCancel1_CancelPressed() Handles UcOKCancel1.CancelPressed
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub UcOKCancel1_OKPressed() Handles UcOKCancel1.OKPressed
        Me.DialogResult = DialogResult.OK
    End Sub


    ''' <summary>
    ''' Read from the OK/Cancel control's own state. This form never sets it.
    ''' </summary>
    Public ReadOnly Property Cancelled() As Boolean
        Get
            Return Me.UcOKCancel1.Cancel
        End Get

    End Property
    Public ReadOnly Property OK() As Boolean
        Get
            Return Me.UcOKCancel1.OK
        End Get

    End Property

    Public Property Value() As String
        Get
            Return Me.txtInput.Text
        End Get
        Set(ByVal Value As String)
            Me.txtInput.Text = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' CenterToScreen wins over CenterToParent. DefaultString prefills the box. Password masks the
    ''' typed text with "*".
    ''' </summary>
    Public Sub New(ByVal Title As String, Optional ByVal CenterToScreen As Boolean = False, Optional ByRef CenterToParent As Boolean = True, Optional ByVal DefaultString As String = "", Optional ByVal Password As Boolean = False)
        '*********************************************************************************
        ' Constructor
        ' Called with the title to display on the window
        ' Called with an optional centertoscreen boolean
        ' optional centertoparent boolean
        ' Optional defaultstring - default text to put in the input box 
        ' optional password boolean to indicate whether the input is to be a password

        InitializeComponent()
        Me.Text = Title
        If CenterToScreen = True Then
            Me.CenterToScreen()
        Else
            If CenterToParent = True Then
                Me.CenterToParent()
            End If
        End If
        Me.txtInput.Text = DefaultString
        If Password = True Then
            Me.txtInput.PasswordChar = "*"c
        End If
    End Sub

    Private Sub UcOKCancel1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub frmInputString_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
