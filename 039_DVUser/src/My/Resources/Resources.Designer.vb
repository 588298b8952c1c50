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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DVUser.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property Action() As String
            Get
                Return ResourceManager.GetString("Action", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AddUser() As String
            Get
                Return ResourceManager.GetString("AddUser", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AESproname() As String
            Get
                Return ResourceManager.GetString("AESproname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AESproname2() As String
            Get
                Return ResourceManager.GetString("AESproname2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AllProfiles() As String
            Get
                Return ResourceManager.GetString("AllProfiles", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property App_No() As String
            Get
                Return ResourceManager.GetString("App_No", resourceCulture)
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

        Friend ReadOnly Property App_VerifyConn() As String
            Get
                Return ResourceManager.GetString("App_VerifyConn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property App_Yes() As String
            Get
                Return ResourceManager.GetString("App_Yes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Audit_Export() As String
            Get
                Return ResourceManager.GetString("Audit_Export", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Backup_Verify() As String
            Get
                Return ResourceManager.GetString("Backup_Verify", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCaptionAdd() As String
            Get
                Return ResourceManager.GetString("ButtonCaptionAdd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCaptionApply() As String
            Get
                Return ResourceManager.GetString("ButtonCaptionApply", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCaptionCancel() As String
            Get
                Return ResourceManager.GetString("ButtonCaptionCancel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCaptionEdit() As String
            Get
                Return ResourceManager.GetString("ButtonCaptionEdit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCaptionFinish() As String
            Get
                Return ResourceManager.GetString("ButtonCaptionFinish", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCaptionNext() As String
            Get
                Return ResourceManager.GetString("ButtonCaptionNext", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCaptionSave() As String
            Get
                Return ResourceManager.GetString("ButtonCaptionSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCaptionUpdate() As String
            Get
                Return ResourceManager.GetString("ButtonCaptionUpdate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Chkmins() As String
            Get
                Return ResourceManager.GetString("Cap_Chkmins", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Database() As String
            Get
                Return ResourceManager.GetString("Cap_Database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Desc() As String
            Get
                Return ResourceManager.GetString("Cap_Desc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Field_Required() As String
            Get
                Return ResourceManager.GetString("Cap_Field_Required", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Filling() As String
            Get
                Return ResourceManager.GetString("Cap_Filling", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_IncSubfldr() As String
            Get
                Return ResourceManager.GetString("Cap_IncSubfldr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Index() As String
            Get
                Return ResourceManager.GetString("Cap_Index", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Index_Value() As String
            Get
                Return ResourceManager.GetString("Cap_Index_Value", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_IndexName() As String
            Get
                Return ResourceManager.GetString("Cap_IndexName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Location() As String
            Get
                Return ResourceManager.GetString("Cap_Location", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Name() As String
            Get
                Return ResourceManager.GetString("Cap_Name", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Property() As String
            Get
                Return ResourceManager.GetString("Cap_Property", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Remarks() As String
            Get
                Return ResourceManager.GetString("Cap_Remarks", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Rights_Newfile() As String
            Get
                Return ResourceManager.GetString("Cap_Rights_Newfile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Rights_NewFolder() As String
            Get
                Return ResourceManager.GetString("Cap_Rights_NewFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Rights_Read() As String
            Get
                Return ResourceManager.GetString("Cap_Rights_Read", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Size() As String
            Get
                Return ResourceManager.GetString("Cap_Size", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Type() As String
            Get
                Return ResourceManager.GetString("Cap_Type", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cap_Users() As String
            Get
                Return ResourceManager.GetString("Cap_Users", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Caption_DocumentID() As String
            Get
                Return ResourceManager.GetString("Caption_DocumentID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Caption_SysID() As String
            Get
                Return ResourceManager.GetString("Caption_SysID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ChkCreate_PublicLink() As String
            Get
                Return ResourceManager.GetString("ChkCreate_PublicLink", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CompletesWF() As String
            Get
                Return ResourceManager.GetString("CompletesWF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CREATEEFORM() As String
            Get
                Return ResourceManager.GetString("CREATEEFORM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CreateWF() As String
            Get
                Return ResourceManager.GetString("CreateWF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Criteria_Bcc() As String
            Get
                Return ResourceManager.GetString("Criteria_Bcc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Criteria_Body() As String
            Get
                Return ResourceManager.GetString("Criteria_Body", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Criteria_Cc() As String
            Get
                Return ResourceManager.GetString("Criteria_Cc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Criteria_Contains() As String
            Get
                Return ResourceManager.GetString("Criteria_Contains", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Criteria_EqualTo() As String
            Get
                Return ResourceManager.GetString("Criteria_EqualTo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Criteria_From_Email() As String
            Get
                Return ResourceManager.GetString("Criteria_From_Email", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Criteria_From_Name() As String
            Get
                Return ResourceManager.GetString("Criteria_From_Name", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Criteria_Is() As String
            Get
                Return ResourceManager.GetString("Criteria_Is", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Criteria_IsNot() As String
            Get
                Return ResourceManager.GetString("Criteria_IsNot", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Criteria_Received() As String
            Get
                Return ResourceManager.GetString("Criteria_Received", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Criteria_Subject() As String
            Get
                Return ResourceManager.GetString("Criteria_Subject", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Criteria_To_Email() As String
            Get
                Return ResourceManager.GetString("Criteria_To_Email", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DateFormat() As String
            Get
                Return ResourceManager.GetString("DateFormat", resourceCulture)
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

        Friend ReadOnly Property Days_Remaining() As String
            Get
                Return ResourceManager.GetString("Days_Remaining", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DeleteUserMsg() As String
            Get
                Return ResourceManager.GetString("DeleteUserMsg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DeleteUserMsg_new() As String
            Get
                Return ResourceManager.GetString("DeleteUserMsg_new", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Digicert_cert() As String
            Get
                Return ResourceManager.GetString("Digicert_cert", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Digicert_commonname() As String
            Get
                Return ResourceManager.GetString("Digicert_commonname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Digicert_CompCert() As String
            Get
                Return ResourceManager.GetString("Digicert_CompCert", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Digicert_expiry() As String
            Get
                Return ResourceManager.GetString("Digicert_expiry", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Digicert_status() As String
            Get
                Return ResourceManager.GetString("Digicert_status", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Digicert_Status1() As String
            Get
                Return ResourceManager.GetString("Digicert_Status1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Digicert_status2() As String
            Get
                Return ResourceManager.GetString("Digicert_status2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Digicert_status3() As String
            Get
                Return ResourceManager.GetString("Digicert_status3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Melranex_Trial() As String
            Get
                Return ResourceManager.GetString("Melranex_Trial", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DVEmailJOb() As String
            Get
                Return ResourceManager.GetString("DVEmailJOb", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DVSB_LogOff() As String
            Get
                Return ResourceManager.GetString("DVSB_LogOff", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DVSB_ServerManager() As String
            Get
                Return ResourceManager.GetString("DVSB_ServerManager", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dynamic_Emaild() As String
            Get
                Return ResourceManager.GetString("Dynamic_Emaild", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Dynamic_username() As String
            Get
                Return ResourceManager.GetString("Dynamic_username", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EDITEFORM() As String
            Get
                Return ResourceManager.GetString("EDITEFORM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EditWF() As String
            Get
                Return ResourceManager.GetString("EditWF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EditWorkflow() As String
            Get
                Return ResourceManager.GetString("EditWorkflow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EFormActive() As String
            Get
                Return ResourceManager.GetString("EFormActive", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EFormDesc() As String
            Get
                Return ResourceManager.GetString("EFormDesc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EFormModifiedDate() As String
            Get
                Return ResourceManager.GetString("EFormModifiedDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EFormName() As String
            Get
                Return ResourceManager.GetString("EFormName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EFormVersion() As String
            Get
                Return ResourceManager.GetString("EFormVersion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EFromCreatedDate() As String
            Get
                Return ResourceManager.GetString("EFromCreatedDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EmailCapture_EmailProfile() As String
            Get
                Return ResourceManager.GetString("EmailCapture_EmailProfile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EmailReminderJob() As String
            Get
                Return ResourceManager.GetString("EmailReminderJob", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Err_AccessDenied() As String
            Get
                Return ResourceManager.GetString("Err_AccessDenied", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Err_ConnAttempFail() As String
            Get
                Return ResourceManager.GetString("Err_ConnAttempFail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Err_ConnRefuse() As String
            Get
                Return ResourceManager.GetString("Err_ConnRefuse", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Err_FileNotExist() As String
            Get
                Return ResourceManager.GetString("Err_FileNotExist", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Err_InDownloading() As String
            Get
                Return ResourceManager.GetString("Err_InDownloading", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Err_LoginFailed() As String
            Get
                Return ResourceManager.GetString("Err_LoginFailed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Err_NetworkRelated() As String
            Get
                Return ResourceManager.GetString("Err_NetworkRelated", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Err_NetworkRequest() As String
            Get
                Return ResourceManager.GetString("Err_NetworkRequest", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Err_PathLong() As String
            Get
                Return ResourceManager.GetString("Err_PathLong", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExportFileName() As String
            Get
                Return ResourceManager.GetString("ExportFileName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_Database() As String
            Get
                Return ResourceManager.GetString("Ext_Database", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_MelranexField() As String
            Get
                Return ResourceManager.GetString("Ext_MelranexField", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_ExternalIndex() As String
            Get
                Return ResourceManager.GetString("Ext_ExternalIndex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_LookupField() As String
            Get
                Return ResourceManager.GetString("Ext_LookupField", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_prop_OtherServer() As String
            Get
                Return ResourceManager.GetString("Ext_prop_OtherServer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_prop_SqlServer() As String
            Get
                Return ResourceManager.GetString("Ext_prop_SqlServer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_RuleColumns() As String
            Get
                Return ResourceManager.GetString("Ext_RuleColumns", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_serverName() As String
            Get
                Return ResourceManager.GetString("Ext_serverName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_TestParameters() As String
            Get
                Return ResourceManager.GetString("Ext_TestParameters", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ext_TestValues() As String
            Get
                Return ResourceManager.GetString("Ext_TestValues", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Field_inherited() As String
            Get
                Return ResourceManager.GetString("Field_inherited", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileFormat_CSV() As String
            Get
                Return ResourceManager.GetString("FileFormat_CSV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileFormat_XML() As String
            Get
                Return ResourceManager.GetString("FileFormat_XML", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FirstUsers() As String
            Get
                Return ResourceManager.GetString("FirstUsers", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Folder_File_is() As String
            Get
                Return ResourceManager.GetString("Folder_File_is", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FrmActivation_Totalusers() As String
            Get
                Return ResourceManager.GetString("FrmActivation_Totalusers", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAddProfile_Default_Value() As String
            Get
                Return ResourceManager.GetString("frmAddProfile_Default_Value", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAddProp_value() As String
            Get
                Return ResourceManager.GetString("frmAddProp_value", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items1() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items10() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items11() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items12() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items13() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items14() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items15() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items16() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items17() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items17", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items18() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items18", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items19() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items19", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items2() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items20() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items20", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items21() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items21", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items22() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items22", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items23() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items23", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items24() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items24", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items25() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items26() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items26", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items27() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items27", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items28() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items28", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items29() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items29", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items3() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items30() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items30", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items31() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items31", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items32() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items32", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items33() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items33", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items34() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items34", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items35() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items35", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items36() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items36", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items37() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items37", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items38() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items38", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items39() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items39", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items4() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items5() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items6() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items7() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items8() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAudit_Events_Items9() As String
            Get
                Return ResourceManager.GetString("frmAudit_Events_Items9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAutoEmail_Attachments() As String
            Get
                Return ResourceManager.GetString("frmAutoEmail_Attachments", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAutoEmail_Bcc() As String
            Get
                Return ResourceManager.GetString("frmAutoEmail_Bcc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAutoEmail_Body() As String
            Get
                Return ResourceManager.GetString("frmAutoEmail_Body", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAutoEmail_Cc() As String
            Get
                Return ResourceManager.GetString("frmAutoEmail_Cc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAutoEmail_Date() As String
            Get
                Return ResourceManager.GetString("frmAutoEmail_Date", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAutoEmail_enabled() As String
            Get
                Return ResourceManager.GetString("frmAutoEmail_enabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAutoEmail_FileFoldername() As String
            Get
                Return ResourceManager.GetString("frmAutoEmail_FileFoldername", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAutoEmail_JobName() As String
            Get
                Return ResourceManager.GetString("frmAutoEmail_JobName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAutoEmail_LastRunDate() As String
            Get
                Return ResourceManager.GetString("frmAutoEmail_LastRunDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAutoEmail_Message() As String
            Get
                Return ResourceManager.GetString("frmAutoEmail_Message", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAutoEmail_RunAt() As String
            Get
                Return ResourceManager.GetString("frmAutoEmail_RunAt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAutoEmail_Subject() As String
            Get
                Return ResourceManager.GetString("frmAutoEmail_Subject", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAutoEmail_To() As String
            Get
                Return ResourceManager.GetString("frmAutoEmail_To", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAutoEmailSetup_FolderName() As String
            Get
                Return ResourceManager.GetString("frmAutoEmailSetup_FolderName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmChngPswd_Email_body() As String
            Get
                Return ResourceManager.GetString("frmChngPswd_Email_body", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmChngPswd_Email_footer() As String
            Get
                Return ResourceManager.GetString("frmChngPswd_Email_footer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmChngPswd_Email_Subject() As String
            Get
                Return ResourceManager.GetString("frmChngPswd_Email_Subject", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmdbchng_lblExistInstance() As String
            Get
                Return ResourceManager.GetString("frmdbchng_lblExistInstance", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDSNConnection() As String
            Get
                Return ResourceManager.GetString("frmDSNConnection", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmDynamicIndexes() As String
            Get
                Return ResourceManager.GetString("frmDynamicIndexes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailCapture_Attachmentname() As String
            Get
                Return ResourceManager.GetString("frmEmailCapture_Attachmentname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailCapture_Criteria() As String
            Get
                Return ResourceManager.GetString("frmEmailCapture_Criteria", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailCapture_ReleDesc() As String
            Get
                Return ResourceManager.GetString("frmEmailCapture_ReleDesc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailCapture_RuleName() As String
            Get
                Return ResourceManager.GetString("frmEmailCapture_RuleName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailCapture_RulePriority() As String
            Get
                Return ResourceManager.GetString("frmEmailCapture_RulePriority", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailCapture_Value() As String
            Get
                Return ResourceManager.GetString("frmEmailCapture_Value", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmErrFlList_FileName() As String
            Get
                Return ResourceManager.GetString("frmErrFlList_FileName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExtIndex_primary() As String
            Get
                Return ResourceManager.GetString("frmExtIndex_primary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmExtIndex_secondary() As String
            Get
                Return ResourceManager.GetString("frmExtIndex_secondary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmOCRSum_OCR1() As String
            Get
                Return ResourceManager.GetString("frmOCRSum_OCR1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmOCRSum_OCR2() As String
            Get
                Return ResourceManager.GetString("frmOCRSum_OCR2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmOCRSum_OCR3() As String
            Get
                Return ResourceManager.GetString("frmOCRSum_OCR3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmOCRSum_OCR4() As String
            Get
                Return ResourceManager.GetString("frmOCRSum_OCR4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmOCRSum_OCR5() As String
            Get
                Return ResourceManager.GetString("frmOCRSum_OCR5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_AM() As String
            Get
                Return ResourceManager.GetString("frmServer_AM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_Email_body() As String
            Get
                Return ResourceManager.GetString("frmServer_Email_body", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_Email_Subject() As String
            Get
                Return ResourceManager.GetString("frmServer_Email_Subject", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_Errmsg1() As String
            Get
                Return ResourceManager.GetString("frmServer_Errmsg1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_Errmsg2() As String
            Get
                Return ResourceManager.GetString("frmServer_Errmsg2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_Errmsg3() As String
            Get
                Return ResourceManager.GetString("frmServer_Errmsg3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_Errmsg4() As String
            Get
                Return ResourceManager.GetString("frmServer_Errmsg4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_Errmsg5() As String
            Get
                Return ResourceManager.GetString("frmServer_Errmsg5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_Errmsg6() As String
            Get
                Return ResourceManager.GetString("frmServer_Errmsg6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_every() As String
            Get
                Return ResourceManager.GetString("frmServer_every", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_everyday() As String
            Get
                Return ResourceManager.GetString("frmServer_everyday", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_fldr1_Description() As String
            Get
                Return ResourceManager.GetString("frmServer_fldr1_Description", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_frmAct_grpKey_Text1() As String
            Get
                Return ResourceManager.GetString("frmServer_frmAct_grpKey_Text1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_frmAct_grpKey_Text2() As String
            Get
                Return ResourceManager.GetString("frmServer_frmAct_grpKey_Text2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_frmAct_lblKey_Text() As String
            Get
                Return ResourceManager.GetString("frmServer_frmAct_lblKey_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_frmAct_lblKey_Text1() As String
            Get
                Return ResourceManager.GetString("frmServer_frmAct_lblKey_Text1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gdDocType_Col_DOCUMENT_TYPE_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_gdDocType_Col_DOCUMENT_TYPE_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gdDocType_Col_MANUFACTURER_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_gdDocType_Col_MANUFACTURER_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gdDocType_Col_PATH_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_gdDocType_Col_PATH_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvemailCapture_Description() As String
            Get
                Return ResourceManager.GetString("frmServer_gvemailCapture_Description", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvEmailCapture_Enabled() As String
            Get
                Return ResourceManager.GetString("frmServer_gvEmailCapture_Enabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvemailCapture_Name() As String
            Get
                Return ResourceManager.GetString("frmServer_gvemailCapture_Name", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvemailCapture_Type() As String
            Get
                Return ResourceManager.GetString("frmServer_gvemailCapture_Type", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvServices_ColName_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_gvServices_ColName_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvUserList_Caption1() As String
            Get
                Return ResourceManager.GetString("frmServer_gvUserList_Caption1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvUserList_Caption2() As String
            Get
                Return ResourceManager.GetString("frmServer_gvUserList_Caption2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvUserList_Caption3() As String
            Get
                Return ResourceManager.GetString("frmServer_gvUserList_Caption3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvUserList_Col0_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_gvUserList_Col0_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvUserList_Col1_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_gvUserList_Col1_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvUserList_Col2_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_gvUserList_Col2_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvUserList_Col3_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_gvUserList_Col3_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvUserList_Col4_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_gvUserList_Col4_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvUserList_Col5_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_gvUserList_Col5_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvUsers_Col_ACTIVE_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_gvUsers_Col_ACTIVE_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvUsers_Col_AUTHENTICATION_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_gvUsers_Col_AUTHENTICATION_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvUsers_Col_EMAIL_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_gvUsers_Col_EMAIL_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvUsers_Col_FULLNAME_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_gvUsers_Col_FULLNAME_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvUsers_Col_GROUPS_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_gvUsers_Col_GROUPS_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvUsers_Col_READONLY_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_gvUsers_Col_READONLY_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_gvUsers_Col_USERNAME_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_gvUsers_Col_USERNAME_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_hplnkPurchase_Text() As String
            Get
                Return ResourceManager.GetString("frmServer_hplnkPurchase_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_lblAbout_Text() As String
            Get
                Return ResourceManager.GetString("frmServer_lblAbout_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_lblIncrBackup_Text() As String
            Get
                Return ResourceManager.GetString("frmServer_lblIncrBackup_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_lblLicense_Text() As String
            Get
                Return ResourceManager.GetString("frmServer_lblLicense_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_lblMainBackup_Text() As String
            Get
                Return ResourceManager.GetString("frmServer_lblMainBackup_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_lblP12_Text() As String
            Get
                Return ResourceManager.GetString("frmServer_lblP12_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_lblP12_Text1() As String
            Get
                Return ResourceManager.GetString("frmServer_lblP12_Text1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_OCR_status1() As String
            Get
                Return ResourceManager.GetString("frmServer_OCR_status1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_OCR_status2() As String
            Get
                Return ResourceManager.GetString("frmServer_OCR_status2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_OCR_status3() As String
            Get
                Return ResourceManager.GetString("frmServer_OCR_status3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_OCR_status4() As String
            Get
                Return ResourceManager.GetString("frmServer_OCR_status4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_ofeverymonth() As String
            Get
                Return ResourceManager.GetString("frmServer_ofeverymonth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmserver_ofeveryweek() As String
            Get
                Return ResourceManager.GetString("frmserver_ofeveryweek", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_onDay() As String
            Get
                Return ResourceManager.GetString("frmServer_onDay", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_PM() As String
            Get
                Return ResourceManager.GetString("frmServer_PM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_popLogOutIn_Caption() As String
            Get
                Return ResourceManager.GetString("frmServer_popLogOutIn_Caption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_strBrowseFldr() As String
            Get
                Return ResourceManager.GetString("frmServer_strBrowseFldr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node1() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node10() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node11() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node12() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node13() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node14() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node15() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node16() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node17() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node17", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node18() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node18", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node19() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node19", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node2() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node20() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node20", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node21() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node21", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node22() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node22", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node23() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node23", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node24() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node24", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node25() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node26() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node26", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node27() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node27", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node28() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node28", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node29() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node29", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node3() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node30() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node30", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node31() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node31", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node32() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node32", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node33() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node33", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node34() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node34", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node35() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node35", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node36() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node36", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node37() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node37", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node38() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node38", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node39() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node39", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node4() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node40() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node40", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node41() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node41", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node42() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node42", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node43() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node43", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node44() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node44", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node45() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node45", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node46() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node46", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node5() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node6() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node7() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node8() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node9() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_Node9_1() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_Node9_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_NodeReport() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_NodeReport", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvLeft_ProxySetting() As String
            Get
                Return ResourceManager.GetString("frmServer_trvLeft_ProxySetting", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvRecordSeries_Col_RecSerDesc_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_trvRecordSeries_Col_RecSerDesc_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_trvRecordSeries_Col_RecSerTitle_Cap() As String
            Get
                Return ResourceManager.GetString("frmServer_trvRecordSeries_Col_RecSerTitle_Cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_txtSender_Text() As String
            Get
                Return ResourceManager.GetString("frmServer_txtSender_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_txtTO_Text() As String
            Get
                Return ResourceManager.GetString("frmServer_txtTO_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_Unregistered() As String
            Get
                Return ResourceManager.GetString("frmServer_Unregistered", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_waitdlg_msg() As String
            Get
                Return ResourceManager.GetString("frmServer_waitdlg_msg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_Waitdlgmsg11() As String
            Get
                Return ResourceManager.GetString("frmServer_Waitdlgmsg11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_ErrorMsg() As String
            Get
                Return ResourceManager.GetString("frmSetup_ErrorMsg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_Errormsg3() As String
            Get
                Return ResourceManager.GetString("frmSetup_Errormsg3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_fledialog_FileName() As String
            Get
                Return ResourceManager.GetString("frmSetup_fledialog_FileName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_lblDocsNote_Text() As String
            Get
                Return ResourceManager.GetString("frmSetup_lblDocsNote_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_lblDocsServices_summary_Text() As String
            Get
                Return ResourceManager.GetString("frmSetup_lblDocsServices_summary_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_lblExistInstance_Text() As String
            Get
                Return ResourceManager.GetString("frmSetup_lblExistInstance_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_lblLocalDrive_Text() As String
            Get
                Return ResourceManager.GetString("frmSetup_lblLocalDrive_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_lblSANote_Text() As String
            Get
                Return ResourceManager.GetString("frmSetup_lblSANote_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_lnkHideUnhidePwd_Text() As String
            Get
                Return ResourceManager.GetString("frmSetup_lnkHideUnhidePwd_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_lnkHideUnhidePwd_Text1() As String
            Get
                Return ResourceManager.GetString("frmSetup_lnkHideUnhidePwd_Text1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_sDriveDescription() As String
            Get
                Return ResourceManager.GetString("frmSetup_sDriveDescription", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_sDriveDescription1() As String
            Get
                Return ResourceManager.GetString("frmSetup_sDriveDescription1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_sDriveDescription2() As String
            Get
                Return ResourceManager.GetString("frmSetup_sDriveDescription2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_sDriveDescription3() As String
            Get
                Return ResourceManager.GetString("frmSetup_sDriveDescription3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_sDriveDescription4() As String
            Get
                Return ResourceManager.GetString("frmSetup_sDriveDescription4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_sDriveDescription5() As String
            Get
                Return ResourceManager.GetString("frmSetup_sDriveDescription5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_sDriveDescription6() As String
            Get
                Return ResourceManager.GetString("frmSetup_sDriveDescription6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_wpbackup_DescriptionText() As String
            Get
                Return ResourceManager.GetString("frmSetup_wpbackup_DescriptionText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_wpbackup_Text() As String
            Get
                Return ResourceManager.GetString("frmSetup_wpbackup_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_wpdatabase_DescriptionText() As String
            Get
                Return ResourceManager.GetString("frmSetup_wpdatabase_DescriptionText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_wpdatabase_Text() As String
            Get
                Return ResourceManager.GetString("frmSetup_wpdatabase_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_wpdocs_DescriptionText() As String
            Get
                Return ResourceManager.GetString("frmSetup_wpdocs_DescriptionText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_wpdocs_Text() As String
            Get
                Return ResourceManager.GetString("frmSetup_wpdocs_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_wpSearch_Text() As String
            Get
                Return ResourceManager.GetString("frmSetup_wpSearch_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_wpSummary_Text() As String
            Get
                Return ResourceManager.GetString("frmSetup_wpSummary_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetup_wpSummaryDescriptionText_Text() As String
            Get
                Return ResourceManager.GetString("frmSetup_wpSummaryDescriptionText_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetupSt_ErrMsg1() As String
            Get
                Return ResourceManager.GetString("frmSetupSt_ErrMsg1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetupSt_ErrMsg2() As String
            Get
                Return ResourceManager.GetString("frmSetupSt_ErrMsg2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetupSt_ErrorMsg1() As String
            Get
                Return ResourceManager.GetString("frmSetupSt_ErrorMsg1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetupSt_ErrorMsg2() As String
            Get
                Return ResourceManager.GetString("frmSetupSt_ErrorMsg2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetupSt_ErrorMsg3() As String
            Get
                Return ResourceManager.GetString("frmSetupSt_ErrorMsg3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetupSt_lblFail_Text() As String
            Get
                Return ResourceManager.GetString("frmSetupSt_lblFail_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetupSt_lblFail_Text1() As String
            Get
                Return ResourceManager.GetString("frmSetupSt_lblFail_Text1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSetupSt_lblWsearch_done_Text1() As String
            Get
                Return ResourceManager.GetString("frmSetupSt_lblWsearch_done_Text1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSQLInstNetW_gvinstances_Col_cap() As String
            Get
                Return ResourceManager.GetString("frmSQLInstNetW_gvinstances_Col_cap", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSQLInstNetW_Waitdialog_msg() As String
            Get
                Return ResourceManager.GetString("frmSQLInstNetW_Waitdialog_msg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSrvChngLogon_lblStatus_Text() As String
            Get
                Return ResourceManager.GetString("frmSrvChngLogon_lblStatus_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmTestQueryResult() As String
            Get
                Return ResourceManager.GetString("frmTestQueryResult", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmUser_txtPwd_Text() As String
            Get
                Return ResourceManager.GetString("frmUser_txtPwd_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmUserInfo_Msg1() As String
            Get
                Return ResourceManager.GetString("frmUserInfo_Msg1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmUserInfo_Msg2() As String
            Get
                Return ResourceManager.GetString("frmUserInfo_Msg2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmUserInfo_Msg3() As String
            Get
                Return ResourceManager.GetString("frmUserInfo_Msg3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmUserLog_FullName() As String
            Get
                Return ResourceManager.GetString("frmUserLog_FullName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmUserLog_Result() As String
            Get
                Return ResourceManager.GetString("frmUserLog_Result", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmUserLog_Time() As String
            Get
                Return ResourceManager.GetString("frmUserLog_Time", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmUserLog_UserName() As String
            Get
                Return ResourceManager.GetString("frmUserLog_UserName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmUsrLog_HostName() As String
            Get
                Return ResourceManager.GetString("frmUsrLog_HostName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmWinSrchInstl_ErrMsg3() As String
            Get
                Return ResourceManager.GetString("frmWinSrchInstl_ErrMsg3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmWinSrchInstl_lblText_text1() As String
            Get
                Return ResourceManager.GetString("frmWinSrchInstl_lblText_text1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Full_Text_Lbl_Disable1() As String
            Get
                Return ResourceManager.GetString("Full_Text_Lbl_Disable1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Full_Text_Lbl_Disable2() As String
            Get
                Return ResourceManager.GetString("Full_Text_Lbl_Disable2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Full_Text_Lbl_Enable1() As String
            Get
                Return ResourceManager.GetString("Full_Text_Lbl_Enable1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Full_Text_Lbl_Enable2() As String
            Get
                Return ResourceManager.GetString("Full_Text_Lbl_Enable2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FullDateFormat() As String
            Get
                Return ResourceManager.GetString("FullDateFormat", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FullDateFormat12() As String
            Get
                Return ResourceManager.GetString("FullDateFormat12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Fulltext_Service_Status() As String
            Get
                Return ResourceManager.GetString("Fulltext_Service_Status", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Grid_Cap_Actkey() As String
            Get
                Return ResourceManager.GetString("Grid_Cap_Actkey", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Grid_Cap_DateTime() As String
            Get
                Return ResourceManager.GetString("Grid_Cap_DateTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Grid_Cap_Event() As String
            Get
                Return ResourceManager.GetString("Grid_Cap_Event", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Grid_Cap_FileFolderName() As String
            Get
                Return ResourceManager.GetString("Grid_Cap_FileFolderName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Grid_Cap_FileFrom() As String
            Get
                Return ResourceManager.GetString("Grid_Cap_FileFrom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Grid_Cap_FileType() As String
            Get
                Return ResourceManager.GetString("Grid_Cap_FileType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Grid_Cap_LogonAs() As String
            Get
                Return ResourceManager.GetString("Grid_Cap_LogonAs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Grid_Cap_NoUsers() As String
            Get
                Return ResourceManager.GetString("Grid_Cap_NoUsers", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Grid_Cap_ProdType() As String
            Get
                Return ResourceManager.GetString("Grid_Cap_ProdType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Grid_Cap_Status() As String
            Get
                Return ResourceManager.GetString("Grid_Cap_Status", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Grid_Cap_UserName() As String
            Get
                Return ResourceManager.GetString("Grid_Cap_UserName", resourceCulture)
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

        Friend ReadOnly Property LocationDeleted() As String
            Get
                Return ResourceManager.GetString("LocationDeleted", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_add() As String
            Get
                Return ResourceManager.GetString("Mask_add", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_currency() As String
            Get
                Return ResourceManager.GetString("Mask_currency", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Currency_2decimal() As String
            Get
                Return ResourceManager.GetString("Mask_Currency_2decimal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Currency_3decimal() As String
            Get
                Return ResourceManager.GetString("Mask_Currency_3decimal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Currency_Int() As String
            Get
                Return ResourceManager.GetString("Mask_Currency_Int", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_decimal() As String
            Get
                Return ResourceManager.GetString("Mask_decimal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_edit() As String
            Get
                Return ResourceManager.GetString("Mask_edit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Fixedpoint() As String
            Get
                Return ResourceManager.GetString("Mask_Fixedpoint", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Fixedpoint_2decimal() As String
            Get
                Return ResourceManager.GetString("Mask_Fixedpoint_2decimal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Fixedpoint_3decimal() As String
            Get
                Return ResourceManager.GetString("Mask_Fixedpoint_3decimal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Fixedpoint_Int() As String
            Get
                Return ResourceManager.GetString("Mask_Fixedpoint_Int", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Fulldatetime_long() As String
            Get
                Return ResourceManager.GetString("Mask_Fulldatetime_long", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Fulldatetime_short() As String
            Get
                Return ResourceManager.GetString("Mask_Fulldatetime_short", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Generaldatetime_long() As String
            Get
                Return ResourceManager.GetString("Mask_Generaldatetime_long", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Generaldatetime_short() As String
            Get
                Return ResourceManager.GetString("Mask_Generaldatetime_short", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Longdate() As String
            Get
                Return ResourceManager.GetString("Mask_Longdate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Longtime() As String
            Get
                Return ResourceManager.GetString("Mask_Longtime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Monthday() As String
            Get
                Return ResourceManager.GetString("Mask_Monthday", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Number() As String
            Get
                Return ResourceManager.GetString("Mask_Number", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Number_2decimal() As String
            Get
                Return ResourceManager.GetString("Mask_Number_2decimal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Number_3decimal() As String
            Get
                Return ResourceManager.GetString("Mask_Number_3decimal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Number_Int() As String
            Get
                Return ResourceManager.GetString("Mask_Number_Int", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Percent_mode1() As String
            Get
                Return ResourceManager.GetString("Mask_Percent_mode1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Percent_mode1_2decimal() As String
            Get
                Return ResourceManager.GetString("Mask_Percent_mode1_2decimal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Percent_mode1_3decimal() As String
            Get
                Return ResourceManager.GetString("Mask_Percent_mode1_3decimal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Percent_mode1_int() As String
            Get
                Return ResourceManager.GetString("Mask_Percent_mode1_int", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Percent_mode2() As String
            Get
                Return ResourceManager.GetString("Mask_Percent_mode2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Percent_mode2_2decimal() As String
            Get
                Return ResourceManager.GetString("Mask_Percent_mode2_2decimal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Percent_mode2_3decimal() As String
            Get
                Return ResourceManager.GetString("Mask_Percent_mode2_3decimal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Percent_mode2_int() As String
            Get
                Return ResourceManager.GetString("Mask_Percent_mode2_int", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_RFC1123() As String
            Get
                Return ResourceManager.GetString("Mask_RFC1123", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Shortdate() As String
            Get
                Return ResourceManager.GetString("Mask_Shortdate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Shorttime() As String
            Get
                Return ResourceManager.GetString("Mask_Shorttime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Sortableformat() As String
            Get
                Return ResourceManager.GetString("Mask_Sortableformat", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_UniversalDatetime() As String
            Get
                Return ResourceManager.GetString("Mask_UniversalDatetime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mask_Yearmonth() As String
            Get
                Return ResourceManager.GetString("Mask_Yearmonth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoExtention() As String
            Get
                Return ResourceManager.GetString("NoExtention", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Notify_Tooltip_Ent() As String
            Get
                Return ResourceManager.GetString("Notify_Tooltip_Ent", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Notify_Tooltip_SB() As String
            Get
                Return ResourceManager.GetString("Notify_Tooltip_SB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OCR_Not_Activate() As String
            Get
                Return ResourceManager.GetString("OCR_Not_Activate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OUNAME() As String
            Get
                Return ResourceManager.GetString("OUNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OUPATH() As String
            Get
                Return ResourceManager.GetString("OUPATH", resourceCulture)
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

        Friend ReadOnly Property profileproperty_FromName() As String
            Get
                Return ResourceManager.GetString("profileproperty_FromName", resourceCulture)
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

        Friend ReadOnly Property Prop_CC() As String
            Get
                Return ResourceManager.GetString("Prop_CC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Prop_FromEmail() As String
            Get
                Return ResourceManager.GetString("Prop_FromEmail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Prop_FromName() As String
            Get
                Return ResourceManager.GetString("Prop_FromName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Prop_Received() As String
            Get
                Return ResourceManager.GetString("Prop_Received", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Prop_Subject() As String
            Get
                Return ResourceManager.GetString("Prop_Subject", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Prop_to() As String
            Get
                Return ResourceManager.GetString("Prop_to", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Report_Footer() As String
            Get
                Return ResourceManager.GetString("Report_Footer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReportFooter() As String
            Get
                Return ResourceManager.GetString("ReportFooter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Restore_Verify() As String
            Get
                Return ResourceManager.GetString("Restore_Verify", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServiceDesc_Email() As String
            Get
                Return ResourceManager.GetString("ServiceDesc_Email", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServiceDesc_FileServer() As String
            Get
                Return ResourceManager.GetString("ServiceDesc_FileServer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServiceDesc_Misc() As String
            Get
                Return ResourceManager.GetString("ServiceDesc_Misc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServiceDesc_OCR() As String
            Get
                Return ResourceManager.GetString("ServiceDesc_OCR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServiceStatus_Running() As String
            Get
                Return ResourceManager.GetString("ServiceStatus_Running", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServiceStatus_Stopped() As String
            Get
                Return ResourceManager.GetString("ServiceStatus_Stopped", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServiceType_Auto() As String
            Get
                Return ResourceManager.GetString("ServiceType_Auto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServiceType_Disabled() As String
            Get
                Return ResourceManager.GetString("ServiceType_Disabled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ServiceType_Manual() As String
            Get
                Return ResourceManager.GetString("ServiceType_Manual", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sql_drive_exist() As String
            Get
                Return ResourceManager.GetString("Sql_drive_exist", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sql_file_exist() As String
            Get
                Return ResourceManager.GetString("Sql_file_exist", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sql_file_exist1() As String
            Get
                Return ResourceManager.GetString("Sql_file_exist1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property StepName() As String
            Get
                Return ResourceManager.GetString("StepName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property StepTransition() As String
            Get
                Return ResourceManager.GetString("StepTransition", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property test() As String
            Get
                Return ResourceManager.GetString("test", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TEST_LoginFailed() As String
            Get
                Return ResourceManager.GetString("TEST_LoginFailed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_All() As String
            Get
                Return ResourceManager.GetString("Title_All", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_CreateIndex() As String
            Get
                Return ResourceManager.GetString("Title_CreateIndex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_CreateIndexes() As String
            Get
                Return ResourceManager.GetString("Title_CreateIndexes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_CreateProfile() As String
            Get
                Return ResourceManager.GetString("Title_CreateProfile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_EditGroup() As String
            Get
                Return ResourceManager.GetString("Title_EditGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_EditIndex() As String
            Get
                Return ResourceManager.GetString("Title_EditIndex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_EditIndexes() As String
            Get
                Return ResourceManager.GetString("Title_EditIndexes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_EditProfile() As String
            Get
                Return ResourceManager.GetString("Title_EditProfile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_EditUser() As String
            Get
                Return ResourceManager.GetString("Title_EditUser", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_ExtEditUser() As String
            Get
                Return ResourceManager.GetString("Title_ExtEditUser", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_OCRSummary() As String
            Get
                Return ResourceManager.GetString("Title_OCRSummary", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_Report_CabinetName() As String
            Get
                Return ResourceManager.GetString("Title_Report_CabinetName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_Report_CheckedOut() As String
            Get
                Return ResourceManager.GetString("Title_Report_CheckedOut", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_Report_Count() As String
            Get
                Return ResourceManager.GetString("Title_Report_Count", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_Report_DocID() As String
            Get
                Return ResourceManager.GetString("Title_Report_DocID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_Report_Extention() As String
            Get
                Return ResourceManager.GetString("Title_Report_Extention", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_Report_FileFolderName() As String
            Get
                Return ResourceManager.GetString("Title_Report_FileFolderName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_Report_FileId() As String
            Get
                Return ResourceManager.GetString("Title_Report_FileId", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_Report_FileName() As String
            Get
                Return ResourceManager.GetString("Title_Report_FileName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_Report_FilePath() As String
            Get
                Return ResourceManager.GetString("Title_Report_FilePath", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_Report_Owner() As String
            Get
                Return ResourceManager.GetString("Title_Report_Owner", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_Report_ProfileName() As String
            Get
                Return ResourceManager.GetString("Title_Report_ProfileName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_Report_PropertyName() As String
            Get
                Return ResourceManager.GetString("Title_Report_PropertyName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_Report_PropertyValue() As String
            Get
                Return ResourceManager.GetString("Title_Report_PropertyValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_SrNo() As String
            Get
                Return ResourceManager.GetString("Title_SrNo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_TotalNotMarkedOCT() As String
            Get
                Return ResourceManager.GetString("Title_TotalNotMarkedOCT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_TotalOCRed() As String
            Get
                Return ResourceManager.GetString("Title_TotalOCRed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_TotalPendingOCR() As String
            Get
                Return ResourceManager.GetString("Title_TotalPendingOCR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_TotalSkipped() As String
            Get
                Return ResourceManager.GetString("Title_TotalSkipped", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Title_VersionReport() As String
            Get
                Return ResourceManager.GetString("Title_VersionReport", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Totalcheckoutfiles() As String
            Get
                Return ResourceManager.GetString("Totalcheckoutfiles", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TotalFiles() As String
            Get
                Return ResourceManager.GetString("TotalFiles", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Transition() As String
            Get
                Return ResourceManager.GetString("Transition", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UNRAR_Error() As String
            Get
                Return ResourceManager.GetString("UNRAR_Error", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UserConfigLabel() As String
            Get
                Return ResourceManager.GetString("UserConfigLabel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UserConfigLabel1() As String
            Get
                Return ResourceManager.GetString("UserConfigLabel1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UserConfigLabel2() As String
            Get
                Return ResourceManager.GetString("UserConfigLabel2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UserType() As String
            Get
                Return ResourceManager.GetString("UserType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WaitDlgMsg_Collation() As String
            Get
                Return ResourceManager.GetString("WaitDlgMsg_Collation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WaitDlgMsg_Collation1() As String
            Get
                Return ResourceManager.GetString("WaitDlgMsg_Collation1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WaitDlgMsg1() As String
            Get
                Return ResourceManager.GetString("WaitDlgMsg1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WaitDlgMsg2() As String
            Get
                Return ResourceManager.GetString("WaitDlgMsg2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WatchFolder_CapIndxCaption() As String
            Get
                Return ResourceManager.GetString("WatchFolder_CapIndxCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WatchFolder_FileExtension() As String
            Get
                Return ResourceManager.GetString("WatchFolder_FileExtension", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Watchfolder_lblstaticIndx() As String
            Get
                Return ResourceManager.GetString("Watchfolder_lblstaticIndx", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WatchFolder_PropCaption() As String
            Get
                Return ResourceManager.GetString("WatchFolder_PropCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WF_AllParticipant() As String
            Get
                Return ResourceManager.GetString("WF_AllParticipant", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WF_AllParticipants() As String
            Get
                Return ResourceManager.GetString("WF_AllParticipants", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WF_AnyParticipants() As String
            Get
                Return ResourceManager.GetString("WF_AnyParticipants", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WF_AnyXParticipant() As String
            Get
                Return ResourceManager.GetString("WF_AnyXParticipant", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WF_AnyXParticipants() As String
            Get
                Return ResourceManager.GetString("WF_AnyXParticipants", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WF_APINulltext() As String
            Get
                Return ResourceManager.GetString("WF_APINulltext", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WF_APIUser() As String
            Get
                Return ResourceManager.GetString("WF_APIUser", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WF_Folder() As String
            Get
                Return ResourceManager.GetString("WF_Folder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WF_FolderNulltext() As String
            Get
                Return ResourceManager.GetString("WF_FolderNulltext", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WF_InitiatorNulltext() As String
            Get
                Return ResourceManager.GetString("WF_InitiatorNulltext", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WF_Profile() As String
            Get
                Return ResourceManager.GetString("WF_Profile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WF_ProfileNulltext() As String
            Get
                Return ResourceManager.GetString("WF_ProfileNulltext", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFAuditLog() As String
            Get
                Return ResourceManager.GetString("WFAuditLog", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFAuditLogDetails() As String
            Get
                Return ResourceManager.GetString("WFAuditLogDetails", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Action() As String
            Get
                Return ResourceManager.GetString("WFCap_Action", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_ActionBy() As String
            Get
                Return ResourceManager.GetString("WFCap_ActionBy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_ActionDt() As String
            Get
                Return ResourceManager.GetString("WFCap_ActionDt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_ActionName() As String
            Get
                Return ResourceManager.GetString("WFCap_ActionName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_AllowedBy() As String
            Get
                Return ResourceManager.GetString("WFCap_AllowedBy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_AssignedBy() As String
            Get
                Return ResourceManager.GetString("WFCap_AssignedBy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_AssignType() As String
            Get
                Return ResourceManager.GetString("WFCap_AssignType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_AttachDoc() As String
            Get
                Return ResourceManager.GetString("WFCap_AttachDoc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Canceled() As String
            Get
                Return ResourceManager.GetString("WFCap_Canceled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Canceledby() As String
            Get
                Return ResourceManager.GetString("WFCap_Canceledby", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Canceleddt() As String
            Get
                Return ResourceManager.GetString("WFCap_Canceleddt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Comments() As String
            Get
                Return ResourceManager.GetString("WFCap_Comments", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Completed() As String
            Get
                Return ResourceManager.GetString("WFCap_Completed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_CompletedBy() As String
            Get
                Return ResourceManager.GetString("WFCap_CompletedBy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_CompletedDt() As String
            Get
                Return ResourceManager.GetString("WFCap_CompletedDt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_CopyTo() As String
            Get
                Return ResourceManager.GetString("WFCap_CopyTo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Days() As String
            Get
                Return ResourceManager.GetString("WFCap_Days", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_DelegatedBy() As String
            Get
                Return ResourceManager.GetString("WFCap_DelegatedBy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_DelegatedTo() As String
            Get
                Return ResourceManager.GetString("WFCap_DelegatedTo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Desc() As String
            Get
                Return ResourceManager.GetString("WFCap_Desc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_DocNotes() As String
            Get
                Return ResourceManager.GetString("WFCap_DocNotes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Dueby() As String
            Get
                Return ResourceManager.GetString("WFCap_Dueby", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Flagname() As String
            Get
                Return ResourceManager.GetString("WFCap_Flagname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Index() As String
            Get
                Return ResourceManager.GetString("WFCap_Index", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_InitiateBy() As String
            Get
                Return ResourceManager.GetString("WFCap_InitiateBy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_InitiateDt() As String
            Get
                Return ResourceManager.GetString("WFCap_InitiateDt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Initiators() As String
            Get
                Return ResourceManager.GetString("WFCap_Initiators", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Instructions() As String
            Get
                Return ResourceManager.GetString("WFCap_Instructions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_LeadsToStep() As String
            Get
                Return ResourceManager.GetString("WFCap_LeadsToStep", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Managers() As String
            Get
                Return ResourceManager.GetString("WFCap_Managers", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_MoveTo() As String
            Get
                Return ResourceManager.GetString("WFCap_MoveTo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_NextStep() As String
            Get
                Return ResourceManager.GetString("WFCap_NextStep", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Participants() As String
            Get
                Return ResourceManager.GetString("WFCap_Participants", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_RefDoc() As String
            Get
                Return ResourceManager.GetString("WFCap_RefDoc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_ReqPwd() As String
            Get
                Return ResourceManager.GetString("WFCap_ReqPwd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_StartDt() As String
            Get
                Return ResourceManager.GetString("WFCap_StartDt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Step() As String
            Get
                Return ResourceManager.GetString("WFCap_Step", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_StepName() As String
            Get
                Return ResourceManager.GetString("WFCap_StepName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Steps() As String
            Get
                Return ResourceManager.GetString("WFCap_Steps", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Transition() As String
            Get
                Return ResourceManager.GetString("WFCap_Transition", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_User() As String
            Get
                Return ResourceManager.GetString("WFCap_User", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Valid() As String
            Get
                Return ResourceManager.GetString("WFCap_Valid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Watchers() As String
            Get
                Return ResourceManager.GetString("WFCap_Watchers", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_WF() As String
            Get
                Return ResourceManager.GetString("WFCap_WF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_WFDocs() As String
            Get
                Return ResourceManager.GetString("WFCap_WFDocs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_WFname() As String
            Get
                Return ResourceManager.GetString("WFCap_WFname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCaptionImageFilename() As String
            Get
                Return ResourceManager.GetString("WFCaptionImageFilename", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCaptionImageFldrname() As String
            Get
                Return ResourceManager.GetString("WFCaptionImageFldrname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFEditStep() As String
            Get
                Return ResourceManager.GetString("WFEditStep", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFMovesToStep() As String
            Get
                Return ResourceManager.GetString("WFMovesToStep", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFStartWorkflow() As String
            Get
                Return ResourceManager.GetString("WFStartWorkflow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Workflow() As String
            Get
                Return ResourceManager.GetString("Workflow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WRInitiators() As String
            Get
                Return ResourceManager.GetString("WRInitiators", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WRInitiatorUser() As String
            Get
                Return ResourceManager.GetString("WRInitiatorUser", resourceCulture)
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
