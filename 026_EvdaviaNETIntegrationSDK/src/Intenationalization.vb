' Generates resource files through a parent Integrator: both methods call the parent's
' Launcher.DumpResources, one with a given language and one with an empty string, so Parent must
' be set first.
Imports Evdavia.NET.Integration.Interfaces
Imports Evdavia.NET.Types
Imports Evdavia.NET.Security

<Serializable> _
Public Class Intenationalization
    Inherits MarshalByRefObject

    Private mobjParent As Integrator
    Public Property Parent() As Integrator
        Set(ByVal value As Integrator)
            mobjParent = value
        End Set
        Get
            Return mobjParent
        End Get
    End Property

    Public Sub GenerateResourceFiles(ByVal Language As String)
        Parent.Launcher.DumpResources(Language)
    End Sub

    Public Sub GenerateResource()
        Parent.Launcher.DumpResources("")
    End Sub

End Class
