' Wraps a Splash window behind ISplashScreen, with the image supplied to the constructor. Show
' creates and starts a new Splash, Status shows one on first use, and Close drops the reference,
' so a later Status or Show creates another window.
Imports System.Drawing
Imports Evdavia.NET.WinUI
Imports Evdavia.NET.Integration.Interfaces
<Serializable()>
Class SplashScreen
    Inherits MarshalByRefObject
    Implements ISplashScreen

    Private mobjSplash As Splash
    Private mimgSplash As Image
    Private mcolorStatus As System.Drawing.Color

    Public Sub Show() Implements ISplashScreen.Show
        mobjSplash = New Splash(mimgSplash)
        mobjSplash.StatusColor = StatusColor
        mobjSplash.Start()
    End Sub

    Public Sub Close() Implements ISplashScreen.Close
        If Not mobjSplash Is Nothing Then
            mobjSplash.Close()
            mobjSplash = Nothing
        End If
    End Sub

    Public Sub Status(ByVal Value As String) Implements ISplashScreen.Status
        If mobjSplash Is Nothing Then
            Call Show()
        End If
        mobjSplash.SetStatus(Value)
    End Sub

    Sub New(ByVal SplashImage As Image)
        mimgSplash = SplashImage
        mcolorStatus = Drawing.Color.Black
    End Sub

    ''' <summary>
    ''' The colour is copied to the Splash only when Show runs.
    ''' </summary>
    Public Property StatusColor() As System.Drawing.Color Implements ISplashScreen.StatusColor
        Get
            Return mcolorStatus
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mcolorStatus = Value
        End Set
    End Property

End Class
