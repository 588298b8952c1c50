/*
 * Declares the data contracts that carry requests and replies, all with an empty namespace. Every
 * reply uses one shape: a root named Melranex with a Response element first and a Result element
 * second. That Result holds either a list of items, a single ID holder or a plain token string.
 * Reply members mostly set EmitDefaultValue to false, so a null string is left out of the output
 * rather than written as a nil element. The TokenID-bearing contracts (the Search request,
 * clsSetMethod, clsNewFile) use bare DataMember attributes, so their element names are their
 * property names. Many reply properties carry a different Name in their attribute, and that Name,
 * not the C# identifier, is what appears on the wire.
 */
using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization;
using JalraVex;

namespace RESTMelranex
{
    /// <summary>
    /// Every member is dropped from the output when null. No Order is set, so the serializer writes
    /// the members sorted by name (FlagColorCode, FlagDESC, FlagID, FlagImageID, FlagName) rather
    /// than in the order declared below.
    /// </summary>
    [DataContract(Name = "FlagList", Namespace = "")]
    public class FlagList
    {
        [DataMember(Name = "FlagID", EmitDefaultValue = false)]
        public string FlagID { get; set; }

        [DataMember(Name = "FlagName", EmitDefaultValue = false)]
        public string FlagName { get; set; }

        [DataMember(Name = "FlagImageID", EmitDefaultValue = false)]
        public string FlagImageID { get; set; }

        [DataMember(Name = "FlagColorCode", EmitDefaultValue = false)]
        public string FlagColorCode { get; set; }

        [DataMember(Name = "FlagDESC", EmitDefaultValue = false)]
        public string FlagDESC { get; set; }


    }

    /// <summary>
    /// Uses the contract name Search, the same name as the JalraVex type listed in
    /// SaveSearchMembers. Bare DataMember attributes mean each element is named exactly as its
    /// property, lowercase s prefix included, and null values are still written rather than
    /// omitted. With no Order, members are sequenced by name, not by declaration.
    /// </summary>
    [DataContract(Name = "Search", Namespace = "")]
    public class ProfileAdvanceSearchRequest
    {
        [DataMember]
        public string TokenID { get; set; }
        [DataMember]
        public string sName { get; set; }
        [DataMember]
        public string sDesc { get; set; }
        [DataMember]
        public string sNotes { get; set; }
        [DataMember]
        public string sSearchText { get; set; }
        [DataMember]
        public string sCreatedDate { get; set; }
        [DataMember]
        public string sModDate { get; set; }
        [DataMember]
        public string sCrdtCond { get; set; }
        [DataMember]
        public string sModtCond { get; set; }
        [DataMember]
        public string sDocStatus { get; set; }
        [DataMember]
        public string sTextInsideFile { get; set; }
        [DataMember]
        public string sDocID { get; set; }
        /// <summary>
        /// The one list member, with items in the SearchProfile contract. EmitDefaultValue keeps
        /// its default here, so a null list is still written as an element.
        /// </summary>
        [DataMember]
        public List<SearchProfile> Profiledet { get; set; }
    }


    /// <summary>
    /// Reply with the root element Melranex: a Response element first (Order 0), then the Result
    /// list (Order 1). Several replies below use this same root name and order, so a client tells
    /// them apart only by what the Result element holds.
    /// </summary>
    [DataContract(Name = "Melranex", Namespace = "")]
    public class SearchMembers
    {
        /// <summary>
        /// The property called Result carries the Response element, while Detail below carries the
        /// element named Result. Every Melranex reply here swaps code and wire names this way, so
        /// search by the attribute Name when tracing a client field back to code.
        /// </summary>
        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }

