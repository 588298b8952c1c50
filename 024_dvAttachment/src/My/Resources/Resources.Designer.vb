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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("dvAttachment.Resources", GetType(Resources).Assembly)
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
        
        Friend ReadOnly Property ButtonCaptionAdd() As String
            Get
                Return ResourceManager.GetString("ButtonCaptionAdd", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Document() As String
            Get
                Return ResourceManager.GetString("Document", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Folder() As String
            Get
                Return ResourceManager.GetString("Folder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Import_DialogFilter() As String
            Get
                Return ResourceManager.GetString("Import_DialogFilter", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Import_DialogTitle() As String
            Get
                Return ResourceManager.GetString("Import_DialogTitle", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LinkCaption() As String
            Get
                Return ResourceManager.GetString("LinkCaption", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property M1() As String
            Get
                Return ResourceManager.GetString("M1", resourceCulture)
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
        
        Friend ReadOnly Property M7() As String
            Get
                Return ResourceManager.GetString("M7", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property M8() As String
            Get
                Return ResourceManager.GetString("M8", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property M9() As String
            Get
                Return ResourceManager.GetString("M9", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property M10() As String
            Get
                Return ResourceManager.GetString("M10", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property M11() As String
            Get
                Return ResourceManager.GetString("M11", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SelectFile() As String
            Get
                Return ResourceManager.GetString("SelectFile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SelectFileFolders() As String
            Get
                Return ResourceManager.GetString("SelectFileFolders", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UserGroup() As String
            Get
                Return ResourceManager.GetString("UserGroup", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UserGroups() As String
            Get
                Return ResourceManager.GetString("UserGroups", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WRDocumentOwner() As String
            Get
                Return ResourceManager.GetString("WRDocumentOwner", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WRInitiatorUser() As String
            Get
                Return ResourceManager.GetString("WRInitiatorUser", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WRInitiators() As String
            Get
                Return ResourceManager.GetString("WRInitiators", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WRManager() As String
            Get
                Return ResourceManager.GetString("WRManager", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WRParticipants() As String
            Get
                Return ResourceManager.GetString("WRParticipants", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WRWatchers() As String
            Get
                Return ResourceManager.GetString("WRWatchers", resourceCulture)
            End Get
        End Property
        
    End Module
End Namespace
