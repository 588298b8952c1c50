' Declares the data contracts for signature requests, archive and delete policies, data export
' jobs, flags, e-forms, email templates, reports, saved searches and shared spaces, plus the enums
' they use. IArchiveDelete and ISharedSpace each add one Sub and one Function; the other
' interfaces declare only properties. TokenID appears on every sign-request interface except the
' template, and FileID on those for files, sign fields and events, so records of these shapes can
' be matched on those values. System.Drawing is imported for the Color type of the report row
' colours.
Imports System.Drawing

''' <summary>
''' FileName and FileNamePath are separate strings, so changing one does not update the other.
''' </summary>
Public Interface ISignRequestFileInfo
    Property TokenID() As String
    Property FileID() As String
    Property FileName() As String
    Property FileNamePath() As String
End Interface
''' <summary>
''' SignLocation and SignSize are plain strings, so their coordinate and size format is whatever the
''' filling code uses; PageNum has no declared base.
''' </summary>
Public Interface ISignRequestSignInfo
    Property TokenID() As String
    Property SubTokenID() As String
    Property IDKey() As String
    Property FieldType() As String
    Property SignLocation() As String
    Property SignSize() As String
    Property FileID() As String
    Property PageNum() As Integer
End Interface
''' <summary>
''' Holds the same six values as ISignRequestRecipients minus LastActivityDate and SentOn, so
''' copying a recipient into history drops those two dates.
''' </summary>
Public Interface ISignReqHistory_Recipient
    Property TokenID() As String
    Property SubTokenID() As String
    Property RecipientEmailID() As String
    Property Recp_Order() As String
    Property RecipientName() As String
    Property status() As String
End Interface
Public Interface ISignReqHistory_Fileinfo
    Property TokenID() As String
    Property FileSize() As Double
    Property FileName() As String
    Property FileID() As String
    Property Pages() As Integer
    Property FilePath() As String
    Property CheckSum() As String
End Interface
Public Interface ISignReqHistory_EventLog
    Property TokenID() As String
    Property FileID() As String
    Property RecipientName() As String
    Property ActivityDate() As Date
    Property IPAddress() As String
    Property Device() As String
    Property Activity() As String
    Property FileName() As String
End Interface
''' <summary>
''' Notify is an array of user here but a String on ISignRequestMaster, so moving a template's list
''' onto a request means turning the array into text in a form these types do not fix.
''' </summary>
Public Interface ISignRequestTemplate
    Property Templateid() As String
    Property TemplateName() As String
    Property UserID() As String
    Property ReqPswd() As Boolean
    Property Password() As String
    Property Expiry() As Boolean
    Property ExpiryDate() As Date?
    Property Notify() As user()
    Property Message() As String
    Property RecipientEmailID() As String
    Property Recp_Order() As String
    Property RecipientName() As String
    Property Security As Integer
    Property Expiry_Duration As Integer

End Interface
''' <summary>
''' Master_Status is free text, so the type does not limit the set of statuses, and CreatedDate and
''' LastActivityDate may each be left without a date.
''' </summary>
Public Interface ISignRequestMaster
    Property TokenID() As String
    Property UserID() As String
    Property UserName() As String
    Property ReqPswd() As Boolean
    Property Password() As String
    Property Expiry() As Boolean
    Property ExpiryDate() As Date?
    Property Notify() As String
    Property Master_Status() As String
    Property Message() As String
    Property CreatedDate() As Date?
    Property LastActivityDate() As Date?
End Interface
Public Interface ISignRequestRecipients
    Property TokenID() As String
    Property SubTokenID() As String
    Property RecipientEmailID() As String
    ''' <summary>
    ''' Recp_Order is a String, so sorting it as text puts "10" before "2"; numeric order needs a
    ''' parse, after which 10 sorts after 2.
    ''' </summary>
    Property Recp_Order() As String
    Property RecipientName() As String
    Property status() As String
    Property LastActivityDate() As Date?
    Property SentOn() As Date?
End Interface
''' <summary>
''' ExpiryDate and CreatedDate are plain Date here but Date? on ISignRequestMaster, so converting an
''' empty master value across throws InvalidOperationException.
''' </summary>
Public Interface ISignRequest_History
    Property TokenID() As String
    Property UserName() As String
    Property ReqPswd() As Boolean
    Property Password() As String
    Property Expiry() As Boolean
    Property ExpiryDate() As Date
    Property Notify() As String
    Property Message() As String
    Property CreatedDate() As Date
End Interface
''' <summary>
''' Days, Months and Years are 0, 1 and 2, so an IArchiveDelete whose DURATIONUNIT was never set
''' reads as Days.
''' </summary>
Public Enum DurationUnit
    Days
    Months
    Years
End Enum
Public Enum BasedOn
    DocCreatedDate
    DocModifiedDate
    ProfileIndexDate
End Enum

''' <summary>
''' DeleteToRecycleBin is 0, so an unset DELETEOPTION means the recycle bin rather than permanent
''' deletion.
''' </summary>
Public Enum DeleteOption
    DeleteToRecycleBin
    DeletePermanently
End Enum
''' <summary>
''' GetArchiveDetails is a Sub, so whatever it loads can only show up through side effects such as
''' these properties; DURATION is an Int16 spanning -32768 to 32767.
''' </summary>
Public Interface IArchiveDelete
    Property AID() As Integer
    Property POLICYNAME() As String
    Property POLICYTYPE() As PolicyType
    Property DELETEOPTION() As DeleteOption
    Property DURATION() As Int16
    Property DURATIONUNIT() As DurationUnit
    Property BASEDON() As BasedOn
    Property PROFILEID() As String
    Property INDEXID() As String
    Property APPLIEDTO() As String
    Property MODIFIED() As Date
    Property MODIFIEDBY() As String
    Property CREATED() As Date
    Property CREATEDBY() As String
    Property LOCATION() As String
    Property ADDINDEXID() As String
    Property ADDINDEXVALUE() As String
    Sub GetArchiveDetails(ByVal AID As Integer)
    ''' <summary>
    ''' objArc is ByRef and typed as the concrete ArchiveDelete, so an implementation may replace
    ''' the caller's variable as well as change the object; the Boolean is the only success signal.
    ''' </summary>
    Function SaveArchive(ByVal mode As SaveMode, ByRef objArc As ArchiveDelete) As Boolean
End Interface

''' <summary>
''' The Description attributes are metadata read through reflection such as GetCustomAttribute; the
''' values stay 0, 1 and 2.
''' </summary>
Public Enum DataFillFormat
    <System.ComponentModel.Description("Fill DropdownList")> DropdownFormat
    <System.ComponentModel.Description("To bind grid")> GridFormat
    <System.ComponentModel.Description("to get details in individual WF/Step/Transition")> EditFormat
End Enum

''' <summary>
''' AllListing, OnlyExpired, EditFormat and SharedDocuments are 0 to 3; since Active and Completed
''' both equal AllListing, all three are 0, so no comparison can tell Completed from Active, and
''' converting 0 to a name may give any of them.
''' </summary>
Public Enum DataListFormat
    AllListing
    OnlyExpired
    EditFormat
    SharedDocuments
    ' The web client's names of the listings: the active ones, the expired ones, and completed sign requests.
    Active = AllListing
    Expired = OnlyExpired
    Completed = AllListing
