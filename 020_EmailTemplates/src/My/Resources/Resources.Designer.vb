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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EmailTemplates.Resources", GetType(Resources).Assembly)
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
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property AppIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("AppIcon", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Category name should not be blank.
        '''</summary>
        Friend ReadOnly Property blankcat() As String
            Get
                Return ResourceManager.GetString("blankcat", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Template body should not be blank.
        '''</summary>
        Friend ReadOnly Property blankEmpTemp() As String
            Get
                Return ResourceManager.GetString("blankEmpTemp", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Recipient email should not be blank or NULL.
        '''</summary>
        Friend ReadOnly Property blankTo() As String
            Get
                Return ResourceManager.GetString("blankTo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Message body should not be blank.
        '''</summary>
        Friend ReadOnly Property blnkmsg() As String
            Get
                Return ResourceManager.GetString("blnkmsg", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Category name already exsits.
        '''</summary>
        Friend ReadOnly Property catexsits() As String
            Get
                Return ResourceManager.GetString("catexsits", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Customized message should not be blank.
        '''</summary>
        Friend ReadOnly Property CustEmtxt() As String
            Get
                Return ResourceManager.GetString("CustEmtxt", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Are you sure you want to delete selected category?.
        '''</summary>
        Friend ReadOnly Property delcat() As String
            Get
                Return ResourceManager.GetString("delcat", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Category Name already exists..
        '''</summary>
        Friend ReadOnly Property DupCat() As String
            Get
                Return ResourceManager.GetString("DupCat", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Template name already exists..
        '''</summary>
        Friend ReadOnly Property DupEmpTemp() As String
            Get
                Return ResourceManager.GetString("DupEmpTemp", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Invalid email id of client.
        '''</summary>
        Friend ReadOnly Property Invalidemail() As String
            Get
                Return ResourceManager.GetString("Invalidemail", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Please select one attribute.
        '''</summary>
        Friend ReadOnly Property Visibility() As String
            Get
                Return ResourceManager.GetString("Visibility", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
