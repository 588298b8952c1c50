/*
 * Declares serialization contracts for document, folder, mixed file-folder, event and flag
 * messages; there are no methods, only properties with wire names. Three flat records (Documents1,
 * Folders1, FileFolders1) carry their status and response as plain strings beside the item fields.
 * The Melranex wrappers instead nest a Response object at Order 0 and a Result list of detail
 * records at Order 1. The detail records reuse Property for index lists and DefaultProfile and
 * AvailableProfile for profile data. With EmitDefaultValue = false on nearly every member, an
 * unset value disappears from the output instead of being written empty.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
namespace RESTMelranex
{
    /// <summary>
    /// Flat record under the contract name Documents. No member sets Order, so the data contract
    /// serializer writes members alphabetically by data member name, not in declaration order, and
    /// an XML reader expects that same sequence. Status_code and Response travel as plain strings
    /// here, unlike the wrappers, which carry a Response object.
    /// </summary>
    [DataContractAttribute(Name = "Documents", Namespace = "")]
    public class Documents1
    {
        /// <summary>
        /// With EmitDefaultValue = false, a null string is left out entirely; an empty string is
        /// not the default, so it is still written as an empty element.
        /// </summary>
        [DataMemberAttribute(Name = "Status_code", EmitDefaultValue = false)]
        public string Status_code { get; set; }
        [DataMemberAttribute(Name = "Response", EmitDefaultValue = false)]
        public string Response { get; set; }
        [DataMemberAttribute(Name = "FileID", EmitDefaultValue = false)]
        public string FileID { get; set; }
        [DataMemberAttribute(Name = "FolderID", EmitDefaultValue = false)]
        public string FolderID { get; set; }
        [DataMemberAttribute(Name = "OwnerID", EmitDefaultValue = false)]
        public string OwnerID { get; set; }
        [DataMemberAttribute(Name = "OwnerName", EmitDefaultValue = false)]
        public string OwnerName { get; set; }
        [DataMemberAttribute(Name = "FileName", EmitDefaultValue = false)]
        public string FileName { get; set; }
        /// <summary>
        /// The property FileDesc travels as Description. Renaming the property leaves the wire
        /// unchanged, but changing Name changes what clients see.
        /// </summary>
        [DataMemberAttribute(Name = "Description", EmitDefaultValue = false)]
        public string FileDesc { get; set; }
        /// <summary>
        /// The dates are plain strings, so the serializer neither parses nor formats them and
        /// passes on whatever text was set. These wire names (CreatedDate, ModifyDate, AccessDate)
        /// differ from FileDetail's ModifiedDate and AccessedDate, so copying between the two must
        /// go by property, not by element name.
        /// </summary>
        [DataMemberAttribute(Name = "CreatedDate", EmitDefaultValue = false)]
        public string CreateDate { get; set; }
        [DataMemberAttribute(Name = "ModifyDate", EmitDefaultValue = false)]
        public string ModifyDate { get; set; }
        [DataMemberAttribute(Name = "AccessDate", EmitDefaultValue = false)]
        public string AccessedDate { get; set; }
        /// <summary>
        /// The float default is 0, so a size of exactly 0 is omitted; a reader that sees no element
        /// gets 0 anyway.
        /// </summary>
        [DataMemberAttribute(Name = "FileSize", EmitDefaultValue = false)]
        public float FileSize { get; set; }
        /// <summary>
        /// A plain bool with EmitDefaultValue = false is written only when true. A false value
        /// produces no element, and a reader leaves it false.
        /// </summary>
        [DataMemberAttribute(Name = "Checkedout", EmitDefaultValue = false)]
        public bool Checkout { get; set; }
        [DataMemberAttribute(Name = "CheckedoutBy", EmitDefaultValue = false)]
        public string CheckoutBy { get; set; }
        [DataMemberAttribute(Name = "VersionOwner", EmitDefaultValue = false)]
        public string VersionOwner { get; set; }
        [DataMemberAttribute(Name = "LinkTo", EmitDefaultValue = false)]
        public string LinkTo { get; set; }
        [DataMemberAttribute(Name = "Version", EmitDefaultValue = false)]
        public string Version { get; set; }
        [DataMemberAttribute(Name = "Pages", EmitDefaultValue = false)]
        public string Pages { get; set; }
        [DataMemberAttribute(Name = "ProfileID", EmitDefaultValue = false)]
        public string ProfileID { get; set; }
        [DataMemberAttribute(Name = "ProfileName", EmitDefaultValue = false)]
        public string ProfileName { get; set; }
        [DataMemberAttribute(Name = "Extension", EmitDefaultValue = false)]
        public string Extenstion { get; set; }
        [DataMemberAttribute(Name = "Doctype", EmitDefaultValue = false)]
        public string DocType { get; set; }
        [DataMemberAttribute(Name = "DocNotes", EmitDefaultValue = false)]
        public string Notes { get; set; }
        [DataMemberAttribute(Name = "VersionOwnerName", EmitDefaultValue = false)]
        public string VersionOwnerName { get; set; }
        [DataMemberAttribute(Name = "Location", EmitDefaultValue = false)]
        public string Location { get; set; }
        /// <summary>
        /// Each item is written as an Indexes element, the contract name of Property, inside
        /// ListOfIndexes. A null list is omitted, but an empty list is still written as an empty
        /// element. When the element is missing on read, the property stays null, so callers that
        /// loop over Index must allow for null.
        /// </summary>
        [DataMemberAttribute(Name = "ListOfIndexes", EmitDefaultValue = false, IsRequired = false)]
        public List<Property> Index { get; set; }

    }

    /// <summary>
    /// One index entry, under the contract name Indexes. Every field, including IndexDataType and
    /// RequiredField, is a string, so the serializer does no type or flag check and any text passes
    /// through. With no Order, elements go alphabetically by ordinal comparison: Index,
    /// IndexDataType, IndexDefaultValue, IndexDynamicField, IndexID, IndexValue, RequiredField. For
    /// example, D (68) sorts before I (73) and V (86).
    /// </summary>
    [DataContractAttribute(Name = "Indexes", Namespace = "")]
    public class Property
    {
        [DataMemberAttribute(Name = "Index", EmitDefaultValue = false)]
        public string Index { get; set; }
        /// <summary>
        /// The property Value travels as IndexValue, so it sorts after IndexID on the wire.
        /// </summary>
        [DataMemberAttribute(Name = "IndexValue", EmitDefaultValue = false)]
        public string Value { get; set; }
        [DataMemberAttribute(Name = "IndexID", EmitDefaultValue = false)]
        public string IndexID { get; set; }
        [DataMemberAttribute(Name = "IndexDataType", EmitDefaultValue = false)]
        public string IndexDataType { get; set; }
        [DataMemberAttribute(Name = "IndexDefaultValue", EmitDefaultValue = false)]
        public string IndexDefaultValue { get; set; }
        [DataMemberAttribute(Name = "RequiredField", EmitDefaultValue = false)]
        public string RequiredField { get; set; }
        [DataMemberAttribute(Name = "IndexDynamicField", EmitDefaultValue = false)]
        public string IndexDynamicField { get; set; }
    }

    /// <summary>
    /// Reply wrapper for documents. Order 0 and Order 1 fix the element sequence as Response then
    /// Result, overriding alphabetical order. The names cross: the property Result holds the
    /// Response element, and the property Detail holds the Result element.
    /// </summary>
    [DataContractAttribute(Name = "Melranex", Namespace = "")]
    public class Documents
    {
        [DataMemberAttribute(Name = "Response", Order = 0, EmitDefaultValue = false)]
        public Response Result { get; set; }

        /// <summary>
        /// Each list item is written as a FileDetail element. A null list is omitted, so a reply
        /// without results carries only the Response element.
        /// </summary>
        [DataMemberAttribute(Name = "Result", Order = 1, EmitDefaultValue = false)]
        public List<FileDetail> Detail { get; set; }
    }

    /// <summary>
    /// File record with explicit Order 0 to 27, so elements are written in that sequence. The XML
    /// data contract reader expects this order and does not bind elements that arrive out of
    /// sequence. Inserting a member means choosing an Order that keeps existing positions, or
    /// clients that write in the old sequence lose fields.
    /// </summary>
    [DataContractAttribute(Name = "FileDetail", Namespace = "")]
    public class FileDetail
    {
        [DataMemberAttribute(Name = "FileID", Order = 0, EmitDefaultValue = false)]
        public string FileID { get; set; }
        /// <summary>
        /// The property FolderID travels as ParentID, the same wire name FolderDetail uses for
        /// FolderHeaderID.
        /// </summary>
        [DataMemberAttribute(Name = "ParentID", Order = 1, EmitDefaultValue = false)]
        public string FolderID { get; set; }
        [DataMemberAttribute(Name = "FileName", Order = 2, EmitDefaultValue = false)]
        public string FileName { get; set; }
        [DataMemberAttribute(Name = "Description", Order = 3, EmitDefaultValue = false)]
        public string FileDesc { get; set; }
        [DataMemberAttribute(Name = "FlagName", Order = 4, EmitDefaultValue = false)]
        public string FlagName { get; set; }
        /// <summary>
        /// The float default is 0, so a zero size is omitted from the output.
        /// </summary>
        [DataMemberAttribute(Name = "FileSize", Order = 5, EmitDefaultValue = false)]
        public float FileSize { get; set; }
        [DataMemberAttribute(Name = "DocType", Order = 6, EmitDefaultValue = false)]
        public string DocType { get; set; }
        [DataMemberAttribute(Name = "Pages", Order = 7, EmitDefaultValue = false)]
        public string Pages { get; set; }
        [DataMemberAttribute(Name = "Version", Order = 8, EmitDefaultValue = false)]
        public string Version { get; set; }
        /// <summary>
        /// VNote (VersionNote, Order 9) and VerNote (VersionNotes, Order 25) are separate members
        /// with separate elements; setting one does not fill the other.
        /// </summary>
        [DataMemberAttribute(Name = "VersionNote", Order = 9, EmitDefaultValue = false)]
        public string VNote { get; set; }
        [DataMemberAttribute(Name = "VersionOwner", Order = 10, EmitDefaultValue = false)]
        public string VersionOwner { get; set; }
        [DataMemberAttribute(Name = "VersionOwnerName", Order = 11, EmitDefaultValue = false)]
        public string VersionOwnerName { get; set; }
        /// <summary>
        /// Here the wire names are ModifiedDate and AccessedDate, unlike ModifyDate and AccessDate
        /// in Documents1.
        /// </summary>
        [DataMemberAttribute(Name = "ModifiedDate", Order = 12, EmitDefaultValue = false)]
        public string ModifyDate { get; set; }
        [DataMemberAttribute(Name = "CreatedDate", Order = 13, EmitDefaultValue = false)]
        public string CreateDate { get; set; }
        [DataMemberAttribute(Name = "AccessedDate", Order = 14, EmitDefaultValue = false)]
        public string AccessedDate { get; set; }
        /// <summary>
        /// Because the type is bool?, its default is null, not false. Null is omitted, but false is
        /// written, so readers can tell three states: absent, false and true. The plain bool in
        /// Documents1 cannot do this.
        /// </summary>
        [DataMemberAttribute(Name = "CheckedOut", Order = 15, EmitDefaultValue = false)]
        public bool? Checkout { get; set; }
        [DataMemberAttribute(Name = "CheckedOutBy", Order = 16, EmitDefaultValue = false)]
        public string CheckoutBy { get; set; }
        [DataMemberAttribute(Name = "CheckedOutByName", Order = 17, EmitDefaultValue = false)]
        public string ChkOutName { get; set; }
        [DataMemberAttribute(Name = "OwnerID", Order = 18, EmitDefaultValue = false)]
        public string OwnerID { get; set; }
        [DataMemberAttribute(Name = "OwnerName", Order = 19, EmitDefaultValue = false)]
        public string OwnerName { get; set; }
        [DataMemberAttribute(Name = "Location", Order = 20, EmitDefaultValue = false)]
        public string Location { get; set; }
        [DataMemberAttribute(Name = "DocNotes", Order = 21, EmitDefaultValue = false)]
        public string Notes { get; set; }
        [DataMemberAttribute(Name = "ProfileID", Order = 22, EmitDefaultValue = false)]
        public string ProfileID { get; set; }
        [DataMemberAttribute(Name = "ProfileName", Order = 23, EmitDefaultValue = false)]
        public string ProfileName { get; set; }
        /// <summary>
        /// Index list at Order 24; its items are Indexes elements, and a null list is omitted.
        /// </summary>
        [DataMemberAttribute(Name = "ListOfIndexes", Order = 24, EmitDefaultValue = false, IsRequired = false)]
        public List<Property> Index { get; set; }
        /// <summary>
        /// The blank line after the attribute does not detach it; it still applies to VerNote.
        /// </summary>
        [DataMemberAttribute(Name = "VersionNotes", Order = 25, EmitDefaultValue = false)]

        public string VerNote { get; set; }
        /// <summary>
        /// A single profile under the element DefaultProfile. Its children come out as ProfileID
        /// then ProfileName, because of the Order values on DefaultProfile.
        /// </summary>
        [DataMemberAttribute(Name = "DefaultProfile", IsRequired = false, EmitDefaultValue = false, Order = 26)]
        public DefaultProfile DefProfile { get; set; }
        /// <summary>
        /// Items are written under the element name Profile, the contract name of AvailableProfile,
        /// inside ListOfAvailableProfile.
        /// </summary>
        [DataMemberAttribute(Name = "ListOfAvailableProfile", IsRequired = false, EmitDefaultValue = false, Order = 27)]
        public List<AvailableProfile> AvlProfiles { get; set; }
    }

    /// <summary>
    /// Flat folder record under the contract name Folders, with no Order, so members are written
    /// alphabetically by wire name. Status and response are plain strings, as in Documents1.
    /// </summary>
    [DataContractAttribute(Name = "Folders", Namespace = "")]
    public class Folders1
    {
        [DataMemberAttribute(Name = "Status_code", EmitDefaultValue = false)]
        public string Status_code { get; set; }
        [DataMemberAttribute(Name = "Response", EmitDefaultValue = false)]
        public string Response { get; set; }
        [DataMemberAttribute(Name = "FolderID", EmitDefaultValue = false)]
        public string FolderID { get; set; }
        [DataMemberAttribute(Name = "FolderName", EmitDefaultValue = false)]
        public string FolderName { get; set; }
        /// <summary>
        /// FolderHeaderID and FolderHeader travel as ParentFolderID and ParentFolderName.
        /// </summary>
        [DataMemberAttribute(Name = "ParentFolderID", EmitDefaultValue = false)]
        public string FolderHeaderID { get; set; }
        [DataMemberAttribute(Name = "ParentFolderName", EmitDefaultValue = false)]
        public string FolderHeader { get; set; }
        [DataMemberAttribute(Name = "CreatedDate", EmitDefaultValue = false)]
        public string FolderCrDate { get; set; }
        [DataMemberAttribute(Name = "FolderDescription", EmitDefaultValue = false)]
        public string FolderDesc { get; set; }
        [DataMemberAttribute(Name = "ModifyDate", EmitDefaultValue = false)]
        public string FolderModDate { get; set; }
        [DataMemberAttribute(Name = "AccessDate", EmitDefaultValue = false)]
        public string FolderAccDate { get; set; }
        [DataMemberAttribute(Name = "OwnerID", EmitDefaultValue = false)]
        public string OwnerID { get; set; }
        [DataMemberAttribute(Name = "OwnerName", EmitDefaultValue = false)]
        public string OwnerName { get; set; }
        [DataMemberAttribute(Name = "CheckoutBy", EmitDefaultValue = false)]
        public string CheckoutBy { get; set; }
        /// <summary>
        /// Checkout and Haschild are plain bools with EmitDefaultValue = false, so each is written
        /// only when true. Here the wire names are Checkout and CheckoutBy, not the Checkedout
        /// spelling used in Documents1.
        /// </summary>
        [DataMemberAttribute(Name = "Checkout", EmitDefaultValue = false)]
        public bool Checkout { get; set; }
        [DataMemberAttribute(Name = "HasChild", EmitDefaultValue = false)]
        public bool Haschild { get; set; }
        [DataMemberAttribute(Name = "ProfileID", EmitDefaultValue = false)]
        public string ProfileID { get; set; }
        [DataMemberAttribute(Name = "ProfileName", EmitDefaultValue = false)]
        public string ProfileName { get; set; }
        [DataMemberAttribute(Name = "DocNotes", EmitDefaultValue = false)]
        public string Notes { get; set; }
        [DataMemberAttribute(Name = "Location", EmitDefaultValue = false)]
        public string Location { get; set; }
        [DataMemberAttribute(Name = "ListOfIndexes", EmitDefaultValue = false, IsRequired = false)]
        public List<Property> Index { get; set; }
    }

    /// <summary>
    /// Documents, Folders, FileFolders, Eventnotification and Flag all share the root name Melranex
    /// with an empty namespace. A client can tell them apart only by the operation it called, not
    /// by the root element.
    /// </summary>
    [DataContractAttribute(Name = "Melranex", Namespace = "")]
    public class Folders
    {
        /// <summary>
        /// As in Documents, the property Result holds the Response element, and Detail holds the
        /// Result list of FolderDetail items.
        /// </summary>
        [DataMemberAttribute(Name = "Response", Order = 0, EmitDefaultValue = false)]
        public Response Result { get; set; }
        [DataMemberAttribute(Name = "Result", Order = 1, EmitDefaultValue = false)]
        public List<FolderDetail> Detail { get; set; }
    }

    /// <summary>
    /// Folder record with explicit Order 0 to 20. It follows the same layout as FileDetail but
    /// without the file-only fields, so XML readers must receive elements in this sequence.
    /// </summary>
    [DataContractAttribute(Name = "FolderDetail", Namespace = "")]
    public class FolderDetail
    {
        [DataMemberAttribute(Name = "FolderID", Order = 0, EmitDefaultValue = false)]
        public string FolderID { get; set; }
        [DataMemberAttribute(Name = "ParentID", Order = 1, EmitDefaultValue = false)]
        public string FolderHeaderID { get; set; }
        [DataMemberAttribute(Name = "FolderName", Order = 2, EmitDefaultValue = false)]
        public string FolderName { get; set; }
        [DataMemberAttribute(Name = "Description", Order = 3, EmitDefaultValue = false)]
        public string FolderDesc { get; set; }
        [DataMemberAttribute(Name = "FlagName", Order = 4, EmitDefaultValue = false)]
        public string FlagName { get; set; }
        /// <summary>
        /// As a bool?, Haschild is omitted only when null; false is written, so "no children" can
        /// be told apart from "not reported".
        /// </summary>
        [DataMemberAttribute(Name = "HasChild", Order = 5, EmitDefaultValue = false)]
        public bool? Haschild { get; set; }
        [DataMemberAttribute(Name = "ModifiedDate", Order = 6, EmitDefaultValue = false)]
        public string FolderModDate { get; set; }
        [DataMemberAttribute(Name = "CreatedDate", Order = 7, EmitDefaultValue = false)]
        public string FolderCrDate { get; set; }
        [DataMemberAttribute(Name = "AccessedDate", Order = 8, EmitDefaultValue = false)]
        public string FolderAccDate { get; set; }
        /// <summary>
        /// XML element names are case-sensitive, so CheckOut and CheckOutBy here do not match
        /// FileDetail's CheckedOut and CheckedOutBy.
        /// </summary>
        [DataMemberAttribute(Name = "CheckOut", Order = 9, EmitDefaultValue = false)]
        public bool? Checkout { get; set; }
        [DataMemberAttribute(Name = "CheckOutBy", Order = 10, EmitDefaultValue = false)]
        public string CheckoutBy { get; set; }
        [DataMemberAttribute(Name = "CheckedOutByName", Order = 11, EmitDefaultValue = false)]
        public string ChkOutName { get; set; }
        [DataMemberAttribute(Name = "OwnerID", Order = 12, EmitDefaultValue = false)]
        public string OwnerID { get; set; }
        [DataMemberAttribute(Name = "OwnerName", Order = 13, EmitDefaultValue = false)]
        public string OwnerName { get; set; }
        [DataMemberAttribute(Name = "Location", Order = 14, EmitDefaultValue = false)]
        public string Location { get; set; }
        [DataMemberAttribute(Name = "DocNotes", Order = 15, EmitDefaultValue = false)]
        public string Notes { get; set; }
        [DataMemberAttribute(Name = "ProfileID", Order = 16, EmitDefaultValue = false)]
        public string ProfileID { get; set; }
        [DataMemberAttribute(Name = "ProfileName", Order = 17, EmitDefaultValue = false)]
        public string ProfileName { get; set; }
        [DataMemberAttribute(Name = "ListOfIndexes", Order = 18, EmitDefaultValue = false, IsRequired = false)]
        public List<Property> Index { get; set; }
        /// <summary>
        /// Same profile shape as in FileDetail, at Order 19 and Order 20.
        /// </summary>
        [DataMemberAttribute(Name = "DefaultProfile", IsRequired = false, EmitDefaultValue = false, Order = 19)]
        public DefaultProfile DefProfile { get; set; }
        [DataMemberAttribute(Name = "ListOfAvailableProfile", IsRequired = false, EmitDefaultValue = false, Order = 20)]
        public List<AvailableProfile> AvlProfiles { get; set; }

    }

    /// <summary>
    /// Contract name Profile. ProfileID has Order 0 and ProfileName has Order 1, so the ID element
    /// is written first even though it is declared second.
    /// </summary>
    [DataContractAttribute(Name = "Profile", Namespace = "")]
    public class DefaultProfile
    {
        [DataMemberAttribute(Name = "ProfileName", EmitDefaultValue = false, Order = 1)]
        public string ProfileName { get; set; }
        [DataMemberAttribute(Name = "ProfileID", EmitDefaultValue = false, Order = 0)]
        public string ProfileID { get; set; }
    }

    /// <summary>
    /// Uses the same contract name and the same two element names as DefaultProfile, so the two
    /// types look identical on the wire. The property AvlProfile holds the ProfileName element.
    /// </summary>
    [DataContractAttribute(Name = "Profile", Namespace = "")]
    public class AvailableProfile
    {
        [DataMemberAttribute(Name = "ProfileName", EmitDefaultValue = false, Order = 1)]
        public string AvlProfile { get; set; }
        [DataMemberAttribute(Name = "ProfileID", EmitDefaultValue = false, Order = 0)]
        public string ProfileID { get; set; }
    }



    /// <summary>
    /// Flat record keyed by FID, with status and response as plain strings. With no Order, members
    /// are written alphabetically by wire name.
    /// </summary>
    [DataContractAttribute(Name = "FileFolders", Namespace = "")]
    public class FileFolders1
    {
        [DataMemberAttribute(Name = "Status_code", EmitDefaultValue = false)]
        public string Status_code { get; set; }
        [DataMemberAttribute(Name = "Response", EmitDefaultValue = false)]
        public string Response { get; set; }
        [DataMemberAttribute(Name = "FID", EmitDefaultValue = false)]
        public string FID { get; set; }
        [DataMemberAttribute(Name = "Name", EmitDefaultValue = false)]
        public string Name { get; set; }
        [DataMemberAttribute(Name = "Icon", EmitDefaultValue = false)]
        public string Icon { get; set; }
        [DataMemberAttribute(Name = "ModifiedDate", EmitDefaultValue = false)]
        public string ModifiedDate { get; set; }
        [DataMemberAttribute(Name = "DocNotes", EmitDefaultValue = false)]
        public string Notes { get; set; }
        [DataMemberAttribute(Name = "FlagID", EmitDefaultValue = false)]
        public string FlagID { get; set; }
        [DataMemberAttribute(Name = "FlagName", EmitDefaultValue = false)]
        public string FlagName { get; set; }
        [DataMemberAttribute(Name = "FlagImageID", EmitDefaultValue = false)]
        public string FlagImageID { get; set; }
    }

    /// <summary>
    /// Reply wrapper whose Result list holds FileFolderDetails items, with Response first and
    /// Result second.
    /// </summary>
    [DataContractAttribute(Name = "Melranex", Namespace = "")]
    public class FileFolders
    {
        [DataMemberAttribute(Name = "Response", Order = 0, EmitDefaultValue = false)]
        public Response Result { get; set; }
        [DataMemberAttribute(Name = "Result", Order = 1, EmitDefaultValue = false)]
        public List<FileFolderDetails> Detail { get; set; }
    }

    /// <summary>
    /// Record without Order values, so elements are written alphabetically by wire name. Adding a
    /// member can shift where it falls for XML readers. FileSize is a string here, not a float.
    /// </summary>
    [DataContractAttribute(Name = "FileFolderDetails", Namespace = "")]
    public class FileFolderDetails
    {
        [DataMemberAttribute(Name = "FID", EmitDefaultValue = false)]
        public string FID { get; set; }
        [DataMemberAttribute(Name = "Name", EmitDefaultValue = false)]
        public string Name { get; set; }
        [DataMemberAttribute(Name = "FName", EmitDefaultValue = false)]
        public string FName { get; set; }
        [DataMemberAttribute(Name = "Icon", EmitDefaultValue = false)]
        public string Icon { get; set; }
        [DataMemberAttribute(Name = "ModifiedDate", EmitDefaultValue = false)]
        public string ModifiedDate { get; set; }
        [DataMemberAttribute(Name = "DocNotes", EmitDefaultValue = false)]
        public string Notes { get; set; }
        [DataMemberAttribute(Name = "FlagID", EmitDefaultValue = false)]
        public string FlagID { get; set; }
        [DataMemberAttribute(Name = "FlagName", EmitDefaultValue = false)]
        public string FlagName { get; set; }
        [DataMemberAttribute(Name = "FlagImageID", EmitDefaultValue = false)]
        public string FlagImageID { get; set; }
        [DataMemberAttribute(Name = "ProfileID", EmitDefaultValue = false)]
        public string ProfileID { get; set; }
        [DataMemberAttribute(Name = "ProfTId", EmitDefaultValue = false)]
        public string ProfTId { get; set; }
        [DataMemberAttribute(Name = "SecID", EmitDefaultValue = false)]
        public string SecID { get; set; }
        [DataMemberAttribute(Name = "SecName", EmitDefaultValue = false)]
        public string SecName { get; set; }
        /// <summary>
        /// This is the only member in the class without EmitDefaultValue = false, so it is always
        /// written. A false value appears explicitly rather than being omitted.
        /// </summary>
        [DataMemberAttribute(Name = "DefaultProfile")]
        public bool DefaultProfile { get; set; }
        [DataMemberAttribute(Name = "ProfileName", EmitDefaultValue = false)]
        public string ProfileName { get; set; }
        [DataMemberAttribute(Name = "VersionNo", EmitDefaultValue = false)]
        public string VersionNo { get; set; }
        [DataMemberAttribute(Name = "VersionID", EmitDefaultValue = false)]
        public string VersionID { get; set; }
        [DataMemberAttribute(Name = "VersionSize", EmitDefaultValue = false)]
        public string VersionSize { get; set; }
        [DataMemberAttribute(Name = "VersionDate", EmitDefaultValue = false)]
        public string VersionDate { get; set; }
        [DataMemberAttribute(Name = "VersionNote", EmitDefaultValue = false)]
        public string VersionNote { get; set; }
        [DataMemberAttribute(Name = "VersionOwner", EmitDefaultValue = false)]
        public string VersionOwner { get; set; }
        [DataMemberAttribute(Name = "VersionPages", EmitDefaultValue = false)]
        public string VersionPages { get; set; }
        [DataMemberAttribute(Name = "RelationID", EmitDefaultValue = false)]
        public string RelationID { get; set; }
        [DataMemberAttribute(Name = "RelationPath", EmitDefaultValue = false)]
        public string RelationPath { get; set; }
        [DataMemberAttribute(Name = "Desc", EmitDefaultValue = false)]
        public string Desc { get; set; }
        [DataMemberAttribute(Name = "DocType", EmitDefaultValue = false)]
        public string DocType { get; set; }
        /// <summary>
        /// As a string, FileSize is omitted only when null. A value of "0" is written, and the
        /// serializer does not check that the text is numeric.
        /// </summary>
        [DataMemberAttribute(Name = "FileSize", EmitDefaultValue = false)]
        public string FileSize { get; set; }
        [DataMemberAttribute(Name = "CreatedDate", EmitDefaultValue = false)]
        public string CreatedDate { get; set; }
        [DataMemberAttribute(Name = "Location", EmitDefaultValue = false)]
        public string Location { get; set; }
        [DataMemberAttribute(Name = "ListOfIndexes", EmitDefaultValue = false, IsRequired = false)]
        public List<Property> Index { get; set; }
        /// <summary>
        /// The int default is 0, so a CacheReturn of 0 is omitted.
        /// </summary>
        [DataMemberAttribute(Name = "CacheReturn", EmitDefaultValue = false)]
        public int CacheReturn { get; set; }
        [DataMemberAttribute(Name = "Favorite", EmitDefaultValue = false)]
        public string Favorite { get; set; }
        [DataMemberAttribute(Name = "VersionOwnerName", EmitDefaultValue = false)]
        public string VersionOwnerName { get; set; }
        /// <summary>
        /// The property DOCID travels as DocID.
        /// </summary>
        [DataMemberAttribute(Name = "DocID", EmitDefaultValue = false)]
        public string DOCID { get; set; }
        [DataMemberAttribute(Name = "Extension", EmitDefaultValue = false)]
        public string Extension { get; set; }
    }
    /// <summary>
    /// Reply wrapper for event notifications, with Response at Order 0 and the list of
    /// EventnotificationList items at Order 1.
    /// </summary>
    [DataContractAttribute(Name = "Melranex", Namespace = "")]
    public class Eventnotification
    {
        [DataMemberAttribute(Name = "Response", Order = 0, EmitDefaultValue = false)]
        public Response Result { get; set; }
        [DataMemberAttribute(Name = "Result", Order = 1, EmitDefaultValue = false)]
        public List<EventnotificationList> Detail { get; set; }
    }
    /// <summary>
    /// Event entry without Order values, written alphabetically by wire name. Every field,
    /// including EventTime and EventStatus, is a string, so no date or status parsing happens
    /// during serialization.
    /// </summary>
    [DataContractAttribute(Name = "EventnotificationList", Namespace = "")]
    public class EventnotificationList
    {
        [DataMemberAttribute(Name = "EventID", EmitDefaultValue = false)]
        public string EventID { get; set; }
        [DataMemberAttribute(Name = "REFID", EmitDefaultValue = false)]
        public string REFID { get; set; }
        [DataMemberAttribute(Name = "Title", EmitDefaultValue = false)]
        public string Title { get; set; }
        [DataMemberAttribute(Name = "Content", EmitDefaultValue = false)]
        public string Content { get; set; }
        [DataMemberAttribute(Name = "EventTime", EmitDefaultValue = false)]
        public string EventTime { get; set; }
        [DataMemberAttribute(Name = "EventType", EmitDefaultValue = false)]
        public string EventType { get; set; }
        [DataMemberAttribute(Name = "EventStatus", EmitDefaultValue = false)]
        public string EventStatus { get; set; }
    }

    [DataContractAttribute(Name = "Melranex", Namespace = "")]
    public class Flag
    {
        /// <summary>
        /// This follows the same Response-then-Result layout and shared Melranex root as the other
        /// reply wrappers.
        /// </summary>
        [DataMemberAttribute(Name = "Response", Order = 0, EmitDefaultValue = false)]
        public Response Result { get; set; }
        /// <summary>
        /// The property is named FlagDetail rather than Detail, but its wire name is still Result
        /// at Order 1, matching the other wrappers.
        /// </summary>
        [DataMemberAttribute(Name = "Result", Order = 1, EmitDefaultValue = false)]
        public List<FlagList> FlagDetail { get; set; }
    }
}