End Enum
Public Interface IDataExport
    Property JOBID() As Integer
    Property JOBNAME() As String
    Property SOURCE() As String
    Property EXPORTTO() As String
    Property VERSIONING() As DataExportVersioning
    Property LASTFILEMODTIME() As Date
End Interface
Public Enum DataExportVersioning
    Overwrite
    SaveVersions
End Enum

Public Interface IFlag
    Property FlagID() As Integer
    Property FlagName() As String
    Property FlagImageID() As Integer
    Property FlagDesc() As String
    Property ApplyDocSecurity() As Boolean
    Property ApplyDocOwnership() As Boolean
    Property OwnerID() As String
    Property SecurityType() As SecurityType
    Property SecurityTemplateID() As String
    Property UserFlag() As String
    Property RightFlag() As String
    Property MaintainVersion() As Boolean
End Interface
''' <summary>
''' FORMLOGO and DOCTEMPLATE are Object and must be cast to whatever was stored; the counter fields
''' are strings, so "0099" parsed and incremented becomes 100 and loses its padding unless
''' reformatted.
''' </summary>
Public Interface IEFormMaster
    Property FORMID As String
    Property FORMNAME As String
    Property FORMDESC As String
    Property ASSIGNEDPROFILE As String
    Property FORMTITLE As String
    Property FORMLOGO As Object
    Property PUBLISHMODE As Boolean
    Property DOCTEMPLATE As Object
    Property SAVEDOCAS As Boolean
    Property SAVEORGINAL As Boolean
    Property USERSECURITY As String
    Property ALLOWEXTUSER As Boolean
    Property CREATEPUBLICLINK As Boolean
    Property DESTFOLDER As String
    Property PROMPTFORLOCATION As Boolean
    Property USERNOTIFICATION As String
    Property FILENAME As String
    Property CREATEDDATE As Date
    Property MODIFIEDDATE As Date
    Property CREATEVERSION As Boolean
    Property VERSIONNOTES As String
    Property VERSIONNO As String
    Property ISACTIVE As Boolean
    Property DOCTYPE As String
    Property FOOTER As String
    Property CATEGORY As Integer
    Property COUNTERSTARTSFROM As String
    Property COUNTERCURRENTPOSSITION As String
    Property TABLEDETAIL As String
End Interface
''' <summary>
''' IEFormVersionDetails declares the same sixteen fields with VERSIONID in place of FORMID, so the
''' two copy across field by field, and a field added to one has no slot in the other.
''' </summary>
Public Interface IEFormDetails
    Property FORMID As String
    Property CNAME As String
    Property CVALUE As String
    Property C_TYPE As String
    Property CITEMS As String
    Property ISMANDATORY As Boolean
    Property HINT As String
    Property EXTENSIONS As String
    Property APPENDTOPDF As Boolean
    Property ISATTACHMENT As Boolean
    Property ATTACHOP As Boolean
    Property ATTACHMENTSIZE As Integer
    Property PROPERTYID As String
    Property GROUPENUM As Integer
    Property MASTERID As Integer
    Property CHILDID As Integer
    Property FORMNAME As String
End Interface
Public Interface IEFormSaveFilledForm
    Property FILLEDFORMID As Integer
    Property FORMID As String
    Property FORMNAME As String
    Property FORMDATA As Object
End Interface
Public Interface IEFormVersion
    Property VERSIONID As Integer
    Property FORMID As String
    Property VERSIONNO As String
    Property VERSIONNOTES As String
    Property VERSIONDATE As Date
    Property DOCUMENT As Object
End Interface
Public Interface IEFormVersionDetails
    Property VERSIONID As Integer
    Property CNAME As String
    Property CVALUE As String
    Property C_TYPE As String
    Property CITEMS As String
    Property ISMANDATORY As Boolean
    Property HINT As String
    Property EXTENSIONS As String
    Property APPENDTOPDF As Boolean
    Property ISATTACHMENT As Boolean
    Property ATTACHOP As Boolean
    Property ATTACHMENTSIZE As Integer
    Property PROPERTYID As String
    Property GROUPENUM As Integer
    Property MASTERID As Integer
    Property CHILDID As Integer
    Property FORMNAME As String
End Interface
Public Interface IEMAILCOLLECTION
    Property USERID As String
    Property EMAILID As String
    Property ENAME As String
    Property COMPNAME As String
    Property VISIBILITY As Boolean
    Property ID As Integer
End Interface
Public Interface IEMAILTEMP_CATEGORY
    Property EMAILTEMP_CATEGORYID As Integer
    Property EMAILTEMP_CATEGORYNAME As String
End Interface
Public Interface IEMAILTEMPLATES
    Property EMAILTEMPLATEID As String
    Property FROMEMAIL As String
    Property TOEMAIL As String
    Property BCC As String
    Property SUBJECT As String
    Property FULLNAME As String
    Property EMAIL As String
    Property VISIBILITY As user()
    Property MESSAGE As String
    ''' <summary>
    ''' EMAILTEMP_CATID holds a whole EMAILTEMP_CATEGORY object, not the Integer
    ''' EMAILTEMP_CATEGORYID.
    ''' </summary>
    Property EMAILTEMP_CATID As EMAILTEMP_CATEGORY
    Property EMAILTEMP_NAME As String
End Interface

''' <summary>
''' Shares most fields with ISearch, but SFOLDERFILE is a String here and an Int16 there, the
''' current-folder switch is spelled differently, and PROFILEDETAILS lists the IReport_Profile
''' interface rather than a concrete class, so moving values between the two means mapping these by
''' hand.
''' </summary>
Public Interface IReport_Master
    Property REPORTID As String
    Property REPORTNAME As String
    Property REPORTDESC As String
    Property CONDFLG As String
    Property SFNAME As String
    Property SDESC As String
    Property SCONT As String
    Property SVERSION As String
    Property SPATH As String
    Property FILECREATED As String
    Property CHECKEDBY As String
    Property ARCHIVED As Boolean
    Property FROM_DT As String
    Property THROUGH_DT As String
    Property FILEMODE As String
    Property DAYS As Integer
    Property SIZEMODE As String
    Property FSIZE As String
    Property OWNERID As String
    Property SPROFILE As String
    Property STEXT As String
    Property VERSION As Integer
    Property SEARCHTEXT As String
    Property SNOTE As String
    Property FLAGNAME As String
    Property SFOLDERFILE As String
    Property SOWNER As String
    Property SECURITY As String
    Property PAGESIZE As PAGE_SIZE
    Property PAGEORIENTATION As PAGE_ORIENTATION
    Property REPORTTITLE As String
    Property REPORTHEADER As String
    Property REPORTFOOTER As String
    Property ODDROW_COLOR As Color
    Property EVENROW_COLOR As Color
    Property SORTORDER As String
    Property SRCH_IN_CURRENT_FOLDER As Boolean
    ''' <summary>
    ''' Nested in the interface, so outside code names it IReport_Master.PAGE_SIZE; A4_LETTER is 0
    ''' and is what an unset PAGESIZE reads as, as LANDSCAPE is for PAGEORIENTATION.
    ''' </summary>
    Enum PAGE_SIZE
        A4_LETTER
        B5_LETTER
        US_LETTER
        US_LEGAL
        A5
        B4
        B6
        US_LEDGER
        US_EXEC
        A3
        A2
    End Enum
    Enum PAGE_ORIENTATION
        LANDSCAPE
        PORTRAIT
    End Enum
    Property PROFILEDETAILS As List(Of IReport_Profile)
    Property COLUMNDETAILS As List(Of IReport_Columns)
    Property REPORTCAT As Report_Category
End Interface

Public Interface IReport_Profile
    Property REPPROFID As String
    Property REPORTID As String
    Property PROFILEID As String
    Property PROPERTYID As String
    Property PROPERTYVALUE As String
    Property CRITERIA As String
    Property CONDITION As String
    Property WITHABOVE As String
    Property DATATYPE As String
End Interface
Public Interface IReport_Columns
    Property REPORTID As String
    Property PROPERTYID As String
    Property ORDERID As Int16
    Property USERID As String
    Property COLUMN_SIZE As Double
    Property DATATYPE As String
End Interface
Public Interface IReport_Category
    Property Category_ID As String
    Property Category_Name As String
End Interface
Public Interface ISearchProfile
    Property SSPROFID() As Integer
    Property SSNO() As String
    Property Profileid() As String
    Property Propertyid() As String
    Property PropertyValue() As String
    Property Criteria() As String
    Property Condition() As String
    Property Withabove() As String
    Property DataType() As String
End Interface
Public Interface ISearch
    Property SSNO() As String
    Property SSNAME() As String
    Property CONDFLG() As String
    Property SFNAME() As String
    Property SDESC() As String
    Property SCONT() As String
    Property SVERSION() As String
    Property SPATH() As String
    Property FILECREATED() As String
    Property CHECKEDBY() As String
    Property FROM_DT() As String
    Property THROUGH_DT() As String
    Property FILEMODE() As String
    Property DAYS() As Integer
    Property SIZEMODE() As String
    Property FSIZE() As String
    Property OWNERID() As String
    Property SPROFILE() As String
    Property STEXT() As String
    Property VERSION() As Integer
    Property SEARCHTEXT() As String
    Property SNOTE() As String
    Property FLAGNAME() As String
    Property SFOLDERFILE() As Int16
    Property SOWNER() As String
    Property SECURITY() As String
    Property TYPEOFSEARCH() As String
    Property SHOWCRITERIA() As Boolean
    Property SRCH_IN_CURNT_FOLDER() As Boolean
    ''' <summary>
    ''' PROFILEDETAILS lists the concrete SearchProfile class, so other implementations of
    ''' ISearchProfile cannot be added.
    ''' </summary>
    Property PROFILEDETAILS() As List(Of SearchProfile)
    Property Archived() As Boolean
    Property PS_CRDTCRITERIA() As String
    Property PS_CRDTVALUE() As String
    Property PS_MDDTCRITERIA() As String
    Property PS_MDDTVALUE() As String
    Property PS_TEXTINFILE() As String
    Property PS_DOCID() As String
End Interface

Public Interface ISharedSpace
    Property SHAREDSPACEID() As String
    Property FILEFOLDERID() As String
    Property SHAREDWITH() As String
    Property SHAREDBY() As String
    Property EXPIRYDATE() As Date?
    Property ACCESSRIGHTS() As String
    Sub GetSharedLinkDetails(ssID As String)
    ''' <summary>
    ''' Returns an untyped DataSet, so callers reach tables and columns by name or index with no
    ''' compile-time check of them.
    ''' </summary>
    Function GetSharedLinkListing(mode As SharedSpaceLinkMode, CREATEDBY As String, PARENTID As String) As DataSet
End Interface
