Option Strict On
Option Explicit On


Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("JalteVik.Resources", GetType(Resources).Assembly)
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
        
        Friend ReadOnly Property _32_accountants_pack_report() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_32_accountants_pack_report", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property _32_report() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_32_report", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property BTNCLOSE() As String
            Get
                Return ResourceManager.GetString("BTNCLOSE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FILE_CLOSE() As String
            Get
                Return ResourceManager.GetString("FILE_CLOSE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FILE_MENU_TEXT() As String
            Get
                Return ResourceManager.GetString("FILE_MENU_TEXT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FORM_CAPTION() As String
            Get
                Return ResourceManager.GetString("FORM_CAPTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GENERAL_ERROR() As String
            Get
                Return ResourceManager.GetString("GENERAL_ERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GENERAL_MESSAGE_HEADER() As String
            Get
                Return ResourceManager.GetString("GENERAL_MESSAGE_HEADER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HELP_ABOUT() As String
            Get
                Return ResourceManager.GetString("HELP_ABOUT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HELP_CONTENTS() As String
            Get
                Return ResourceManager.GetString("HELP_CONTENTS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HELP_FILE_NOT_FOUND() As String
            Get
                Return ResourceManager.GetString("HELP_FILE_NOT_FOUND", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property HELP_MENU_TEXT() As String
            Get
                Return ResourceManager.GetString("HELP_MENU_TEXT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LBLOBJECT() As String
            Get
                Return ResourceManager.GetString("LBLOBJECT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LBLSCOPE() As String
            Get
                Return ResourceManager.GetString("LBLSCOPE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NO_ITEM_SELECTED() As String
            Get
                Return ResourceManager.GetString("NO_ITEM_SELECTED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NO_PARAMETERS() As String
            Get
                Return ResourceManager.GetString("NO_PARAMETERS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TENANT_LIST_HEADER() As String
            Get
                Return ResourceManager.GetString("TENANT_LIST_HEADER", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
