Option Strict On
Option Explicit On


Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DateDimensionBuilder.Resources", GetType(Resources).Assembly)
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
        
        Friend ReadOnly Property CreateDateDimTable() As String
            Get
                Return ResourceManager.GetString("CreateDateDimTable", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CreateDateDimTableAccpacPVS() As String
            Get
                Return ResourceManager.GetString("CreateDateDimTableAccpacPVS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CreateDateDimTableAccpacSQL() As String
            Get
                Return ResourceManager.GetString("CreateDateDimTableAccpacSQL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CreatePublicHolidayTable() As String
            Get
                Return ResourceManager.GetString("CreatePublicHolidayTable", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CreatePublicHolidayTableAccpacPervasive() As String
            Get
                Return ResourceManager.GetString("CreatePublicHolidayTableAccpacPervasive", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DateDimTableName() As String
            Get
                Return ResourceManager.GetString("DateDimTableName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PublicHolidayTableName() As String
            Get
                Return ResourceManager.GetString("PublicHolidayTableName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PublicHolidayTableNameAccpac() As String
            Get
                Return ResourceManager.GetString("PublicHolidayTableNameAccpac", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SetNonPublicHolidays() As String
            Get
                Return ResourceManager.GetString("SetNonPublicHolidays", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SetPublicHolidays() As String
            Get
                Return ResourceManager.GetString("SetPublicHolidays", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
