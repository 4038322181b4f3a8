Option Strict On
Option Explicit On

Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "9.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public ReadOnly Property Test() As String
            Get
                Return CType(Me("Test"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Test")>  _
        Public ReadOnly Property Setting() As String
            Get
                Return CType(Me("Setting"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Software\Microsoft\Windows\CurrentVersion\Uninstall")>  _
        Public ReadOnly Property InstalledApplicationsRegistryKeyLocation() As String
            Get
                Return CType(Me("InstalledApplicationsRegistryKeyLocation"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("{E68B9882-F50C-4817-B086-7F64603CF542}")>  _
        Public ReadOnly Property RegKey_Evdavia6_0() As String
            Get
                Return CType(Me("RegKey_Evdavia6_0"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("{35E13159-6F5E-4DFC-AAFF-678547C9AFD5}")>  _
        Public ReadOnly Property RegKey_EvdaviaRequestServer2_0() As String
            Get
                Return CType(Me("RegKey_EvdaviaRequestServer2_0"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("{37C37AED-13E5-438E-9679-1BFA9B75BFF6}")>  _
        Public ReadOnly Property RegKey_EvdaviaSaas1_0() As String
            Get
                Return CType(Me("RegKey_EvdaviaSaas1_0"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("{CB2F7EDD-9D1F-43C1-90FC-4F52EAE172A1}")>  _
        Public ReadOnly Property RegKey_NetFramework1_1() As String
            Get
                Return CType(Me("RegKey_NetFramework1_1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("{2FC099BD-AC9B-33EB-809C-D332E1B27C40}")>  _
        Public ReadOnly Property RegKey_NetFramework3_5() As String
            Get
                Return CType(Me("RegKey_NetFramework3_5"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Evdavia 6.0")>  _
        Public ReadOnly Property DisplayName_Evdavia6_0() As String
            Get
                Return CType(Me("DisplayName_Evdavia6_0"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Evdavia Request Server 2.0")>  _
        Public ReadOnly Property DisplayName_EvdaviaRequestServer2_0() As String
            Get
                Return CType(Me("DisplayName_EvdaviaRequestServer2_0"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Evdavia SaaS")>  _
        Public ReadOnly Property DisplayName_EvdaviaSaas1_0() As String
            Get
                Return CType(Me("DisplayName_EvdaviaSaas1_0"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft .NET Framework 1.1")>  _
        Public ReadOnly Property DisplayName_NetFramework1_1() As String
            Get
                Return CType(Me("DisplayName_NetFramework1_1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft .NET Framework 3.5")>  _
        Public ReadOnly Property DisplayName_NetFramework3_5() As String
            Get
                Return CType(Me("DisplayName_NetFramework3_5"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("evdavia.ini")>  _
        Public ReadOnly Property INI_FileName_Evdavia6_0() As String
            Get
                Return CType(Me("INI_FileName_Evdavia6_0"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("cymedex.ini")>  _
        Public ReadOnly Property INI_FileName_EvdaviaRequestServer2_0() As String
            Get
                Return CType(Me("INI_FileName_EvdaviaRequestServer2_0"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("bin\garmefen.ini")>  _
        Public ReadOnly Property INI_FileName_EvdaviaSaas1_0() As String
            Get
                Return CType(Me("INI_FileName_EvdaviaSaas1_0"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Evdavia Request Server 2.0")>  _
        Public ReadOnly Property ServiceName_EvdaviaRequestServer2_0() As String
            Get
                Return CType(Me("ServiceName_EvdaviaRequestServer2_0"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("cymedex.log")>  _
        Public ReadOnly Property Log_FileName_EvdaviaRequestServer2_0() As String
            Get
                Return CType(Me("Log_FileName_EvdaviaRequestServer2_0"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Evdavia.svd")>  _
        Public ReadOnly Property SVD_FileName() As String
            Get
                Return CType(Me("SVD_FileName"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("BICWebReporting")>  _
        Public ReadOnly Property SiteName() As String
            Get
                Return CType(Me("SiteName"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("100")>  _
        Public ReadOnly Property SitePort() As String
            Get
                Return CType(Me("SitePort"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Evolution BIC Engine")>  _
        Public ReadOnly Property DisplayName_Engine() As String
            Get
                Return CType(Me("DisplayName_Engine"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Evolution BIC Request Server 2.0")>  _
        Public ReadOnly Property DisplayName_RequestServer() As String
            Get
                Return CType(Me("DisplayName_RequestServer"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Evolution BIC Web Reporting 1.0")>  _
        Public ReadOnly Property DisplayName_WebReporting() As String
            Get
                Return CType(Me("DisplayName_WebReporting"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("evdavia.ini")>  _
        Public ReadOnly Property INI_FileName_Engine() As String
            Get
                Return CType(Me("INI_FileName_Engine"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("rqsrv.ini")>  _
        Public ReadOnly Property INI_FileName_RequestServer() As String
            Get
                Return CType(Me("INI_FileName_RequestServer"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("bin\garmefen.ini")>  _
        Public ReadOnly Property INI_FileName_WebReporting() As String
            Get
                Return CType(Me("INI_FileName_WebReporting"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Evolution BIC Request Server 2.0")>  _
        Public ReadOnly Property ServiceName_RequestServer() As String
            Get
                Return CType(Me("ServiceName_RequestServer"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("bicevorqsrv.log")>  _
        Public ReadOnly Property Log_FileName_RequestServer() As String
            Get
                Return CType(Me("Log_FileName_RequestServer"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("BICEvolution.Application")>  _
        Public ReadOnly Property COMName_Engine() As String
            Get
                Return CType(Me("COMName_Engine"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Evolution BIC Security Manager 1.0")>  _
        Public ReadOnly Property DisplayName_SecurityManager() As String
            Get
                Return CType(Me("DisplayName_SecurityManager"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("garmefen.ini")>  _
        Public ReadOnly Property INI_FileName_SecurityManager() As String
            Get
                Return CType(Me("INI_FileName_SecurityManager"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public ReadOnly Property ShowChangePassword() As Boolean
            Get
                Return CType(Me("ShowChangePassword"),Boolean)
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property ReportSortField() As String
            Get
                Return CType(Me("ReportSortField"),String)
            End Get
            Set
                Me("ReportSortField") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property ReportSortDesc() As String
            Get
                Return CType(Me("ReportSortDesc"),String)
            End Get
            Set
                Me("ReportSortDesc") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public ReadOnly Property ShowManagerUsers() As Boolean
            Get
                Return CType(Me("ShowManagerUsers"),Boolean)
            End Get
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.EldaTra.My.MySettings
            Get
                Return Global.EldaTra.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
