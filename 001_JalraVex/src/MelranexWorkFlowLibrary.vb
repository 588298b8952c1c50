''' <summary>
''' Declares the enums and property-only interfaces that describe workflow definitions, share and
''' request links, and running workflow instances; it holds no executable code. IWFSteps carries its
''' transitions as a list of MelranexWorkflow.WFStepTransitions, and each transition has a STEPID of
''' its own plus MOVESTOSTEP and NEXTSTEP targets. IWFinstanceDetails pairs IDs such as StepID and
''' TransID with text copies such as StepName_Log, and lists MelranexWorkflow.WFUserActions. Every
''' enum here uses implicit numbering from 0, so the first member is what an unset property of that
''' type reads as.
''' </summary>
Public Enum AutomaticTransitionMode
    NextTransition
    CancelWorkFlow
End Enum
''' <summary>
''' AssignFlag and ClearFlag are 0 and 1, and Assign and Clear are set equal to them, so each pair
''' is one value under two names; comparisons see no difference, and ToString or Enum.GetName on 1
''' may give either Clear or ClearFlag, so the name read back is not fixed.
''' </summary>
Public Enum FlagOperation
    AssignFlag
    ClearFlag
    ' The web client's names.
    Assign = AssignFlag
    Clear = ClearFlag
End Enum
''' <summary>
''' NoActionTaken is 0 and is what an unset IWFSteps.AUTOTRANSFLG reads as; the brackets only escape
''' the identifier and are not part of the name.
''' </summary>
Public Enum AutomaticTransitionFlag
    [NoActionTaken]
    MatchIndexCriteria
    Digitalsigned
End Enum
''' <summary>
''' Members run 0 to 6 in declaration order, EqualTo being 0 and NotEqualTo 6, so inserting a member
''' renumbers those after it and changes what any number already held maps to.
''' </summary>
Public Enum AutomaticTransitionCondition
    [EqualTo]
    [GreaterThan]
    [LessThan]
    [GreaterThanEqualTo]
    [LessThanEqualTo]
    Contains
    NotEqualTo
End Enum
Public Interface IShareLink
    Property TOKENID As String
    Property USERID As String
    Property USERNAME As String
    Property REQUIRERECIPIENT As Boolean
    Property REQUIREPASSWORD As Boolean
    Property PASSWORD As String
    Property DISABLEDOWNLOAD As Boolean
    ''' <summary>
    ''' EXPIRY and EXPIRYDATE are separate properties, so the interface does not stop False from
    ''' sitting beside a date, or True beside Nothing.
    ''' </summary>
    Property EXPIRY As Boolean
    Property EXPIRYDATE As Nullable(Of Date)
    Property SUBJECT As String
    Property COMMENTS As String
    Property CREATIONDATE As Date
    Property DOCUMENTID As String
    Property DOCUMENTS As String
    Property RECIPIENTS As String
    Property RECIPIENTSEMAIL As String
    Property CHECKEDOUT As String
    Property WATERMARKPDF As Boolean
    Property WATERMARKID As String
End Interface

