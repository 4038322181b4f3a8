Imports Evdavia.NET.Integration.Interfaces

''' <summary>
''' The white-label icons of the loaded partner library, for hosts that take them as plain objects.
''' </summary>
<Serializable()> _
Public Class AppIconsCOMInterop
    Inherits MarshalByRefObject
    Implements IAppIconsCOMInterop

    Private moParent As Integrator

    Public Sub New(ByVal Parent As Integrator)
        moParent = Parent
    End Sub

    Public ReadOnly Property AppIcon() As Object Implements IAppIconsCOMInterop.AppIcon
        Get
            Return moParent.Specifics.WhiteLabelling.AppIcon
        End Get
    End Property

    Public ReadOnly Property ReportManagerIcon() As Object Implements IAppIconsCOMInterop.ReportManagerIcon
        Get
            Return moParent.Specifics.WhiteLabelling.ReportManagerIcon
        End Get
    End Property

    Public ReadOnly Property AdminToolIcon() As Object Implements IAppIconsCOMInterop.AdminToolIcon
        Get
            Return moParent.Specifics.WhiteLabelling.AdminToolIcon
        End Get
    End Property

    Public ReadOnly Property OLAPIcon() As Object Implements IAppIconsCOMInterop.OLAPIcon
        Get
            Return moParent.Specifics.WhiteLabelling.OLAPIcon
        End Get
    End Property

    Public ReadOnly Property ViewerIcon() As Object Implements IAppIconsCOMInterop.ViewerIcon
        Get
            Return moParent.Specifics.WhiteLabelling.ViewerIcon
        End Get
    End Property

    Public ReadOnly Property ETLManagerIcon() As Object Implements IAppIconsCOMInterop.ETLManagerIcon
        Get
            Return moParent.Specifics.WhiteLabelling.ETLManagerIcon
        End Get
    End Property

    Public ReadOnly Property LicenseManagerIcon() As Object Implements IAppIconsCOMInterop.LicenseManagerIcon
        Get
            Return moParent.Specifics.WhiteLabelling.LicenseManagerIcon
        End Get
    End Property

    Public ReadOnly Property SecurityManagerIcon() As Object Implements IAppIconsCOMInterop.SecurityManagerIcon
        Get
            Return moParent.Specifics.WhiteLabelling.SecurityManagerIcon
        End Get
    End Property

End Class
