' A base user control that shows an optional caption label above a read-only text box, with a
' select button at the text box's right edge. Derived classes supply SelectData, which runs on
' each button click, and Selectable, which decides at construction whether the button is shown.
' Text is read and written through MyValue and Value, and any text change sets MyDataChanged and
' raises Changed. Setting Caption and resizing the control both run ResizeSplitter, which stacks
' the label over the text box and sets the control's height; a resize also realigns the button,
' calls the ResizeExtra hook and raises Resized.
Option Explicit On

Imports GARVOFEN

Public MustInherit Class ucInheritableSelectControl
    Inherits UserControl

    Private mblnMyDataChanged As Boolean
    Private mstrControlCaption As String

    'Events
    Public Event Changed()
    Public Event Resized()

    'New X constructors
    Public Sub New()

        Call InitializeComponent()

        ' Button1.Right - Button1.Width is the button's left edge, so with the button at left 200
        ' the text box is 195 wide, leaving 5 pixels before the button.
        TextBox1.Width = (Button1.Right - Button1.Width) - 5
        ' An empty caption takes ResizeSplitter's empty branch: the label is hidden, the height
        ' becomes the text box height plus 5, and both inner controls sit at top 0.
        Caption = ""
        TextBox1.ReadOnly = True

        ' Selectable is read only here, so later changes to what it returns don't show or hide the
        ' button; it also runs before any derived constructor body.
        Button1.Visible = Selectable()

    End Sub

    Public Sub New(ByVal Caption As String)

        ' This call is required by the Windows Form Designer.
        Me.New()

        ' Add any initialization after the InitializeComponent() call.
        Me.Caption = Caption

    End Sub

    Public Sub New(ByVal Caption As String, ByVal Value As String)
        Me.New(Caption)

        ' Add any initialization after the InitializeComponent() call.
        Me.MyValue = Value
    End Sub

    Public Property MyValue() As String
        Get
            Return TextBox1.Text
        End Get

        Set(ByVal value As String)
            ' Nothing is stored as an empty string.
            If value Is Nothing Then value = ""
            TextBox1.Text = value
        End Set
    End Property

    Public Property MyDataChanged() As Boolean
        Get
            Return mblnMyDataChanged
        End Get

        Set(ByVal value As Boolean)
            mblnMyDataChanged = value
        End Set
    End Property

    ''' <summary>
    ''' The setter passes the object to MyValue, where it is converted to String on assignment.
    ''' </summary>
    Public Overridable Property Value() As Object
        Get
            Return MyValue
        End Get

        Set(ByVal value As Object)
            MyValue = value
        End Set
    End Property

    ''' <summary>
    ''' Assignments through MyValue also fire this, so the three-argument constructor with a
    ''' non-empty value leaves MyDataChanged True; nothing in this class sets it back to False.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        MyDataChanged = True
        RaiseEvent Changed()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call SelectData()
    End Sub

    ''' <summary>
    ''' The base version returns Nothing and discards assigned values.
    ''' </summary>
    Public Overridable Property SelectMessage() As String
        Get
            Return vbNullString
        End Get

        Set(ByVal value As String)

        End Set
    End Property

    Public Property MaxLength() As Integer
        Get
            Return TextBox1.MaxLength
        End Get

        Set(ByVal value As Integer)
            TextBox1.MaxLength = value
        End Set
    End Property

    Public WriteOnly Property Editable() As Boolean
        Set(ByVal value As Boolean)
            If value Then
                TextBox1.ReadOnly = False
            Else
                TextBox1.ReadOnly = True
            End If

        End Set
    End Property

    ''' <summary>
    ''' The button is moved to the right edge first because the text box width is computed from its
    ''' new left edge. ResizeSplitter may set Me.Height and raise SizeChanged again; that second
    ''' pass produces the same layout.
    ''' </summary>
    Private Sub ucInheritableSelectControl_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Button1.Left = Me.Width - Button1.Width
        TextBox1.Width = (Button1.Right - Button1.Width) - 5
        Button1.Height = TextBox1.Height

        Call ResizeSplitter()
        Call ResizeExtra()

        RaiseEvent Resized()
    End Sub

    Public Property Caption() As String
        Get
            Return mstrControlCaption
        End Get

        Set(ByVal value As String)
            mstrControlCaption = value
            lblCaption.Text = mstrControlCaption

            Call ResizeSplitter()
        End Set
    End Property

#Region "Caption Splitter"
    ''' <summary>
    ''' A Nothing caption leaves the layout unchanged. For example, a 13-pixel label and a 20-pixel
    ''' text box give a height of 38 with both inner controls at top 18; with no caption the height
    ''' is 25.
    ''' </summary>
    Private Sub ResizeSplitter()
        If mstrControlCaption IsNot Nothing Then
            If mstrControlCaption.Length > 0 Then
                lblCaption.Visible = True

                Me.Height = lblCaption.Height + TextBox1.Height + 5
                TextBox1.Top = lblCaption.Height + 5
                Button1.Top = lblCaption.Height + 5
            Else
                lblCaption.Visible = False

                Me.Height = TextBox1.Height + 5
                TextBox1.Top = 0
                Button1.Top = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Empty by default; subclasses override it to lay out their extra controls after each resize.
    ''' </summary>
    Friend Overridable Sub ResizeExtra()
    End Sub
#End Region

    Public MustOverride Sub SelectData()

    Protected MustOverride ReadOnly Property Selectable() As Boolean

End Class
