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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("OpenVault.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property Button_Create() As String
            Get
                Return ResourceManager.GetString("Button_Create", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Button_CreateHotkey() As String
            Get
                Return ResourceManager.GetString("Button_CreateHotkey", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Button_Open() As String
            Get
                Return ResourceManager.GetString("Button_Open", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Button_OpenHotkey() As String
            Get
                Return ResourceManager.GetString("Button_OpenHotkey", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Button_Save() As String
            Get
                Return ResourceManager.GetString("Button_Save", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Button_SaveHotkey() As String
            Get
                Return ResourceManager.GetString("Button_SaveHotkey", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Button_Select() As String
            Get
                Return ResourceManager.GetString("Button_Select", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Description() As String
            Get
                Return ResourceManager.GetString("Cap_Description", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Name() As String
            Get
                Return ResourceManager.GetString("Cap_Name", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Path() As String
            Get
                Return ResourceManager.GetString("Cap_Path", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Size() As String
            Get
                Return ResourceManager.GetString("Cap_Size", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Filter_AllFiles() As String
            Get
                Return ResourceManager.GetString("Filter_AllFiles", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Filter_Emails() As String
            Get
                Return ResourceManager.GetString("Filter_Emails", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Filter_ImageFile() As String
            Get
                Return ResourceManager.GetString("Filter_ImageFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Filter_OfficeDoc() As String
            Get
                Return ResourceManager.GetString("Filter_OfficeDoc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Filter_PDF() As String
            Get
                Return ResourceManager.GetString("Filter_PDF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Filter_TextFile() As String
            Get
                Return ResourceManager.GetString("Filter_TextFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Filter_WebPage() As String
            Get
                Return ResourceManager.GetString("Filter_WebPage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Form_Retention_Title() As String
            Get
                Return ResourceManager.GetString("Form_Retention_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OP_Search_Any() As String
            Get
                Return ResourceManager.GetString("OP_Search_Any", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Openvault_Search() As String
            Get
                Return ResourceManager.GetString("Openvault_Search", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Search_Any() As String
            Get
                Return ResourceManager.GetString("Search_Any", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Search_Crit_Eq() As String
            Get
                Return ResourceManager.GetString("Search_Crit_Eq", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Search_Crit_GT() As String
            Get
                Return ResourceManager.GetString("Search_Crit_GT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Search_Crit_IS() As String
            Get
                Return ResourceManager.GetString("Search_Crit_IS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Search_Crit_LT() As String
            Get
                Return ResourceManager.GetString("Search_Crit_LT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Search_IN() As String
            Get
                Return ResourceManager.GetString("Search_IN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Search_LastYear() As String
            Get
                Return ResourceManager.GetString("Search_LastYear", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Search_Lastmonth() As String
            Get
                Return ResourceManager.GetString("Search_Lastmonth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Search_Lastweek() As String
            Get
                Return ResourceManager.GetString("Search_Lastweek", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Search_Nextmonth() As String
            Get
                Return ResourceManager.GetString("Search_Nextmonth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Search_Nextweek() As String
            Get
                Return ResourceManager.GetString("Search_Nextweek", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Search_Nextyear() As String
            Get
                Return ResourceManager.GetString("Search_Nextyear", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Search_Thismonth() As String
            Get
                Return ResourceManager.GetString("Search_Thismonth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Search_Thisweek() As String
            Get
                Return ResourceManager.GetString("Search_Thisweek", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Search_Thisyear() As String
            Get
                Return ResourceManager.GetString("Search_Thisyear", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Search_Today() As String
            Get
                Return ResourceManager.GetString("Search_Today", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Search_Tomorrow() As String
            Get
                Return ResourceManager.GetString("Search_Tomorrow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Search_Yesterday() As String
            Get
                Return ResourceManager.GetString("Search_Yesterday", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property clsTree_DVRootNode1() As String
            Get
                Return ResourceManager.GetString("clsTree_DVRootNode1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property clsTree_DVRootNode3() As String
            Get
                Return ResourceManager.GetString("clsTree_DVRootNode3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property clsTree_DVRootNode4() As String
            Get
                Return ResourceManager.GetString("clsTree_DVRootNode4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property clsTree_DVRootNode5() As String
            Get
                Return ResourceManager.GetString("clsTree_DVRootNode5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property clsTree_DVRootNode6() As String
            Get
                Return ResourceManager.GetString("clsTree_DVRootNode6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property clsTree_DVRootNode7() As String
            Get
                Return ResourceManager.GetString("clsTree_DVRootNode7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property clsTree_DVRootNode8() As String
            Get
                Return ResourceManager.GetString("clsTree_DVRootNode8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property imgcmbDir_RootNode_Workspace() As String
            Get
                Return ResourceManager.GetString("imgcmbDir_RootNode_Workspace", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strEmpty() As String
            Get
                Return ResourceManager.GetString("strEmpty", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strModified() As String
            Get
                Return ResourceManager.GetString("strModified", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strcreated() As String
            Get
                Return ResourceManager.GetString("strcreated", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property search() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("search", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Delete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Delete", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property user() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("user", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property group_1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("group_1", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

    End Module
End Namespace
