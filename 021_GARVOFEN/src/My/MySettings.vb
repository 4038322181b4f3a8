Namespace My
    Partial Friend NotInheritable Class MySettings
        ''' <summary>
        ''' The settings file handed to PL classes; the host's config can point it elsewhere.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("Evdavia.ini")> _
        Public ReadOnly Property INIFile() As String
            Get
                Return CType(Me("INIFile"), String)
            End Get
        End Property
    End Class
End Namespace
