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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("dvDocID.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property AppIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("AppIcon", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Cabinetname() As String
            Get
                Return ResourceManager.GetString("Cabinetname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Counterposition() As String
            Get
                Return ResourceManager.GetString("Counterposition", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cust_num() As String
            Get
                Return ResourceManager.GetString("Cust_num", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cust_text() As String
            Get
                Return ResourceManager.GetString("cust_text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrMsg1() As String
            Get
                Return ResourceManager.GetString("ErrMsg1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrMsg2() As String
            Get
                Return ResourceManager.GetString("ErrMsg2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrMsg3() As String
            Get
                Return ResourceManager.GetString("ErrMsg3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrMsg5() As String
            Get
                Return ResourceManager.GetString("ErrMsg5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Firstlevelfolder() As String
            Get
                Return ResourceManager.GetString("Firstlevelfolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Global_counter() As String
            Get
                Return ResourceManager.GetString("Global_counter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Parentfolder() As String
            Get
                Return ResourceManager.GetString("Parentfolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property txtStatic_text() As String
            Get
                Return ResourceManager.GetString("txtStatic_text", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
