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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("dvWorkflow.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property App_PleaseWait() As String
            Get
                Return ResourceManager.GetString("App_PleaseWait", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CompletesWF() As String
            Get
                Return ResourceManager.GetString("CompletesWF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CreateWF() As String
            Get
                Return ResourceManager.GetString("CreateWF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Criteria_Contains() As String
            Get
                Return ResourceManager.GetString("Criteria_Contains", resourceCulture)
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

        Friend ReadOnly Property EditWF() As String
            Get
                Return ResourceManager.GetString("EditWF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Instructions() As String
            Get
                Return ResourceManager.GetString("Instructions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LocationDeleted() As String
            Get
                Return ResourceManager.GetString("LocationDeleted", resourceCulture)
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

        Friend ReadOnly Property Transition() As String
            Get
                Return ResourceManager.GetString("Transition", resourceCulture)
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

        Friend ReadOnly Property WFCap_CreatedBy() As String
            Get
                Return ResourceManager.GetString("WFCap_CreatedBy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Description() As String
            Get
                Return ResourceManager.GetString("WFCap_Description", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Dueby() As String
            Get
                Return ResourceManager.GetString("WFCap_Dueby", resourceCulture)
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

        Friend ReadOnly Property WFCap_ReqPwd() As String
            Get
                Return ResourceManager.GetString("WFCap_ReqPwd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_StepName() As String
            Get
                Return ResourceManager.GetString("WFCap_StepName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Valid() As String
            Get
                Return ResourceManager.GetString("WFCap_Valid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFCap_Workflow() As String
            Get
                Return ResourceManager.GetString("WFCap_Workflow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFEditStep() As String
            Get
                Return ResourceManager.GetString("WFEditStep", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFEndText() As String
            Get
                Return ResourceManager.GetString("WFEndText", resourceCulture)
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

        Friend ReadOnly Property WF_AnyXParticipants() As String
            Get
                Return ResourceManager.GetString("WF_AnyXParticipants", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WFdesign_msg1() As String
            Get
                Return ResourceManager.GetString("WFdesign_msg1", resourceCulture)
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

        Friend ReadOnly Property Workflow() As String
            Get
                Return ResourceManager.GetString("Workflow", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipStep_AutoTransition() As String
            Get
                Return ResourceManager.GetString("tipStep_AutoTransition", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipStep_AutoTransitionVal0() As String
            Get
                Return ResourceManager.GetString("tipStep_AutoTransitionVal0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipStep_AutoTransitionVal1() As String
            Get
                Return ResourceManager.GetString("tipStep_AutoTransitionVal1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipStep_AutoTransitionVal2() As String
            Get
                Return ResourceManager.GetString("tipStep_AutoTransitionVal2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipStep_DueTime() As String
            Get
                Return ResourceManager.GetString("tipStep_DueTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipStep_None() As String
            Get
                Return ResourceManager.GetString("tipStep_None", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipStep_Notification() As String
            Get
                Return ResourceManager.GetString("tipStep_Notification", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipStep_NotificationValAfter() As String
            Get
                Return ResourceManager.GetString("tipStep_NotificationValAfter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipStep_NotificationValBefore() As String
            Get
                Return ResourceManager.GetString("tipStep_NotificationValBefore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipStep_NotificationValBoth() As String
            Get
                Return ResourceManager.GetString("tipStep_NotificationValBoth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipStep_Participants() As String
            Get
                Return ResourceManager.GetString("tipStep_Participants", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipStep_WFCancelled() As String
            Get
                Return ResourceManager.GetString("tipStep_WFCancelled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipTrans_Changes() As String
            Get
                Return ResourceManager.GetString("tipTrans_Changes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipTrans_Changes1() As String
            Get
                Return ResourceManager.GetString("tipTrans_Changes1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipTrans_Changes2() As String
            Get
                Return ResourceManager.GetString("tipTrans_Changes2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipTrans_Changes3() As String
            Get
                Return ResourceManager.GetString("tipTrans_Changes3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipTrans_Changes4() As String
            Get
                Return ResourceManager.GetString("tipTrans_Changes4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipTrans_Changes5() As String
            Get
                Return ResourceManager.GetString("tipTrans_Changes5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipTrans_Changes6() As String
            Get
                Return ResourceManager.GetString("tipTrans_Changes6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipTrans_Changes7() As String
            Get
                Return ResourceManager.GetString("tipTrans_Changes7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipTrans_Changes8() As String
            Get
                Return ResourceManager.GetString("tipTrans_Changes8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipTrans_Changes9() As String
            Get
                Return ResourceManager.GetString("tipTrans_Changes9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipTrans_No() As String
            Get
                Return ResourceManager.GetString("tipTrans_No", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipTrans_Notifications() As String
            Get
                Return ResourceManager.GetString("tipTrans_Notifications", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipTrans_Password() As String
            Get
                Return ResourceManager.GetString("tipTrans_Password", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipTrans_PerformedBy() As String
            Get
                Return ResourceManager.GetString("tipTrans_PerformedBy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipTrans_PerformedByVal1() As String
            Get
                Return ResourceManager.GetString("tipTrans_PerformedByVal1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipTrans_PerformedByVal2() As String
            Get
                Return ResourceManager.GetString("tipTrans_PerformedByVal2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipTrans_PerformedByVal3() As String
            Get
                Return ResourceManager.GetString("tipTrans_PerformedByVal3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipTrans_Yes() As String
            Get
                Return ResourceManager.GetString("tipTrans_Yes", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipWF_Initiators() As String
            Get
                Return ResourceManager.GetString("tipWF_Initiators", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipWF_Managers() As String
            Get
                Return ResourceManager.GetString("tipWF_Managers", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipWF_Trigger() As String
            Get
                Return ResourceManager.GetString("tipWF_Trigger", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipWF_TriggerVal1() As String
            Get
                Return ResourceManager.GetString("tipWF_TriggerVal1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipWF_TriggerVal2() As String
            Get
                Return ResourceManager.GetString("tipWF_TriggerVal2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipWF_TriggerVal3() As String
            Get
                Return ResourceManager.GetString("tipWF_TriggerVal3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tipWF_Workflow() As String
            Get
                Return ResourceManager.GetString("tipWF_Workflow", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
