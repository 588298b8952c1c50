Option Strict On
Option Explicit On

Namespace My.Resources

'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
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
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("dvWFHistory.Resources", GetType(Resources).Assembly)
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
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            resourceCulture = value
        End Set
    End Property

    Friend ReadOnly Property A102() As String
        Get
            Return ResourceManager.GetString("A102", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property A201() As String
        Get
            Return ResourceManager.GetString("A201", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property App_PleaseWait() As String
        Get
            Return ResourceManager.GetString("App_PleaseWait", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Certificate() As String
        Get
            Return ResourceManager.GetString("Certificate", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property CertifyMethod0() As String
        Get
            Return ResourceManager.GetString("CertifyMethod0", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property CertifyMethod1() As String
        Get
            Return ResourceManager.GetString("CertifyMethod1", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property CertifyMethod2() As String
        Get
            Return ResourceManager.GetString("CertifyMethod2", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property clsGrid_Cap_CertID() As String
        Get
            Return ResourceManager.GetString("clsGrid_Cap_CertID", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property clsGrid_Cap_Location() As String
        Get
            Return ResourceManager.GetString("clsGrid_Cap_Location", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property clsGrid_Cap_Reason() As String
        Get
            Return ResourceManager.GetString("clsGrid_Cap_Reason", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property clsGrid_Cap_Version() As String
        Get
            Return ResourceManager.GetString("clsGrid_Cap_Version", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property clsGrid_UserName() As String
        Get
            Return ResourceManager.GetString("clsGrid_UserName", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property DateAndTime() As String
        Get
            Return ResourceManager.GetString("DateAndTime", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Grid_Cap_CertifyMethod() As String
        Get
            Return ResourceManager.GetString("Grid_Cap_CertifyMethod", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property Grid_Cap_Fname() As String
        Get
            Return ResourceManager.GetString("Grid_Cap_Fname", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property M1() As String
        Get
            Return ResourceManager.GetString("M1", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property M2() As String
        Get
            Return ResourceManager.GetString("M2", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property M3() As String
        Get
            Return ResourceManager.GetString("M3", resourceCulture)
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

    Friend ReadOnly Property WFCap_Delegation() As String
        Get
            Return ResourceManager.GetString("WFCap_Delegation", resourceCulture)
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

    Friend ReadOnly Property WFCap_Initiators1() As String
        Get
            Return ResourceManager.GetString("WFCap_Initiators1", resourceCulture)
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

    Friend ReadOnly Property WFCap_Relate() As String
        Get
            Return ResourceManager.GetString("WFCap_Relate", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property WFCap_ReqPwd() As String
        Get
            Return ResourceManager.GetString("WFCap_ReqPwd", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property WFCap_Section() As String
        Get
            Return ResourceManager.GetString("WFCap_Section", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property WFCap_Security() As String
        Get
            Return ResourceManager.GetString("WFCap_Security", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property WFCap_ShortcutTo() As String
        Get
            Return ResourceManager.GetString("WFCap_ShortcutTo", resourceCulture)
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
End Module
End Namespace
