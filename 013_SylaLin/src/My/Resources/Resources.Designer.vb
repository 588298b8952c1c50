Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SylaLin.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property App_Active() As String
            Get
                Return ResourceManager.GetString("App_Active", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property App_Folders() As String
            Get
                Return ResourceManager.GetString("App_Folders", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property App_Page() As String
            Get
                Return ResourceManager.GetString("App_Page", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property App_PleaseWait() As String
            Get
                Return ResourceManager.GetString("App_PleaseWait", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property App_Preparing_Data() As String
            Get
                Return ResourceManager.GetString("App_Preparing_Data", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property App_Trail() As String
            Get
                Return ResourceManager.GetString("App_Trail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AuditRemarks_Delete() As String
            Get
                Return ResourceManager.GetString("AuditRemarks_Delete", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AuditRemarks_FromTo() As String
            Get
                Return ResourceManager.GetString("AuditRemarks_FromTo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCaptionCancel() As String
            Get
                Return ResourceManager.GetString("ButtonCaptionCancel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCaptionClose() As String
            Get
                Return ResourceManager.GetString("ButtonCaptionClose", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property clsGrid_Cap_PageCount() As String
            Get
                Return ResourceManager.GetString("clsGrid_Cap_PageCount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property clsGrid_Cap_Path() As String
            Get
                Return ResourceManager.GetString("clsGrid_Cap_Path", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Default_Text() As String
            Get
                Return ResourceManager.GetString("Default_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Deleting_FilesFolders() As String
            Get
                Return ResourceManager.GetString("Deleting_FilesFolders", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Melranex_RootNode() As String
            Get
                Return ResourceManager.GetString("Melranex_RootNode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileNotFound1() As String
            Get
                Return ResourceManager.GetString("FileNotFound1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileNotFound2() As String
            Get
                Return ResourceManager.GetString("FileNotFound2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FolderSearch() As String
            Get
                Return ResourceManager.GetString("FolderSearch", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property highlight_green() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("highlight_green", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property highlight_yellow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("highlight_yellow", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property icon_cross() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_cross", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NewLineSprtr() As String
            Get
                Return ResourceManager.GetString("NewLineSprtr", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property OCR_cursor2() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("OCR_cursor2", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property plusgreen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plusgreen", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Scan_PageSkipMsg() As String
            Get
                Return ResourceManager.GetString("Scan_PageSkipMsg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_bstDoc_Caption() As String
            Get
                Return ResourceManager.GetString("Scanner_bstDoc_Caption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_btnApplyToAll_Text() As String
            Get
                Return ResourceManager.GetString("Scanner_btnApplyToAll_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_btnApplyToAll_Text1() As String
            Get
                Return ResourceManager.GetString("Scanner_btnApplyToAll_Text1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_btnClose_Text() As String
            Get
                Return ResourceManager.GetString("Scanner_btnClose_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_btnClose_Text1() As String
            Get
                Return ResourceManager.GetString("Scanner_btnClose_Text1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_btnOptBatch_Text() As String
            Get
                Return ResourceManager.GetString("Scanner_btnOptBatch_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_btnoptBatch_text1() As String
            Get
                Return ResourceManager.GetString("Scanner_btnoptBatch_text1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_btnScan_text() As String
            Get
                Return ResourceManager.GetString("Scanner_btnScan_text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_btnScan_Text1() As String
            Get
                Return ResourceManager.GetString("Scanner_btnScan_Text1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_btnSimImport_Text1() As String
            Get
                Return ResourceManager.GetString("Scanner_btnSimImport_Text1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_Cut() As String
            Get
                Return ResourceManager.GetString("Scanner_Cut", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_blue() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_blue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_Bright() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_Bright", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_BW() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_BW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_clr() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_clr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_contra() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_contra", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtChanges_act_crop() As String
            Get
                Return ResourceManager.GetString("Scanner_dtChanges_act_crop", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_delblnkpg() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_delblnkpg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_deldoc() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_deldoc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_delEnd() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_delEnd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_delpg() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_delpg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_deskew() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_deskew", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_despeck() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_despeck", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_dilate() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_dilate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_edgefill() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_edgefill", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_erase() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_erase", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_erode() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_erode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_Gamma() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_Gamma", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_gray() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_gray", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_green() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_green", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_highlight() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_highlight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_mrgnxt() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_mrgnxt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_MrgPrev() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_MrgPrev", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtChanges_act_negate() As String
            Get
                Return ResourceManager.GetString("Scanner_dtChanges_act_negate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_red() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_red", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_removepunchholes() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_removepunchholes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_rescanIns() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_rescanIns", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_rescanreplace() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_rescanreplace", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_rescanreplacefst() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_rescanreplacefst", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_rmvbrdr() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_rmvbrdr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_rotateleft() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_rotateleft", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_rotateright() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_rotateright", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_scanmore() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_scanmore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtchanges_act_split() As String
            Get
                Return ResourceManager.GetString("Scanner_dtchanges_act_split", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_dtview_DATATYPE() As String
            Get
                Return ResourceManager.GetString("Scanner_dtview_DATATYPE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_ErrMsg() As String
            Get
                Return ResourceManager.GetString("Scanner_ErrMsg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_form_cap() As String
            Get
                Return ResourceManager.GetString("Scanner_form_cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_PaperSize_A0() As String
            Get
                Return ResourceManager.GetString("Scanner_PaperSize_A0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_PaperSize_A1() As String
            Get
                Return ResourceManager.GetString("Scanner_PaperSize_A1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_PaperSize_A2() As String
            Get
                Return ResourceManager.GetString("Scanner_PaperSize_A2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_PaperSize_A3() As String
            Get
                Return ResourceManager.GetString("Scanner_PaperSize_A3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_PaperSize_A4() As String
            Get
                Return ResourceManager.GetString("Scanner_PaperSize_A4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_PaperSize_A5() As String
            Get
                Return ResourceManager.GetString("Scanner_PaperSize_A5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_PaperSize_Auto() As String
            Get
                Return ResourceManager.GetString("Scanner_PaperSize_Auto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_PaperSize_B4() As String
            Get
                Return ResourceManager.GetString("Scanner_PaperSize_B4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_PaperSize_B5() As String
            Get
                Return ResourceManager.GetString("Scanner_PaperSize_B5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_PaperSize_B6() As String
            Get
                Return ResourceManager.GetString("Scanner_PaperSize_B6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_PaperSize_US_Exec() As String
            Get
                Return ResourceManager.GetString("Scanner_PaperSize_US_Exec", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_PaperSize_US_Ledger() As String
            Get
                Return ResourceManager.GetString("Scanner_PaperSize_US_Ledger", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_PaperSize_US_legal() As String
            Get
                Return ResourceManager.GetString("Scanner_PaperSize_US_legal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_PaperSize_US_ltr() As String
            Get
                Return ResourceManager.GetString("Scanner_PaperSize_US_ltr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_Paste() As String
            Get
                Return ResourceManager.GetString("Scanner_Paste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_Quality_Best() As String
            Get
                Return ResourceManager.GetString("Scanner_Quality_Best", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_Quality_Better() As String
            Get
                Return ResourceManager.GetString("Scanner_Quality_Better", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_Quality_Fast() As String
            Get
                Return ResourceManager.GetString("Scanner_Quality_Fast", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_Quality_Good() As String
            Get
                Return ResourceManager.GetString("Scanner_Quality_Good", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_Quality_Normal() As String
            Get
                Return ResourceManager.GetString("Scanner_Quality_Normal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_RibbonPagePg_Text() As String
            Get
                Return ResourceManager.GetString("Scanner_RibbonPagePg_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_ScanMode_BW() As String
            Get
                Return ResourceManager.GetString("Scanner_ScanMode_BW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_ScanMode_Color() As String
            Get
                Return ResourceManager.GetString("Scanner_ScanMode_Color", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_ScanMode_Gray() As String
            Get
                Return ResourceManager.GetString("Scanner_ScanMode_Gray", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_strDefFileNm() As String
            Get
                Return ResourceManager.GetString("Scanner_strDefFileNm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_txtBatAutoName_Text1() As String
            Get
                Return ResourceManager.GetString("Scanner_txtBatAutoName_Text1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_txtBatFlSep_Text1() As String
            Get
                Return ResourceManager.GetString("Scanner_txtBatFlSep_Text1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_txtBatFlSep_Text2() As String
            Get
                Return ResourceManager.GetString("Scanner_txtBatFlSep_Text2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_txtBatFlSep_Text3() As String
            Get
                Return ResourceManager.GetString("Scanner_txtBatFlSep_Text3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_txtBatFlSep_Text4() As String
            Get
                Return ResourceManager.GetString("Scanner_txtBatFlSep_Text4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_txtBatFlSep_Text5() As String
            Get
                Return ResourceManager.GetString("Scanner_txtBatFlSep_Text5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scanner_txtSimFlNm_Text1() As String
            Get
                Return ResourceManager.GetString("Scanner_txtSimFlNm_Text1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Section_Cap_ID() As String
            Get
                Return ResourceManager.GetString("Section_Cap_ID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Section_Cap_Name() As String
            Get
                Return ResourceManager.GetString("Section_Cap_Name", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SpaceSprtr() As String
            Get
                Return ResourceManager.GetString("SpaceSprtr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Thumbnail_Hint() As String
            Get
                Return ResourceManager.GetString("Thumbnail_Hint", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Thumbnail_Text() As String
            Get
                Return ResourceManager.GetString("Thumbnail_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property trvscanjobs_Node1() As String
            Get
                Return ResourceManager.GetString("trvscanjobs_Node1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property trvscanjobs_Node2() As String
            Get
                Return ResourceManager.GetString("trvscanjobs_Node2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property trvscanjobs_Node3() As String
            Get
                Return ResourceManager.GetString("trvscanjobs_Node3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property trvscanjobs_node4() As String
            Get
                Return ResourceManager.GetString("trvscanjobs_node4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property trvscanjobs_node5() As String
            Get
                Return ResourceManager.GetString("trvscanjobs_node5", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
