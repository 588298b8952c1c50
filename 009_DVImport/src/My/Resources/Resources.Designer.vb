Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DVImport.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property App_BuildingFileList_Data() As String
            Get
                Return ResourceManager.GetString("App_BuildingFileList_Data", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property App_PleaseWait() As String
            Get
                Return ResourceManager.GetString("App_PleaseWait", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property App_Processing() As String
            Get
                Return ResourceManager.GetString("App_Processing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property App_Validate_Data() As String
            Get
                Return ResourceManager.GetString("App_Validate_Data", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Files() As String
            Get
                Return ResourceManager.GetString("Files", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Folders() As String
            Get
                Return ResourceManager.GetString("Folders", resourceCulture)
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

        Friend ReadOnly Property Windows_SVI() As String
            Get
                Return ResourceManager.GetString("Windows_SVI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property clsGrid_Cap_FDesc() As String
            Get
                Return ResourceManager.GetString("clsGrid_Cap_FDesc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property clsGrid_Cap_FName() As String
            Get
                Return ResourceManager.GetString("clsGrid_Cap_FName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DuplicateMail() As String
            Get
                Return ResourceManager.GetString("DuplicateMail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CheckedOutByOther() As String
            Get
                Return ResourceManager.GetString("CheckedOutByOther", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
