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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ProfileProperty.Resources", GetType(Resources).Assembly)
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
        
        Friend ReadOnly Property AddNew() As String
            Get
                Return ResourceManager.GetString("AddNew", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property App_No() As String
            Get
                Return ResourceManager.GetString("App_No", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property App_Yes() As String
            Get
                Return ResourceManager.GetString("App_Yes", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Auditlog_entry1() As String
            Get
                Return ResourceManager.GetString("Auditlog_entry1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Auditlog_entry2() As String
            Get
                Return ResourceManager.GetString("Auditlog_entry2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Auditlog_entry3() As String
            Get
                Return ResourceManager.GetString("Auditlog_entry3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Auditlog_entry4() As String
            Get
                Return ResourceManager.GetString("Auditlog_entry4", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property cross_2_10x10() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cross_2_10x10", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property DateFormat_DD() As String
            Get
                Return ResourceManager.GetString("DateFormat_DD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DateFormat_DDD() As String
            Get
                Return ResourceManager.GetString("DateFormat_DDD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DateFormat_DDMMYYYY() As String
            Get
                Return ResourceManager.GetString("DateFormat_DDMMYYYY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DateFormat_HH() As String
            Get
                Return ResourceManager.GetString("DateFormat_HH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DateFormat_hh1() As String
            Get
                Return ResourceManager.GetString("DateFormat_hh1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DateFormat_HHmmss() As String
            Get
                Return ResourceManager.GetString("DateFormat_HHmmss", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DateFormat_hhmmsstt() As String
            Get
                Return ResourceManager.GetString("DateFormat_hhmmsstt", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DateFormat_JJJ() As String
            Get
                Return ResourceManager.GetString("DateFormat_JJJ", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DateFormat_MM() As String
            Get
                Return ResourceManager.GetString("DateFormat_MM", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DateFormat_mm1() As String
            Get
                Return ResourceManager.GetString("DateFormat_mm1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DateFormat_MMDDYYYY() As String
            Get
                Return ResourceManager.GetString("DateFormat_MMDDYYYY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DateFormat_MMM() As String
            Get
                Return ResourceManager.GetString("DateFormat_MMM", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DateFormat_ss() As String
            Get
                Return ResourceManager.GetString("DateFormat_ss", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DateFormat_tt() As String
            Get
                Return ResourceManager.GetString("DateFormat_tt", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DateFormat_YY() As String
            Get
                Return ResourceManager.GetString("DateFormat_YY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DateFormat_YYJJJ() As String
            Get
                Return ResourceManager.GetString("DateFormat_YYJJJ", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DateFormat_YYYY() As String
            Get
                Return ResourceManager.GetString("DateFormat_YYYY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DateFormat_YYYYMMDD() As String
            Get
                Return ResourceManager.GetString("DateFormat_YYYYMMDD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Dynamic_Emaild() As String
            Get
                Return ResourceManager.GetString("Dynamic_Emaild", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Dynamic_UserFullName() As String
            Get
                Return ResourceManager.GetString("Dynamic_UserFullName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Dynamic_username() As String
            Get
                Return ResourceManager.GetString("Dynamic_username", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property edit_pencil() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("edit_pencil", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Err_depindx() As String
            Get
                Return ResourceManager.GetString("Err_depindx", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Err_DuplicateValue() As String
            Get
                Return ResourceManager.GetString("Err_DuplicateValue", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Err_Insufficientrights_Static() As String
            Get
                Return ResourceManager.GetString("Err_Insufficientrights_Static", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Err_LiveDelVal() As String
            Get
                Return ResourceManager.GetString("Err_LiveDelVal", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Err_LiveVal() As String
            Get
                Return ResourceManager.GetString("Err_LiveVal", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Err_ReqFld() As String
            Get
                Return ResourceManager.GetString("Err_ReqFld", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Err_Uniqueval() As String
            Get
                Return ResourceManager.GetString("Err_Uniqueval", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Err_UniquevalMulti() As String
            Get
                Return ResourceManager.GetString("Err_UniquevalMulti", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property group_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("group_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property gvProfile_Col_PROPNM_Cap() As String
            Get
                Return ResourceManager.GetString("gvProfile_Col_PROPNM_Cap", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property gvProfile_Col_PROPVAL_Cap() As String
            Get
                Return ResourceManager.GetString("gvProfile_Col_PROPVAL_Cap", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property gvProfile_Col_RQDFLD_Cap() As String
            Get
                Return ResourceManager.GetString("gvProfile_Col_RQDFLD_Cap", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property icon_cross() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_cross", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Image1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Image1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property lkpProfile_Col0_Cap() As String
            Get
                Return ResourceManager.GetString("lkpProfile_Col0_Cap", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property lkpProfile_Col1_Cap() As String
            Get
                Return ResourceManager.GetString("lkpProfile_Col1_Cap", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MsgFolderEditRestrict() As String
            Get
                Return ResourceManager.GetString("MsgFolderEditRestrict", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property msgMetadataResctrict() As String
            Get
                Return ResourceManager.GetString("msgMetadataResctrict", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property msgPrivilege() As String
            Get
                Return ResourceManager.GetString("msgPrivilege", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property pencil_grey_10x10_new() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pencil_grey_10x10_new", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property plusgreen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plusgreen", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PP1() As String
            Get
                Return ResourceManager.GetString("PP1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PP2() As String
            Get
                Return ResourceManager.GetString("PP2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PP3() As String
            Get
                Return ResourceManager.GetString("PP3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PP4() As String
            Get
                Return ResourceManager.GetString("PP4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PP5() As String
            Get
                Return ResourceManager.GetString("PP5", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property profileproperty_Bcc() As String
            Get
                Return ResourceManager.GetString("profileproperty_Bcc", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property profileproperty_Cc() As String
            Get
                Return ResourceManager.GetString("profileproperty_Cc", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property profileproperty_date() As String
            Get
                Return ResourceManager.GetString("profileproperty_date", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property profileproperty_From() As String
            Get
                Return ResourceManager.GetString("profileproperty_From", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property profileproperty_Subject() As String
            Get
                Return ResourceManager.GetString("profileproperty_Subject", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property profileproperty_To() As String
            Get
                Return ResourceManager.GetString("profileproperty_To", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property repLkup_col1_cap() As String
            Get
                Return ResourceManager.GetString("repLkup_col1_cap", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property repLkup_col2_cap() As String
            Get
                Return ResourceManager.GetString("repLkup_col2_cap", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property strnone() As String
            Get
                Return ResourceManager.GetString("strnone", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_ReqdFld() As String
            Get
                Return ResourceManager.GetString("ToolTip_ReqdFld", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_UniqueFld() As String
            Get
                Return ResourceManager.GetString("ToolTip_UniqueFld", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property user() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("user", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
