Imports System.Drawing
Imports System.Windows.Forms

Namespace Global.Evdavia.NET.WinUI

    ''' <summary>
    ''' The splash screen: the partner's image in a borderless window at the centre of the screen,
    ''' with a status line along its foot in StatusColor.
    ''' </summary>
    Public Class Splash
        Inherits Form

        Private mlblStatus As New Label

        Public Sub New(ByVal SplashImage As Image)
            FormBorderStyle = FormBorderStyle.None
            StartPosition = FormStartPosition.CenterScreen
            ShowInTaskbar = False
            TopMost = True
            BackgroundImage = SplashImage
            If SplashImage IsNot Nothing Then ClientSize = SplashImage.Size
            mlblStatus.Dock = DockStyle.Bottom
            mlblStatus.BackColor = Color.Transparent
            Controls.Add(mlblStatus)
        End Sub

        Public Property StatusColor() As Color
            Get
                Return mlblStatus.ForeColor
            End Get
            Set(ByVal Value As Color)
                mlblStatus.ForeColor = Value
            End Set
        End Property

        ''' <summary>
        ''' Shows the window and draws it at once; the caller goes on with its work.
        ''' </summary>
        Public Sub Start()
            Show()
            Refresh()
        End Sub

        Public Sub SetStatus(ByVal Value As String)
            mlblStatus.Text = Value
            mlblStatus.Refresh()
        End Sub

    End Class

End Namespace
