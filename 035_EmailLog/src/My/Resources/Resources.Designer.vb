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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EmailLog.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property Msg1() As String
            Get
                Return ResourceManager.GetString("Msg1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EmailFrom() As String
            Get
                Return ResourceManager.GetString("EmailFrom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _To() As String
            Get
                Return ResourceManager.GetString("To", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BCC() As String
            Get
                Return ResourceManager.GetString("BCC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CC() As String
            Get
                Return ResourceManager.GetString("CC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Subject() As String
            Get
                Return ResourceManager.GetString("Subject", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SentDate() As String
            Get
                Return ResourceManager.GetString("SentDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Message() As String
            Get
                Return ResourceManager.GetString("Message", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _Error() As String
            Get
                Return ResourceManager.GetString("Error", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FromEmail() As String
            Get
                Return ResourceManager.GetString("FromEmail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property User() As String
            Get
                Return ResourceManager.GetString("User", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FromName() As String
            Get
                Return ResourceManager.GetString("FromName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EmailTemp() As String
            Get
                Return ResourceManager.GetString("EmailTemp", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
