Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("dvUserDefaults.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property BtnCap_Apply() As String
            Get
                Return ResourceManager.GetString("BtnCap_Apply", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property BtnCap_save() As String
            Get
                Return ResourceManager.GetString("BtnCap_save", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lnkCap_Load() As String
            Get
                Return ResourceManager.GetString("lnkCap_Load", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lnkCap_Reset() As String
            Get
                Return ResourceManager.GetString("lnkCap_Reset", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property M1() As String
            Get
                Return ResourceManager.GetString("M1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property M2() As String
            Get
                Return ResourceManager.GetString("M2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property M3() As String
            Get
                Return ResourceManager.GetString("M3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property M4() As String
            Get
                Return ResourceManager.GetString("M4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property M5() As String
            Get
                Return ResourceManager.GetString("M5", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property M6() As String
            Get
                Return ResourceManager.GetString("M6", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Users() As String
            Get
                Return ResourceManager.GetString("Users", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
