' Declares the data shapes and enumerations of a workflow system. IWorkflow describes a workflow
' definition with its steps and two parallel sets of transition settings. IWFinstanceMaster
' describes a running instance of such a definition, linked to it by WFID. IWFuserActions records
' one action a user took, and IWFuserOptions holds a user's alert, delegation and reminder
' choices. Several enums give extra names to existing values, so different names parse to the same
' number.
#Region "Interface"

''' <summary>
''' Completion and cancellation each have a flag, a nullable date, a type and a user. Both types use
''' WFCompletion_Cancel_Type, so code must read the flag to tell which outcome a type value belongs
''' to.
''' </summary>
Public Interface IWFinstanceMaster
    Property InstanceID As Integer
    Property WFID As String
    Property WFname_Log As String
    Property DocIDs As String
    Property DocNames_Log As String
    Property Managers As String
    Property Watchers As String
    Property CurrentStep As String
    Property CurrentStepName As String
    Property TriggerType As WFTriggerType
    Property TriggeredBy As String
    ''' <summary>
    ''' Nullable, so an instance can be held without an initiation date, and likewise for the
    ''' completed and cancelled dates.
    ''' </summary>
    Property InitiateDate As Date?
    Property Completed As Boolean
    Property CompletedDate As Date?
    Property CompletionType As WFCompletion_Cancel_Type
    Property CompletedBy As String
    Property Cancelled As Boolean
    Property CancelledDate As Date?
    Property CancellationType As WFCompletion_Cancel_Type
    Property CancelledBy As String

    Property InitiatedBy_Log As String
    Property Comments As String
    Property InstanceComments As String
    'Not in table
    Property InstanceDetails As List(Of MelranexWorkflow.WFinstanceDetails)

    ''' <summary>
    ''' IWFuserActions also carries ProcessID, so a user action shares this identifier type with an
    ''' instance.
    ''' </summary>
    Property ProcessID As Integer
    Property Participants As String
    Property Priority As Boolean

End Interface
Public Interface IWFuserActions
    Property UserActionID As Integer
    Property ProcessID As Integer
    Property ActionBy As String
    Property ActionBy_Log As String
    Property ActionDate As Date?
    Property TransitionName_Log As String
    Property TransID As String
    Property Comments As String
    Property AttachDocsID As String
    Property StepName As String
    Property UserFullname As String
    Property AttachDocsName_Log As String
End Interface

Public Interface IWorkflow
    Property WFID As String
    Property WFName As String
    Property WFDesc As String
    Property AvailableProfiles As String
    Property FolderTrigger As String
    Property ProfileTrigger As String
    Property HideDocument As Boolean
    Property CreatedBy As String

    ''' <summary>
    ''' Each Trans* property has a CTrans* counterpart of the same type, as do TransDesc,
    ''' TRANSEXPORT and TRANSCONVERTTOPDF. When adding a member to one set, add its match to the
    ''' other.
    ''' </summary>
    Property TransFlagID As Integer
    Property TransCopyLoc As String
    Property TransMoveLoc As String
    Property TransDocNotes As String
    Property TransIndexIDs As String
    Property TransIndexValues As String
    Property TransSectionID As String
    Property TransSecTempID As String
    Property TransLinkLoc As String
    Property TransRelateTo As String
    Property TransRenameFile As String
    Property TransEmailTemplate As String

    Property Initiators As String
    Property Managers As String
    Property AllowEditManager As Boolean
    Property Watchers As String
    Property AllowEditWatcher As Boolean
    Property IsValid As Boolean
    'Not in table
    Property Steps As List(Of MelranexWorkflow.WFSteps)

    Property CTransFlagID As Integer
    Property CTransCopyLoc As String
    Property CTransMoveLoc As String
    Property CTransDocNotes As String
    Property CTransIndexIDs As String
    Property CTransIndexValues As String
    Property CTransSectionID As String
    Property CTransSecTempID As String
    Property CTransLinkLoc As String
    Property CTransRelateTo As String
    Property CTransRenameFile As String
    Property CTransEmailTemplate As String

    Property TransDesc As String
    Property CTransDesc As String
    Property TRANSEXPORT As String
    Property CTRANSEXPORT As String
    Property WFLOCATIONSIZE As String
    Property USEDESIGNER As Boolean
    Property APPENDCOMMENTS As Boolean
    Property TRANSCONVERTTOPDF As Boolean
    Property CTRANSCONVERTTOPDF As Boolean
    Property DONOTSENDEMAIL As Boolean
