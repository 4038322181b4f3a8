' Shows progress in a small window. The constructor sets the bar's range through MinVal and
' MaxVal, and each later CurVal assignment moves the bar. Each CurVal assignment shows the window
' unless KeepHidden is set, updates the bar and the label, pumps pending messages, and closes the
' form once the maximum is reached.
Option Explicit On

Imports Microsoft.VisualBasic

Imports System.Windows.Forms

Public Class frmProBar
    Inherits System.Windows.Forms.Form
    Private m_Prog As String
    Private m_Max As Integer
    Private m_Min As Integer
    Private m_CurVal As Integer
    Private m_Message As String
    Private mblnKeepHidden As Boolean
    Property KeepHidden() As Boolean
        Get
            Return mblnKeepHidden
        End Get
        Set(ByVal value As Boolean)
            mblnKeepHidden = value
        End Set
    End Property


    Property MaxVal() As Object
        Get
            Return m_Max
        End Get
        Set(ByVal Value As Object)
            m_Max = CInt(Value)
            Me.prgStatus.Maximum = m_Max
        End Set
    End Property

    Property MinVal() As Object
        Get
            Return m_Min
        End Get
        Set(ByVal Value As Object)
            m_Min = CInt(Value)
            Me.prgStatus.Minimum = m_Min
        End Set
    End Property

    Property CurVal() As Object
        Get
            Return m_CurVal
        End Get
        Set(ByVal Value As Object)
            ' Because Show runs on every update, the first value assigned makes the window appear.
            If mblnKeepHidden = False Then
                Me.Show()
            End If
            m_CurVal = CInt(Value)
            ' ProgressBar rejects values outside its Minimum to Maximum range with an
            ' ArgumentOutOfRangeException.
            Me.prgStatus.Value = m_CurVal
            Me.lblProg.Text = m_CurVal
            Me.prgStatus.Refresh()
            ' DoEvents lets the window repaint while the caller's loop holds the UI thread.
            System.Windows.Forms.Application.DoEvents()
            ' The form closes only on an exact match, so with a range of 0 to 10 the form closes
            ' when CurVal is set to 10.
            If m_CurVal = m_Max Then
                Me.Close()
            End If

        End Set
    End Property

    Sub New(ByVal Min As Integer, ByVal Max As Integer)
        InitializeComponent()

        MinVal = Min
        MaxVal = Max

    End Sub
    Property ProgressMessage() As Object
        Get
            Return m_Message
        End Get
        Set(ByVal Value As Object)
            m_Message = CStr(Value)
            Me.lblmsg.Text = Me.m_Message
            Me.prgStatus.Dock = Windows.Forms.DockStyle.Bottom
        End Set
    End Property

    Private Sub SplitContainer1_Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer1.Panel1.Paint

    End Sub
End Class
