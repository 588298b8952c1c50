/*
 * Defines the serialized shape of one search result record, written as an element named Search
 * with no XML namespace. Every member is a string, so dates, sizes, versions and page counts
 * travel as preformatted text. Any member left null is dropped from the output rather than written
 * empty.
 */
using DBOperation;
using System;
using System.Runtime.Serialization;
using System.ServiceModel;
namespace RESTMelranex
{
    [DataContract(Name = "Search", Namespace = "")]
    public class SearchMembers1
    {
        [DataMember(Name = "Status_code", EmitDefaultValue = false, Order = 0)]
        public string Status_code { get; set; }
        /// <summary>
        /// Response has no Order, so it is grouped with Checkout and DocNotes;
        /// DataContractSerializer writes such members first, alphabetically, so output begins
        /// Checkout, DocNotes, Response, then Status_code at Order 0.
        /// </summary>
        [DataMember(Name = "Response", EmitDefaultValue = false)]
        public string Response { get; set; }
        /// <summary>
        /// The wire name comes from Name, not the property, so renaming FFID leaves the element ID
        /// unchanged.
        /// </summary>
        [DataMember(Name = "ID", EmitDefaultValue = false, Order = 1)]
        public string FFID { get; set; }
        [DataMember(Name = "Name", EmitDefaultValue = false, Order = 2)]
        public string FFName { get; set; }
        [DataMember(Name = "Description", EmitDefaultValue = false, Order = 3)]
        public string Desc { get; set; }
        [DataMember(Name = "CreatedDate", EmitDefaultValue = false, Order = 5)]
        public string CrDate { get; set; }
        [DataMember(Name = "AccessedDate", EmitDefaultValue = false, Order = 7)]
        public string AccDate { get; set; }
        /// <summary>
        /// Order, not declaration order, sets the sequence: CreatedDate (5), ModifiedDate (6), then
        /// AccessedDate (7).
        /// </summary>
        [DataMember(Name = "ModifiedDate", EmitDefaultValue = false, Order = 6)]
        public string ModDate { get; set; }
        [DataMember(Name = "OwnerID", EmitDefaultValue = false, Order = 13)]
        public string OwnerID { get; set; }
        [DataMember(Name = "OwnerName", EmitDefaultValue = false, Order = 14)]
        public string OwnerName { get; set; }
        [DataMember(Name = "Checkout", EmitDefaultValue = false)]
        public string Checkout { get; set; }
        [DataMember(Name = "CheckoutBy", EmitDefaultValue = false, Order = 12)]
        public string CheckoutedBy { get; set; }
        [DataMember(Name = "FlagType", EmitDefaultValue = false, Order = 11)]
        public string FlagType { get; set; }
        [DataMember(Name = "DocNotes", EmitDefaultValue = false)]
        public string Notes { get; set; }
        [DataMember(Name = "Size", EmitDefaultValue = false, Order = 4)]
        public string FileSize { get; set; }
        [DataMember(Name = "Version", EmitDefaultValue = false, Order = 8)]
        public string Version { get; set; }
        [DataMember(Name = "VersionOwner", EmitDefaultValue = false, Order = 9)]
        public string VersionOwner { get; set; }
        [DataMember(Name = "VersionOwnerName", EmitDefaultValue = false, Order = 10)]
        public string VersionOwnerName { get; set; }
        [DataMember(Name = "Location", EmitDefaultValue = false, Order = 15)]
        public string Location { get; set; }
        /// <summary>
        /// Pages has the highest Order, so when set it is written last.
        /// </summary>
        [DataMember(Name = "Pages", EmitDefaultValue = false, Order = 16)]
        public string Pages { get; set; }
    }
}