End Interface
Public Interface IWFuserOptions
    Property UserID As String
    ''' <summary>
    ''' With the implicit enum numbering, Immediate = 0, Daily = 1 and Weekly = 2.
    ''' </summary>
    Property FrequencyType As WFFrequencyType
    Property FrequencyDay As WFFrequencyDay
    Property FrequencyTime As DateTime?
    Property NewTaskToMe As Boolean
    Property TaskOverdueToMe As Boolean
    Property WFAssignedToMeCancelled As Boolean
    Property WFInitiatedCompleted As Boolean
    Property WFInitiatedAllEvents As Boolean
    Property WFManageCompleted As Boolean
    Property WFManageAllEvents As Boolean
    Property DelegatedTo As String
    Property DlgFromDate As Date?
    Property DlgToDate As Date?
    Property EnableReminder As Boolean
    ''' <summary>
    ''' Short, paired with RemindUnit. For example, RemindBefore 2 with WFRemindUnit.Days (1) means
    ''' two days.
    ''' </summary>
    Property RemindBefore As Short
    Property RemindUnit As WFRemindUnit
    Property ReminderTime As String
    Property UseEmailAlert As Boolean
    Property UseNotification As Boolean
End Interface
#End Region
#Region "Enum"

''' <summary>
''' COMPLETED, CANCELLED and Workflow_Cancelled all equal Manual (1). Parsing any of them gives 1,
''' and ToString of 1 may return any of the four names, so store and compare the number.
''' </summary>
Public Enum WFCompletion_Cancel_Type
    None = 0
    Manual = 1
    NoAction = 2
    IndexMatch = 3
    DigitalSign = 4
    ' The web client's names of an instance completed or cancelled by a user.
    COMPLETED = Manual
    CANCELLED = Manual
    Workflow_Cancelled = Manual
End Enum

''' <summary>
''' [NEW] needs brackets because New is a keyword, and it equals Manual (1). Note that
''' WFAssignType.Manual is 0, so the same name means different numbers across these enums.
''' </summary>
Public Enum WFTriggerType
    None = 0
    Manual = 1
    FolderTrigger = 2
    ProfileTrigger = 3
    API = 4
    BackToBack = 5
    ''' <summary>A workflow the user starts himself (023 WFInitiate).</summary>
    [NEW] = Manual
End Enum

Public Enum WFRemindUnit
    Hours = 0
    Days = 1
End Enum

''' <summary>
''' Manual and SENDMANUAL are 0, Automatic_Time is 1 and Automatic_Index is 2. A stored 0 therefore
''' reads back under any of the names Byuser, Manual or SENDMANUAL.
''' </summary>
Public Enum WFAssignType
    Byuser = 0
    Auto_NoAction = 1
    Auto_IndexMatch = 2
    InitiateWF = 3
    CompletedWF = 4
    CancelledWF = 5
    Digitalsign = 6
    ' The web client's names: a step sent on by hand, on time-out without action, on an index match.
    Manual = Byuser
    SENDMANUAL = Byuser
    Automatic_Time = Auto_NoAction
    Automatic_Index = Auto_IndexMatch
End Enum
Public Enum WFFrequencyType
    Immediate
    Daily
    Weekly
End Enum