''' <summary>
''' Each limit is a Boolean switch plus a value, REQUIREFILESIZE with FILESIZE, REQUIREEXTENSION
''' with EXTENSIONS and REQUIREFILECOUNT with FILECOUNT; the pairing is by name only and no unit is
''' given for FILESIZE.
''' </summary>
Public Interface IRequestLink
    Property TOKENID As String
    Property LOCATIONPATH As String
    Property DESTFOLDERID As String
    Property REQUIRESENDER As Boolean
    Property REQUIREPASSWORD As Boolean
    Property PASSWORD As String
    Property REQUIREFILESIZE As Boolean
    Property REQUIREEXTENSION As Boolean
    Property REQUIREFILECOUNT As Boolean
    Property FILESIZE As Decimal
    Property EXTENSIONS As String
    Property FILECOUNT As Integer
    Property TITLE As String
    Property REQUIREEXPIRY As Boolean
    Property EXPIRYDATE As Nullable(Of Date)
    Property NOTIFYUSERS As String
    Property SUBJECT As String
    Property MESSAGE As String
    Property CREATEDBY As String
    Property CREATEDBYNAME As String
    Property CREATIONDATE As Date
    Property EMAILEDTO As String
    Property EMAILEDTOEMAIL As String
End Interface

Public Interface IWFStepTransitions
    Property TRANSID As String
    Property STEPID As String
    Property ORDERNO As Short
    Property ACTIONNAME As String
    Property MOVESTOSTEP As String
    Property COMPLETESWF As Boolean
    Property ADDNOTIFYTO As String
    Property ADDNOTIFYTONONMEMBER As String
    Property SUBJECT As String
    Property MESSAGE As String
    Property REQPASSWORD As Boolean
    Property PREVENTATTACHDOC As Boolean
    Property TRANSOCCURSWHEN As TransOccursWhen
    Property PARTICIPANTCOUNT As Short
    Property TRANSFLAGID As Integer
    Property TRANSCOPYLOC As String
    Property TRANSMOVELOC As String
    Property TRANSDOCNOTES As String
    ''' <summary>
    ''' TRANSINDEXIDS and TRANSINDEXVALUES are two separate strings; the interface does not define
    ''' how an entry in one lines up with an entry in the other.
    ''' </summary>
    Property TRANSINDEXIDS As String
    Property TRANSINDEXVALUES As String
    Property TransSectionID As String
    Property TransSecTempID As String
    Property TransLinkLoc As String
    Property TransRelateTo As String
    Property TransRenameFile As String
    Property TransEmailTemplate As String
    Property TRANSTYPE As String
    Property NEXTSTEP As String
    Property ATTACHWFDOC As Boolean
    Property RELATEATTACHEDDOC As Boolean
    Property STARTNEXTWF As String
    Property DIGITALLYSIGN As Boolean
    Property SIGNATUREVISIBILITY As Boolean
    Property SIGNATURELOCATION As SignatureLocation
    Property ASSIGNTOPREVPARTICIPANT As Boolean
    Property TRANSLOCATIONSIZE As String
    Property TRANSTOSTEPPOINTS As String
    Property STEPTOTRANSPOINTS As String
    Property TRANSTOSTEPPINS As String
    Property STEPTOTRANSPINS As String
    Property WFENDLOCATIONSIZE As String
    Property TransDesc As String
    Property TRANSEXPORT As String
    Property MANDATORYINDEX As String
    Property REQCOMMENTS As Boolean
    Property TRANSCONVERTTOPDF As Boolean
    Property EXTINCLUDEWFDETAILS As Boolean
End Interface

''' <summary>
''' ORDERNO, DUEBY, REMINDBEFORE, AUTOTRANSDAYS, OVERDUEACTIONDAYS and the two due-reminder counts
''' are Short, so each holds only -32768 to 32767.
''' </summary>
Public Interface IWFSteps
    Property STEPID As String
    Property WFID As String
    Property ORDERNO As Short
    Property STEPNAME As String
    Property STEPINSTRUCTIONS As String
    Property REFDOCIDS As String
    Property REFDOCNAMES As String
    Property PARTICIPANTS As String
    Property PARTICIPANTSLIST As String
    Property DUEBY As Short
    Property ENABLENOTIFICATION As Boolean
    Property REMINDERTO As String
    Property REMINDERSUBJECT As String
    Property REMINDBEFORE As Short
    Property REMINDUNIT As ReminderUnit
    Property REMINDERMESSAGE As String
    Property PREVENTDELEGATE As Boolean
    ''' <summary>
    ''' With nothing set, the auto-transition fields read as NoActionTaken, EqualTo and
    ''' NextTransition, the zero member of each enum, whatever ENABLEAUTOTRANSITION holds.
    ''' </summary>
    Property ENABLEAUTOTRANSITION As Boolean
    Property AUTOTRANSFLG As AutomaticTransitionFlag
    Property AUTOTRANSDAYS As Short
    Property AUTOTRANSINDEXES As String
    Property AUTOTRANSINDEXES_LOG As String
    Property AUTOTRANSINDEXVAL As String
    Property AUTOTRANSINDEXCONDITION As AutomaticTransitionCondition
    Property AUTOTRANSMODE As AutomaticTransitionMode
    Property AUTOTRANSTONAME As String
    Property AUTOTRANSTO As String
    Property OVERDUEACTIONDAYS As Short
    Property OVERDUENOTIFYTO As String
    Property OVERDUESUBJECT As String
    Property OVERDUEMESSAGE As String
    ''' <summary>
    ''' The list holds the concrete MelranexWorkflow.WFStepTransitions type, not
    ''' IWFStepTransitions, so other implementations of that interface cannot be added to it.
    ''' </summary>
    Property STEPTRANSITIONS As List(Of MelranexWorkflow.WFStepTransitions)
    Property TRANSTYPE As String
    Property WFNAME As String
    Property ENABLEOVERDUENOTIFICATION As Boolean
    Property DUETIME As String
    Property BEFOREDUETIME As String
    Property AFTERDUETIME As String
    Property NOACTIONDUETIME As String
    Property ALLOWEDITPARTICIPANTS As Boolean
    Property STEPLOCATIONSIZE As String
    Property ALLOWEDITDUEDATE As Boolean
    Property AUTOTRANSELSE As String
    Property BLOCKNOTIFICATION As Boolean
    Property DUEREMINDERNOOFTIMES As Short
    Property DUEREMINDERNOOFDAYS As Short
End Interface

''' <summary>
''' IDs such as StepID and PrevStepID sit beside _Log text copies of names, instructions and lists;
''' nothing in the interface ties a _Log string to the ID next to it.
''' </summary>
Public Interface IWFinstanceDetails
    Property ProcessID As Integer
    Property PrevProcessID As Integer
    Property InstanceID As Integer
    Property PrevStepID As String
    Property PrevStepName_Log As String
    Property PrevStepInstructions_Log As String
    Property StepName_Log As String
    Property StepInstructions_Log As String
    Property StepID As String
    Property TransID As String
    Property TranstionName_Log As String
    Property DelegatedTo As String
    Property DelegatedBy As String
    ''' <summary>
    ''' AssignedDate and DueDate are Nullable, so either can be empty; reading .Value on an empty
    ''' one throws InvalidOperationException.
    ''' </summary>
    Property AssignedDate As Nullable(Of Date)
    Property DueDate As Nullable(Of Date)
    Property AssignType As WFAssignType
    Property AssignedBy As String
    Property RefDocsID_Log As String
    Property RefDocsName_Log As String
    Property ParticipantList_Log As String
    Property Delegation_Log As String
    Property FlagName As String
    Property CopyLocation As String
    Property MoveLocation As String
    Property DocNotes As String
    Property IndexNames As String
    Property IndexValues As String
    Property AddNotifyUserList As String
    Property Subject As String
    Property Message As String
    Property Remindersent As Boolean
    ''' <summary>
    ''' Like STEPTRANSITIONS, this list uses a concrete MelranexWorkflow type rather than an
    ''' interface.
    ''' </summary>
    Property UserActions As List(Of MelranexWorkflow.WFUserActions)
    Property NextParticipant As String
End Interface
