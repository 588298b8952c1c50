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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("OpenDialog.Resources", GetType(Resources).Assembly)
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
        '''  Looks up a localized string similar to Access denied!.
        '''</summary>
        Friend ReadOnly Property Access_denied() As String
            Get
                Return ResourceManager.GetString("Access_denied", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Free Size.
        '''</summary>
        Friend ReadOnly Property Col_FreeSize() As String
            Get
                Return ResourceManager.GetString("Col_FreeSize", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Modified.
        '''</summary>
        Friend ReadOnly Property Col_Modified() As String
            Get
                Return ResourceManager.GetString("Col_Modified", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Name.
        '''</summary>
        Friend ReadOnly Property Col_Name() As String
            Get
                Return ResourceManager.GetString("Col_Name", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Size.
        '''</summary>
        Friend ReadOnly Property Col_Size() As String
            Get
                Return ResourceManager.GetString("Col_Size", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Total Size.
        '''</summary>
        Friend ReadOnly Property Col_TotalSize() As String
            Get
                Return ResourceManager.GetString("Col_TotalSize", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Type.
        '''</summary>
        Friend ReadOnly Property Col_Type() As String
            Get
                Return ResourceManager.GetString("Col_Type", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Compact Disk.
        '''</summary>
        Friend ReadOnly Property Compact_Disk() As String
            Get
                Return ResourceManager.GetString("Compact_Disk", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Create new folder.
        '''</summary>
        Friend ReadOnly Property CreateFolder() As String
            Get
                Return ResourceManager.GetString("CreateFolder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Free Space.
        '''</summary>
        Friend ReadOnly Property Disk_FreeSpace() As String
            Get
                Return ResourceManager.GetString("Disk_FreeSpace", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Disk Size.
        '''</summary>
        Friend ReadOnly Property Disk_Size() As String
            Get
                Return ResourceManager.GetString("Disk_Size", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Document.
        '''</summary>
        Friend ReadOnly Property Fillter_Document() As String
            Get
                Return ResourceManager.GetString("Fillter_Document", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to All Files (*.*).
        '''</summary>
        Friend ReadOnly Property Filter_AllFiles() As String
            Get
                Return ResourceManager.GetString("Filter_AllFiles", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to E-mail Files (*.eml).
        '''</summary>
        Friend ReadOnly Property Filter_Email() As String
            Get
                Return ResourceManager.GetString("Filter_Email", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Image Files.
        '''</summary>
        Friend ReadOnly Property Filter_Image() As String
            Get
                Return ResourceManager.GetString("Filter_Image", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Portable Document Format (*.pdf).
        '''</summary>
        Friend ReadOnly Property Filter_PDF() As String
            Get
                Return ResourceManager.GetString("Filter_PDF", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Text Files (*.txt).
        '''</summary>
        Friend ReadOnly Property Filter_Text() As String
            Get
                Return ResourceManager.GetString("Filter_Text", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Web Pages (*.htm, *.html).
        '''</summary>
        Friend ReadOnly Property Filter_WebPage() As String
            Get
                Return ResourceManager.GetString("Filter_WebPage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Local Disk.
        '''</summary>
        Friend ReadOnly Property Local_Disk() As String
            Get
                Return ResourceManager.GetString("Local_Disk", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Network Drive.
        '''</summary>
        Friend ReadOnly Property Network_Drive() As String
            Get
                Return ResourceManager.GetString("Network_Drive", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to New Folder.
        '''</summary>
        Friend ReadOnly Property new_folder() As String
            Get
                Return ResourceManager.GetString("new_folder", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to RAM Disk.
        '''</summary>
        Friend ReadOnly Property RAM_Disk() As String
            Get
                Return ResourceManager.GetString("RAM_Disk", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Removable Disk.
        '''</summary>
        Friend ReadOnly Property Removable_Disk() As String
            Get
                Return ResourceManager.GetString("Removable_Disk", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Open.
        '''</summary>
        Friend ReadOnly Property Title() As String
            Get
                Return ResourceManager.GetString("Title", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Desktop.
        '''</summary>
        Friend ReadOnly Property Windows_Desktop() As String
            Get
                Return ResourceManager.GetString("Windows_Desktop", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Entire Network.
        '''</summary>
        Friend ReadOnly Property Windows_Entire() As String
            Get
                Return ResourceManager.GetString("Windows_Entire", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to My Computer.
        '''</summary>
        Friend ReadOnly Property Windows_MyComputer() As String
            Get
                Return ResourceManager.GetString("Windows_MyComputer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to My Documents.
        '''</summary>
        Friend ReadOnly Property Windows_MyDocument() As String
            Get
                Return ResourceManager.GetString("Windows_MyDocument", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Near Me.
        '''</summary>
        Friend ReadOnly Property Windows_NearMe() As String
            Get
                Return ResourceManager.GetString("Windows_NearMe", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Network.
        '''</summary>
        Friend ReadOnly Property Windows_Network() As String
            Get
                Return ResourceManager.GetString("Windows_Network", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Places.
        '''</summary>
        Friend ReadOnly Property Windows_Places() As String
            Get
                Return ResourceManager.GetString("Windows_Places", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Links.
        '''</summary>
        Friend ReadOnly Property Windows_Shortcut() As String
            Get
                Return ResourceManager.GetString("Windows_Shortcut", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