''' <summary>
''' Implicit numbering runs Sun = 0 through Sat = 6, the same order and values as System.DayOfWeek.
''' </summary>
Public Enum WFFrequencyDay
    Sun
    Mon
    Tue
    Wed
    Thu
    Fri
    Sat
End Enum

Public Enum TaskType
    NEWTASK
    CHANGESTATUS
    CHANGEPRIORITY
    CHANGETASK
    ADDNOTES
    TASKFORWARDED
    DUEDATECHANGED
    NEWFORWARDEDTASK
End Enum

Public Enum SYSTEMNOFICATIONTYPE
    NEWTASKIN
    NEWNOTEIN
    NEWNOTEOUT
    NEWEVENT
    OTHEREVENT
    NEWEFORM
End Enum

''' <summary>
''' Numbers differ between the save enums. Delete is 2 here but 3 in SharedSaveMode and
''' RequestSaveMode, where Resend takes 2, so convert by name rather than by number.
''' </summary>
Public Enum SaveMode
    Insert
    Update
    Delete
End Enum

Public Enum SharedSpaceSaveMode
    NewMode
    EditMode
    DeleteShareUserMode
    DeleteShareMode
End Enum

Public Enum SharedSpaceLinkMode
    SharedWith
    SharedByMe
End Enum

Public Enum SharedSaveMode
    Insert
    Update
    Resend
    Delete
    Expire
End Enum

Public Enum RequestSaveMode
    Insert
    Update
    Resend
    Delete
    Expire
End Enum

''' <summary>
''' Active and Requested are 0 and Expired and Pending are 1. EditFormat stays 2 and
''' RequestedDocuments 3.
''' </summary>
Public Enum RequestDataListFormat
    AllListing
    OnlyExpired
    EditFormat
    RequestedDocuments
    ' The web client's names of the request-link listings (requested = the active links, pending = the expired).
    Active = AllListing
    Requested = AllListing
    Expired = OnlyExpired
    Pending = OnlyExpired
End Enum

Public Enum PolicyType
    Archive
    Delete
End Enum

''' <summary>
''' ReminderUnit repeats the numbers of WFRemindUnit (Hours = 0, Days = 1), so a cast between the
''' two keeps the meaning.
''' </summary>
Public Enum ReminderUnit
    Hours
    Days
End Enum

Public Enum SecurityType
    CustomSecurity
    ClearSecurity
End Enum

''' <summary>
''' None takes the next implicit value, 6. Browsable(False) keeps it out of property grids that
''' honour that attribute.
''' </summary>
Public Enum SignatureLocation
    TopRight
    TopMiddle
    TopLeft
    BottomRight
    BottomMiddle
    BottomLeft
    ' The web client's transition without a signature (WFNewTransition).
    <ComponentModel.Browsable(False)> None
End Enum

Public Enum WorkflowMode
    Initiate
    Completed
    Cancelled
    ChangeStatus
End Enum

''' <summary>
''' Values go AnyParticipant 0, AllParticipants 1, XParticipants 2. After the aliases, AllocateTime
''' continues from AnyNumber (2) as 3, then Automatic is 4 and AutomaticNotification 5. Inserting a
''' member earlier would renumber these three.
''' </summary>
Public Enum TransOccursWhen
    ''' <summary>
    ''' The Description texts are reachable only through reflection on the field, and the aliases
    ''' carry none, so look up text by numeric value only if the lookup picks the first three
    ''' members.
    ''' </summary>
    <ComponentModel.Description("Any Participant perform this action")>
    AnyParticipant
    <ComponentModel.Description("All Participants perform this action")>
    AllParticipants
    <ComponentModel.Description("Any {n} participants perform this action")>
    XParticipants
    ' The web client's names: a transition that participants perform by hand, any/all/any n of them.
    <ComponentModel.Browsable(False)> Manual = AnyParticipant
    <ComponentModel.Browsable(False)> Any = AnyParticipant
    <ComponentModel.Browsable(False)> All = AllParticipants
    <ComponentModel.Browsable(False)> AnyNumber = XParticipants
    ' The web client's (WFProcess) transition on which a participant takes the step over (his take-ownership box).
    <ComponentModel.Browsable(False)> AllocateTime
    ' The web client's designer (Workflow_Designer) names who performs these in its tooltips; nothing sets them yet.
    <ComponentModel.Browsable(False)> Automatic
    <ComponentModel.Browsable(False)> AutomaticNotification
End Enum

#End Region
