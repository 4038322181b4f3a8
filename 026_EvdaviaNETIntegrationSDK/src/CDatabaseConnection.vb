' Holds settings and event wrappers passed to an Integrator-based core, each class deriving from
' MarshalByRefObject so it can be used by reference across application domains. DatabaseConnection
' stores the server, catalog, user, password and connection type, and prepares the password for
' the core. Debug and EventControl each keep a reference to their parent Integrator. EventControl
' forwards every Raise call to Parent.Specifics.AppEvents.
Option Explicit On
Option Strict On
Imports Evdavia.NET.Types
Imports Evdavia.NET.Integration.Interfaces
Imports System.Management

<Serializable()> Public Class DatabaseConnection
    Inherits MarshalByRefObject
    Implements IDatabaseConnection

#Region " IDatabaseConnection Implementation "

    Private mstrServer As String
    Private mstrCatalog As String
    Private mstrUserName As String
    Private mstrPassword As String = ""
    ''' <summary>
    ''' CType(0, ...) gives the enum's zero value, even if no member is named for it.
    ''' </summary>
    Private meConnectionType As eConnectionTypes = CType(0, eConnectionTypes)
    ''' <summary>
    ''' Set by the Password setter, so PasswordToPassToCore can tell a password that was never
    ''' supplied from one set to Nothing or empty.
    ''' </summary>
    Private mblnPassordSet As Boolean = False

    ''' <summary>
    ''' Returned in place of a password set to Nothing or empty, so that result differs from the
    ''' empty string returned when no password was ever set.
    ''' </summary>
    Private Const BLANK_PASSWFORD_DUMMY As String = "B_L_A_N_K_P_A_S_S_W_O_R_D"

    Public Property Catalog() As String Implements IDatabaseConnection.Catalog
        Get
            Return mstrCatalog
        End Get
        Set(ByVal Value As String)
            mstrCatalog = Value
        End Set
    End Property

    Public Property ConnectionType() As Evdavia.NET.Types.eConnectionTypes Implements IDatabaseConnection.ConnectionType
        Get
            Return meConnectionType
        End Get
        Set(ByVal Value As Evdavia.NET.Types.eConnectionTypes)
            meConnectionType = Value
        End Set
    End Property

    Public Property Password() As String Implements IDatabaseConnection.Password
        Get
            Return mstrPassword
        End Get
        Set(ByVal Value As String)
            mstrPassword = Value
            ' Any assignment, including Nothing or "", counts as supplying a password.
            mblnPassordSet = True
        End Set
    End Property

    Public Property Server() As String Implements IDatabaseConnection.Server
        Get
            Return mstrServer
        End Get
        Set(ByVal Value As String)
            mstrServer = Value
        End Set
    End Property

    Public Property UserName() As String Implements IDatabaseConnection.UserName
        Get
            Return mstrUserName
        End Get
        Set(ByVal Value As String)
            mstrUserName = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' There are three outcomes: with no Password assignment it gives ""; with Password = "" or
    ''' Nothing it gives the blank marker; with Password = "abc" it gives the Encrypter's result for
    ''' "abc".
    ''' </summary>
    Friend ReadOnly Property PasswordToPassToCore() As String
        Get
            If Not mblnPassordSet Then Return ""

            If Password Is Nothing Then Return BLANK_PASSWFORD_DUMMY
            If Password.Length = 0 Then Return BLANK_PASSWFORD_DUMMY
            Try
                ' The Encrypter is built from this connection and a fixed key, and CStr(True)
                ' passes the text "True" as the second argument.
                With New Functions.General.Encrypter(Me, "ENCRYPTION_KEY_PLACEHOLDER")
                    Return .Encrypt(Password, CStr(True))
                End With
            Catch exIgnore As Exception
                Throw exIgnore
            End Try
        End Get
    End Property

End Class

<Serializable()> Public Class Debug
    Inherits MarshalByRefObject
    Implements IDebugSettings

    Private mobjParent As Integrator

    ''' <summary>
    ''' Only the reference is stored, so later reassigning the caller's variable does not change
    ''' mobjParent.
    ''' </summary>
    Public Sub New(ByRef Parent As Integrator)
        mobjParent = Parent
    End Sub

    Private Property Parent() As Integrator
        Get
            Return mobjParent
        End Get
        Set(ByVal Value As Integrator)
            mobjParent = Value
        End Set
    End Property

    Private mblnShellDebugMode As Boolean

    Public Property ShellDebugMode() As Boolean Implements IDebugSettings.ShellDebugMode
        Get
            Return mblnShellDebugMode
        End Get
        Set(ByVal Value As Boolean)
            mblnShellDebugMode = Value
        End Set
    End Property

End Class

<Serializable()> Public Class EventControl
    Inherits MarshalByRefObject
    Implements IEventControl

    Private moParent As Integrator
    Friend Property Parent() As Integrator
        Get
            Return moParent
        End Get
        Set(ByVal value As Integrator)
            moParent = value
        End Set
    End Property

    ''' <summary>
    ''' Every Raise method dereferences Parent.Specifics.AppEvents, so Parent and its Specifics must
    ''' be set before any Raise call or it throws.
    ''' </summary>
    Sub New(ByRef Parent As Integrator)
        Me.Parent = Parent
    End Sub

    ''' <summary>
    ''' Each Raise method calls the matching AppEvents method, passing the run mode where one is
    ''' given and always False as the last argument.
    ''' </summary>
    Public Sub RaiseBeforeInitialise() Implements IEventControl.RaiseBeforeInitialise
        Parent.Specifics.AppEvents.BeforeInitialise(False)
    End Sub

    Public Sub RaiseAfterInitialise() Implements IEventControl.RaiseAfterInitialise
        Parent.Specifics.AppEvents.AfterInitialise(False)
    End Sub

    Public Sub RaiseBeforeStartup(ByVal Mode As eCoreRunMode) Implements IEventControl.RaiseBeforeStartup
        Parent.Specifics.AppEvents.BeforeStartup(Mode, False)
    End Sub

    Public Sub RaiseAfterStartup(ByVal Mode As eCoreRunMode) Implements IEventControl.RaiseAfterStartup
        Parent.Specifics.AppEvents.AfterStartup(Mode, False)
    End Sub

    Public Sub RaiseBeforeShutDown(ByVal Mode As eCoreRunMode) Implements IEventControl.RaiseBeforeShutDown
        Parent.Specifics.AppEvents.BeforeShutDown(Mode, False)
    End Sub

    Public Sub RaiseAfterShutDown(ByVal Mode As eCoreRunMode) Implements IEventControl.RaiseAfterShutDown
        Parent.Specifics.AppEvents.AfterShutDown(Mode, False)
    End Sub

End Class
