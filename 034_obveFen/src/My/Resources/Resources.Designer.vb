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

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("obveFen.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AESproname() As String
            Get
                Return ResourceManager.GetString("AESproname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property App_PleaseWait() As String
            Get
                Return ResourceManager.GetString("App_PleaseWait", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCaptionAdd() As String
            Get
                Return ResourceManager.GetString("ButtonCaptionAdd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DVEmailJOb() As String
            Get
                Return ResourceManager.GetString("DVEmailJOb", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAutoEmail_FileFoldername() As String
            Get
                Return ResourceManager.GetString("frmAutoEmail_FileFoldername", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