        /// <summary>
        /// Items are written as Contents elements taken from SearchDetail. When the list is null
        /// the Result element is left out, and the reply holds only Response.
        /// </summary>
        [DataMember(Name = "Result", EmitDefaultValue = false, Order = 1)]
        public List<SearchDetail> Detail { get; set; }

    }

    /// <summary>
    /// Same Melranex shape as SearchMembers, but its items are ProfileSearchDetail, which lacks the
    /// two version owner elements.
    /// </summary>
    [DataContract(Name = "Melranex", Namespace = "")]
    public class ProfileSearchMembers
    {
        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }

        [DataMember(Name = "Result", EmitDefaultValue = false, Order = 1)]
        public List<ProfileSearchDetail> Detail { get; set; }

    }

    /// <summary>
    /// Same Response-then-Result shape; only the item type in the list differs from the other
    /// search replies.
    /// </summary>
    [DataContract(Name = "Melranex", Namespace = "")]
    public class SaveSearchMembers
    {
        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }

        /// <summary>
        /// The list items use the Search contract from JalraVex, not the request class above.
        /// That class is named ProfileAdvanceSearchRequest in code but also uses the contract name
        /// Search.
        /// </summary>
        [DataMember(Name = "Result", EmitDefaultValue = false, Order = 1)]
        public List<JalraVex.Search> SSDetail { get; set; }

    }

    /// <summary>
    /// Declares no members, so an instance serializes as an empty Contents element. It shares the
    /// contract name Contents with SearchDetail and ProfileSearchDetail.
    /// </summary>
    [DataContract(Name = "Contents", Namespace = "")]
    public class SaveSearchDetail
    {
    }

    /// <summary>
    /// One search hit. Order runs from 0 to 24 with no gaps, which fixes the element sequence.
    /// Every value is a string on the wire, including size, page count, the Haschild value and all
    /// dates.
    /// </summary>
    [DataContract(Name = "Contents", Namespace = "")]
    public class SearchDetail
    {
        [DataMember(Name = "FFID", EmitDefaultValue = false,Order =0)]
        public string FFID { get; set; }

        [DataMember(Name = "ParentID", EmitDefaultValue = false, Order = 1)]
        public string ParentID { get; set; }

        /// <summary>
        /// Several properties are renamed on the wire: FFName as Name, Desc as Description,
        /// FlagType as FlagName, Doctype as DocType and VNote as VersionNote. ModDate, CrDate and
        /// AccDate become ModifiedDate, CreatedDate and AccessedDate, and Checkout, CheckoutedBy
        /// and ChkOutName become CheckOut, CheckOutBy and CheckedOutByName.
        /// </summary>
        [DataMember(Name = "Name", EmitDefaultValue = false, Order = 2)]
        public string FFName { get; set; }

        [DataMember(Name = "Description", EmitDefaultValue = false, Order = 3)]
        public string Desc { get; set; }

        [DataMember(Name = "FlagName", EmitDefaultValue = false, Order = 4)]
        public string FlagType { get; set; }

        [DataMember(Name = "Haschild", EmitDefaultValue = false, Order = 5)]
        public string Haschild { get; set; }

        [DataMember(Name = "FileSize", EmitDefaultValue = false, Order = 6)]
        public string FileSize { get; set; }

        [DataMember(Name = "DocType", EmitDefaultValue = false, Order = 7)]
        public string Doctype { get; set; }

        [DataMember(Name = "Pages", EmitDefaultValue = false, Order = 8)]
        public string Pages { get; set; }

        [DataMember(Name = "Version", EmitDefaultValue = false, Order = 9)]
        public string Version { get; set; }

        [DataMember(Name = "VersionNote", EmitDefaultValue = false, Order = 10)]
        public string VNote { get; set; }

        /// <summary>
        /// Orders 11 and 12 hold the two elements that ProfileSearchDetail does not carry. Every
        /// other member of the two types matches in name and Order.
        /// </summary>
        [DataMember(Name = "VersionOwner", EmitDefaultValue = false, Order = 11)]
        public string VersionOwner { get; set; }

        [DataMember(Name = "VersionOwnerName", EmitDefaultValue = false, Order = 12)]
        public string VersionOwnerName { get; set; }

        [DataMember(Name = "ModifiedDate", EmitDefaultValue = false, Order = 13)]
        public string ModDate { get; set; }

        [DataMember(Name = "CreatedDate", EmitDefaultValue = false, Order = 14)]
        public string CrDate { get; set; }

        [DataMember(Name = "AccessedDate", EmitDefaultValue = false, Order = 15)]
        public string AccDate { get; set; }

        [DataMember(Name = "CheckOut", EmitDefaultValue = false, Order = 16)]
        public string Checkout { get; set; }

        [DataMember(Name = "CheckOutBy", EmitDefaultValue = false, Order = 17)]
        public string CheckoutedBy { get; set; }

        [DataMember(Name = "CheckedOutByName", EmitDefaultValue = false, Order = 18)]
        public string ChkOutName { get; set; }

        [DataMember(Name = "OwnerID", EmitDefaultValue = false, Order = 19)]
        public string OwnerID { get; set; }

        [DataMember(Name = "OwnerName", EmitDefaultValue = false, Order = 20)]
        public string OwnerName { get; set; }

        [DataMember(Name = "Location", EmitDefaultValue = false, Order = 21)]
        public string Location { get; set; }

        [DataMember(Name = "Icon", EmitDefaultValue = false, Order = 22)]
        public string Icon { get; set; }

        [DataMember(Name = "SectionName", EmitDefaultValue = false, Order = 23)]
        public string SectionName { get; set; }

        [DataMember(Name = "SectionID", EmitDefaultValue = false, Order = 24)]
        public string SectionID { get; set; }
    }
    /// <summary>
    /// Matches SearchDetail element for element, with the same names and Order values, except that
    /// VersionOwner and VersionOwnerName are absent.
    /// </summary>
    [DataContract(Name = "Contents", Namespace = "")]
    public class ProfileSearchDetail
    {
        [DataMember(Name = "FFID", EmitDefaultValue = false, Order = 0)]
        public string FFID { get; set; }

        [DataMember(Name = "ParentID", EmitDefaultValue = false, Order = 1)]
        public string ParentID { get; set; }

        [DataMember(Name = "Name", EmitDefaultValue = false, Order = 2)]
        public string FFName { get; set; }

        [DataMember(Name = "Description", EmitDefaultValue = false, Order = 3)]
        public string Desc { get; set; }

        [DataMember(Name = "FlagName", EmitDefaultValue = false, Order = 4)]
        public string FlagType { get; set; }

        [DataMember(Name = "Haschild", EmitDefaultValue = false, Order = 5)]
        public string Haschild { get; set; }

        [DataMember(Name = "FileSize", EmitDefaultValue = false, Order = 6)]
        public string FileSize { get; set; }

        [DataMember(Name = "DocType", EmitDefaultValue = false, Order = 7)]
        public string Doctype { get; set; }

        [DataMember(Name = "Pages", EmitDefaultValue = false, Order = 8)]
        public string Pages { get; set; }

        [DataMember(Name = "Version", EmitDefaultValue = false, Order = 9)]
        public string Version { get; set; }

        [DataMember(Name = "VersionNote", EmitDefaultValue = false, Order = 10)]
        public string VNote { get; set; }

        /// <summary>
        /// Order jumps here from 10 to 13. The serializer sorts by Order value rather than
        /// requiring consecutive numbers, so the gap only marks the two skipped slots and leaves
        /// the remaining sequence aligned with SearchDetail.
        /// </summary>
        [DataMember(Name = "ModifiedDate", EmitDefaultValue = false, Order = 13)]
        public string ModDate { get; set; }

        [DataMember(Name = "CreatedDate", EmitDefaultValue = false, Order = 14)]
        public string CrDate { get; set; }

        [DataMember(Name = "AccessedDate", EmitDefaultValue = false, Order = 15)]
        public string AccDate { get; set; }

        [DataMember(Name = "CheckOut", EmitDefaultValue = false, Order = 16)]
        public string Checkout { get; set; }

        [DataMember(Name = "CheckOutBy", EmitDefaultValue = false, Order = 17)]
        public string CheckoutedBy { get; set; }

        [DataMember(Name = "CheckedOutByName", EmitDefaultValue = false, Order = 18)]
        public string ChkOutName { get; set; }

        [DataMember(Name = "OwnerID", EmitDefaultValue = false, Order = 19)]
        public string OwnerID { get; set; }

        [DataMember(Name = "OwnerName", EmitDefaultValue = false, Order = 20)]
        public string OwnerName { get; set; }

        [DataMember(Name = "Location", EmitDefaultValue = false, Order = 21)]
        public string Location { get; set; }

        [DataMember(Name = "Icon", EmitDefaultValue = false, Order = 22)]
        public string Icon { get; set; }

        [DataMember(Name = "SectionName", EmitDefaultValue = false, Order = 23)]
        public string SectionName { get; set; }

        [DataMember(Name = "SectionID", EmitDefaultValue = false, Order = 24)]
        public string SectionID { get; set; }
    }

    /// <summary>
    /// Unlike the list replies, Result here is one CommonDetailReturn object, so this reply carries
    /// at most one ID.
    /// </summary>
    [DataContract(Name = "Melranex", Namespace = "")]
    public class CommonReturn
    {
        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }

        /// <summary>
        /// The element name comes from this DataMember Name, not from the Result contract name on
        /// CommonDetailReturn. Both happen to read Result.
        /// </summary>
        [DataMember(Name = "Result", EmitDefaultValue = false, Order = 1)]
        public CommonDetailReturn ReturnClass { get; set; }
    }
	
	
		/// <summary>
		/// Holds only ID. Its Order of 1 decides nothing, since no other member competes for
		/// position.
		/// </summary>
		[DataContract(Name = "Result", Namespace = "")]
    public class CommonDetailReturn
    {
        [DataMember(Name = "ID", EmitDefaultValue = false, Order = 1)]
        public string ID { get; set; }
    }
	
    /// <summary>
    /// Result here is a plain string written from Token rather than a nested element.
    /// </summary>
    [DataContract(Name = "Melranex", Namespace = "")]
    public class Upload
    {
        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }

        [DataMember(Name = "Result", EmitDefaultValue = false, Order = 1)]
        public string Token { get; set; }
        /// <summary>
        /// ID has no DataMember attribute. Inside this opt-in DataContract it is neither written to
        /// the reply nor filled when one is read.
        /// </summary>
        public string ID { get; set; }
    }

    /// <summary>
    /// With no Name given, the contract name is the class name, clsSetMethod. Each member is a bare
    /// DataMember, so element names equal property names and null strings are written instead of
    /// dropped. No Order is set, so members are sequenced by name rather than in the order shown.
    /// </summary>
    [DataContract(Namespace = "")]
    public class clsSetMethod
    {
        [DataMember]
        public string TokenID { get; set; }
        [DataMember]
        public string Name { get; set; }
        [DataMember]
        public string Desc { get; set; }
        [DataMember]
        public string ParentID { get; set; }
        [DataMember]
        public string Profile { get; set; }
        [DataMember]
        public string IndexValues { get; set; }
        [DataMember]
        public string Section { get; set; }
        [DataMember]
        public string DocNotes { get; set; }
        [DataMember]
        public string FlagName { get; set; }
        [DataMember]
        public string FFID { get; set; }
        [DataMember]
        public string NewName { get; set; }
        [DataMember]
        public string Notes { get; set; }
        [DataMember]
        public string TimeStampFileName { get; set; }
        [DataMember]
        public string INITID { get; set; }
        [DataMember]
        public string USERID { get; set; }
        [DataMember]
        public string FLAGID { get; set; }
        [DataMember]
        public string FLAGIMAGEID { get; set; }
        /// <summary>
        /// Here VNOTE is written as an element named VNOTE. SearchDetail, by contrast, writes its
        /// VNote property as VersionNote.
        /// </summary>
        [DataMember]
        public string VNOTE { get; set; }
        [DataMember]
        public string Duplicate { get; set; }
        [DataMember]
        public string ProfileName { get; set; }
        [DataMember]
        public string SectionName { get; set; }

        [DataMember]
        public string FolderTemplateID { get; set; }

        [DataMember]
        public string FolderTemplateName { get; set; }

    }


    /// <summary>
    /// Contract name clsNewFile. It follows the same bare-attribute rules as clsSetMethod and
    /// shares its TokenID, Name, ParentID, DocNotes, Desc, Profile, IndexValues, Section, Duplicate
    /// and FlagName members, plus a Stream member for file content.
    /// </summary>
    [DataContract(Namespace = "")]
    public class clsNewFile
    {
        [DataMember]
        public string TokenID { get; set; }
        [DataMember]
        public string Name { get; set; }
        [DataMember]
        public string ParentID { get; set; }
        [DataMember]
        public string DocNotes { get; set; }
        [DataMember]
        public string Desc { get; set; }
        [DataMember]
        public string Profile { get; set; }
        [DataMember]
        public string IndexValues { get; set; }
        [DataMember]
        public string Section { get; set; }
        [DataMember]
        public string Duplicate { get; set; }
        [DataMember]
        public string FlagName { get; set; }
        [DataMember]
        public Stream FileStream { get; set; }

    }

    /// <summary>
    /// Same shape as Upload without the unattributed ID: Response, then a bare string Result taken
    /// from Token.
    /// </summary>
    [DataContract(Name = "Melranex", Namespace = "")]
    public class Remove
    {
        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }

        [DataMember(Name = "Result", EmitDefaultValue = false, Order = 1)]
        public string Token { get; set; }
    }

    /// <summary>
    /// A list of workflow tasks under the Melranex root.
    /// </summary>
    [DataContract(Name = "Melranex", Namespace = "")]
    public class API_WFInstancemaster
    {
        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }

        [DataMember(Name = "Result", EmitDefaultValue = false, Order = 1)]
        public List<WorkflowList> Detail { get; set; }
    }

    /// <summary>
    /// One task row, written under the element name Workflow. No Order is set, so members come out
    /// sorted by name. FileID is filled from DocsID, and Participants from the property spelled
    /// Participents.
    /// </summary>
    [DataContract(Name = "Workflow", Namespace = "")]
    public class WorkflowList
    {
        [DataMember(Name = "InstanceID", EmitDefaultValue = false)]
        public string InstanceID { get; set; }

        [DataMember(Name = "FileID", EmitDefaultValue = false)]
        public string DocsID { get; set; }

        [DataMember(Name = "FileName", EmitDefaultValue = false)]
        public string FileName { get; set; }

        [DataMember(Name = "WFName", EmitDefaultValue = false)]
        public string WFName { get; set; }

        [DataMember(Name = "StepID", EmitDefaultValue = false)]
        public string StepID { get; set; }

        [DataMember(Name = "StepName", EmitDefaultValue = false)]
        public string StepName { get; set; }

        [DataMember(Name = "StepInstructions", EmitDefaultValue = false)]
        public string StepInstructions { get; set; }

        [DataMember(Name = "AssignDate", EmitDefaultValue = false)]
        public string AssignDate { get; set; }

        [DataMember(Name = "DueDate", EmitDefaultValue = false)]
        public string DueDate { get; set; }

        [DataMember(Name = "WFID", EmitDefaultValue = false)]
        public string WFID { get; set; }

        [DataMember(Name = "WFDesc", EmitDefaultValue = false)]
        public string WFDesc { get; set; }

        [DataMember(Name = "PrevStepID", EmitDefaultValue = false)]
        public string PrevStepID { get; set; }

        [DataMember(Name = "PrevProcessID", EmitDefaultValue = false)]
        public string PrevProcessID { get; set; }

        /// <summary>
        /// ProcessID is the only member of this type without EmitDefaultValue = false. It is
        /// therefore written in every row, even when null, while the other members disappear when
        /// unset.
        /// </summary>
        [DataMember(Name = "ProcessID")]
        public string ProcessID { get; set; }

        [DataMember(Name = "ParticipatedBy", EmitDefaultValue = false)]
        public string ParticipatedBy { get; set; }

        [DataMember(Name = "Participants", EmitDefaultValue = false)]
        public string Participents { get; set; }

        [DataMember(Name = "Icon", EmitDefaultValue = false)]
        public string Icon { get; set; }

        [DataMember(Name = "Priority", EmitDefaultValue = false)]
        public string Priority { get; set; }
    }


    /// <summary>
    /// The step history of a workflow instance, under the Melranex root.
    /// </summary>
    [DataContract(Name = "Melranex", Namespace = "")]
    public class API_WFInstanceDetail
    {
        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }

        [DataMember(Name = "Result", EmitDefaultValue = false, Order = 1)]
        public List<WorkflowDetail> Detail { get; set; }
    }

    /// <summary>
    /// One step-history row, written under the element name WorkflowDetail. As in WorkflowList, no
    /// Order is set and members are sequenced by name.
    /// </summary>
    [DataContract(Name = "WorkflowDetail", Namespace = "")]
    public class WorkflowDetail
    {
        [DataMember(Name = "StepName", EmitDefaultValue = false)]
        public string StepName { get; set; }

        [DataMember(Name = "StepInstructions", EmitDefaultValue = false)]
        public string StepInstructions { get; set; }

        [DataMember(Name = "ActionName", EmitDefaultValue = false)]
        public string ActionName { get; set; }

        [DataMember(Name = "ActionBy", EmitDefaultValue = false)]
        public string ActionBy { get; set; }

        [DataMember(Name = "ActionDate", EmitDefaultValue = false)]
        public string ActionDate { get; set; }

        [DataMember(Name = "Comments", EmitDefaultValue = false)]
        public string Comments { get; set; }

        [DataMember(Name = "AssignDate", EmitDefaultValue = false)]
        public string AssignDate { get; set; }

        [DataMember(Name = "DueDate", EmitDefaultValue = false)]
        public string DueDate { get; set; }

        [DataMember(Name = "Participants", EmitDefaultValue = false)]
        public string Participants { get; set; }

        /// <summary>
        /// The element DelegatedTo is filled from the property WFID. Assigning WFID therefore
        /// changes DelegatedTo on the wire, and no element named WFID is produced by this type.
        /// </summary>
        [DataMember(Name = "DelegatedTo", EmitDefaultValue = false)]
        public string WFID { get; set; }

        [DataMember(Name = "Delegation", EmitDefaultValue = false)]
        public string Delegation { get; set; }

        [DataMember(Name = "TransID", EmitDefaultValue = false)]
        public string TransID { get; set; }

        [DataMember(Name = "InstanceID", EmitDefaultValue = false)]
        public string InstanceID { get; set; }

        /// <summary>
        /// StepID keeps the default EmitDefaultValue, so it is written in every row even when null.
        /// </summary>
        [DataMember(Name = "StepID")]
        public string StepID { get; set; }

        [DataMember(Name = "DelegatedBy", EmitDefaultValue = false)]
        public string DelegatedBy { get; set; }

        /// <summary>
        /// The property Participents is written as PrevProcessID, and Icon below is written as
        /// ProcessID. The Participants property above is separate and keeps its own element name.
        /// </summary>
        [DataMember(Name = "PrevProcessID", EmitDefaultValue = false)]
        public string Participents { get; set; }


        [DataMember(Name = "ProcessID", EmitDefaultValue = false)]
        public string Icon { get; set; }

        [DataMember(Name = "AttachDocsID", EmitDefaultValue = false)]
        public string AttachDocsID { get; set; }

        [DataMember(Name = "AttachDocsName", EmitDefaultValue = false)]
        public string AttachDocsName { get; set; }

    }

    /// <summary>
    /// Melranex reply listing DelegateUser items under Result, after Response.
    /// </summary>
    [DataContract(Name = "Melranex", Namespace = "")]
    public class API_DelegateUser
    {
        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }

        [DataMember(Name = "Result", EmitDefaultValue = false, Order = 1)]
        public List<DelegateUser> Detail { get; set; }
    }

    /// <summary>
    /// Each property reads and writes a private backing field. The fields carry no DataMember, so
    /// within this opt-in contract only the attributed properties are serialized. Order starts at 1
    /// with UserID, so UserID is written before UserName even though UserName is declared first.
    /// </summary>
    [DataContract(Name = "DelegateUser", Namespace = "")]
    public class DelegateUser
    {
        string strUserName;
        string strUserId;
        string strUserFullName;
        string strUserDesc;
        string strEmail;
        string strAuthentication;
        string res;
        string blnWebAccess;
        string LogFrom;
        string AppRight;

        [DataMember(Name = "UserName", EmitDefaultValue = false, Order = 2)]
        public string UserName { get { return strUserName; } set { strUserName = value; } }

        [DataMember(Name = "UserID", EmitDefaultValue = false, Order = 1)]
        public string UserId { get { return strUserId; } set { strUserId = value; } }

        [DataMember(Name = "UserFullName", EmitDefaultValue = false, Order = 3)]
        public string UserFullName { get { return strUserFullName; } set { strUserFullName = value; } }

        [DataMember(Name = "UserDescription", EmitDefaultValue = false, Order = 4)]
        public string UserDescription { get { return strUserDesc; } set { strUserDesc = value; } }

        [DataMember(Name = "UserEmail", EmitDefaultValue = false, Order = 5)]
        public string UserEmail { get { return strEmail; } set { strEmail = value; } }

        /// <summary>
        /// Written under the element name DVAuthentication rather than Authentication.
        /// </summary>
        [DataMember(Name = "DVAuthentication", EmitDefaultValue = false, Order = 6)]
        public string Authentication { get { return strAuthentication; } set { strAuthentication = value; } }

        /// <summary>
        /// Written as WebAccess and backed by blnWebAccess, which is a string, not a boolean. The
        /// wire text is therefore whatever string was assigned.
        /// </summary>
        [DataMember(Name = "WebAccess", EmitDefaultValue = false, Order = 7)]
        public string AllowWebAccess { get { return blnWebAccess; } set { blnWebAccess = value; } }

        /// <summary>
        /// LoginFrom reads and writes the field LogFrom. The property and field names differ only
        /// by the letters in, so take care when editing either.
        /// </summary>
        [DataMember(Name = "LoginFrom", EmitDefaultValue = false, Order = 8)]
        public string LoginFrom { get { return LogFrom; } set { LogFrom = value; } }

        /// <summary>
        /// UserRights is backed by the field AppRight.
        /// </summary>
        [DataMember(Name = "UserRights", EmitDefaultValue = false, Order = 9)]
        public string UserRights { get { return AppRight; } set { AppRight = value; } }

        /// <summary>
        /// The only auto-property in this type. It is written as LicenseType and placed last at
        /// Order 10.
        /// </summary>
        [DataMember(Name = "LicenseType", EmitDefaultValue = false, Order = 10)]
        public string UserType { get; set; }

    }

    /// <summary>
    /// A workflow document list reply. The item type WfDocsList comes from JalraVex, and it sits
    /// in the Result element after Response.
    /// </summary>
    [DataContract(Name = "Melranex", Namespace = "")]
    public class API_WFDOCLIST
    {
        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }

        [DataMember(Name = "Result", EmitDefaultValue = false, Order = 1)]
        public List<WfDocsList> Detail { get; set; }
    }




}
