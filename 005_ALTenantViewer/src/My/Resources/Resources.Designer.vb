Option Strict On
Option Explicit On


Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ALTenantViewer.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property BTNCANCEL() As String
            Get
                Return ResourceManager.GetString("BTNCANCEL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BTNCLOSE() As String
            Get
                Return ResourceManager.GetString("BTNCLOSE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BTNDELETE() As String
            Get
                Return ResourceManager.GetString("BTNDELETE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BTNREPOS1() As String
            Get
                Return ResourceManager.GetString("BTNREPOS1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BTNREPOS2() As String
            Get
                Return ResourceManager.GetString("BTNREPOS2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BTNSAVE() As String
            Get
                Return ResourceManager.GetString("BTNSAVE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property COL_CONNTYPENAME() As String
            Get
                Return ResourceManager.GetString("COL_CONNTYPENAME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property COL_DBCATALOG() As String
            Get
                Return ResourceManager.GetString("COL_DBCATALOG", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property COL_DBSERVER() As String
            Get
                Return ResourceManager.GetString("COL_DBSERVER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property COL_PSWD_NOACCESS() As String
            Get
                Return ResourceManager.GetString("COL_PSWD_NOACCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property COL_TENANTNAME() As String
            Get
                Return ResourceManager.GetString("COL_TENANTNAME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property COL_UID() As String
            Get
                Return ResourceManager.GetString("COL_UID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FORM_HEADER_TEXT() As String
            Get
                Return ResourceManager.GetString("FORM_HEADER_TEXT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FORM_HEADER_TEXT1() As String
            Get
                Return ResourceManager.GetString("FORM_HEADER_TEXT1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GENERAL_MESSAGE_HEADER() As String
            Get
                Return ResourceManager.GetString("GENERAL_MESSAGE_HEADER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property METADATA_PATH_NOT_SUPPLIED() As String
            Get
                Return ResourceManager.GetString("METADATA_PATH_NOT_SUPPLIED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSGDELETEHEADER() As String
            Get
                Return ResourceManager.GetString("MSGDELETEHEADER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSGDELETETEXT() As String
            Get
                Return ResourceManager.GetString("MSGDELETETEXT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TenantViewer() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TenantViewer", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property
        
    End Module
End Namespace
