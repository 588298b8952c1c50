/*
 * Data shapes returned by profile queries: a flat Profile record, an extended record with boolean
 * flags, and a mapping record. The last two are wrapped in envelopes that pair a Response status
 * with a list of results. All four classes marked [DataContract] here share the contract name
 * "Profiles" in the empty namespace.
 */
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using System.Web;
using System.Web.UI;
using DBOperation;
using System.Data.OleDb;
using System.Data.SqlClient;

namespace RESTMelranex
{
    [DataContract(Name = "Profiles", Namespace = "")]
    public class Profile
    {
        /// <summary>
        /// Here Response is a plain string on the record itself, not the Response envelope type
        /// that the *_data classes use.
        /// </summary>
        [DataMember(Name = "Response", EmitDefaultValue = false)]
        public string Response { get; set; }
        [DataMember(Name = "ProfileID", EmitDefaultValue = false)]
        public string ProfileID { get; set; }
        [DataMember(Name = "ProfileName", EmitDefaultValue = false)]
        public string ProfileName { get; set; }
        [DataMember(Name = "ProfileDescription", EmitDefaultValue = false)]
        public string ProfileDescr { get; set; }       
    }

    [DataContract(Name = "Profiles", Namespace = "")]
    public class Profile_extended_data
    {
        /// <summary>
        /// As in the workflow envelope, property Result travels as "Response" and Detail as
        /// "Result". Order 0 and 1 keep the status element ahead of the list.
        /// </summary>
        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }
        [DataMember(Name = "Result", EmitDefaultValue = false, Order = 1)]
        public List<Profile_extended> Detail { get; set; }
    }

    [DataContract(Name = "Profiles", Namespace = "")]
    public class Profile_extended
    {
        [DataMember(Name = "ProfileID", EmitDefaultValue = false)]
        public string ProfileID { get; set; }
        [DataMember(Name = "ProfileName", EmitDefaultValue = false)]
        public string ProfileName { get; set; }
        [DataMember(Name = "ProfileDescription", EmitDefaultValue = false)]
        public string ProfileDescr { get; set; }
        /// <summary>
        /// These flags are bools with EmitDefaultValue false, so a false flag is not written at
        /// all. A client sees only the flags that are true, and a missing flag reads back as false.
        /// </summary>
        [DataMember(Name = "IsLive", EmitDefaultValue = false)]
        public bool IsLive { get; set; }
        [DataMember(Name = "IsExternal", EmitDefaultValue = false)]
        public bool IsExternal { get; set; }
        [DataMember(Name = "IsAutoFillingApplied", EmitDefaultValue = false)]
        public bool IsAutoFillingApplied { get; set; }
        [DataMember(Name = "IsAutoNamingApplied", EmitDefaultValue = false)]
        public bool IsAutoNamingApplied { get; set; }
    }
 
    [DataContract(Name = "Profiles", Namespace = "")]
    public class Profile_mappings_data
    {
        /// <summary>
        /// Same layout as Profile_extended_data: the status is written first as "Response", then
        /// the list as "Result", and either is dropped when null.
        /// </summary>
        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }
        [DataMember(Name = "Result", EmitDefaultValue = false, Order = 1)]
        public List<Profile_mappings> Detail { get; set; }
    }
    /// <summary>
    /// Carries no [DataContract] attribute, unlike the envelope that lists it.
    /// </summary>
    public class Profile_mappings
     {
         [DataMember(Name = "ProfileID", EmitDefaultValue = false)]
         public string ProfileID { get; set; }
         [DataMember(Name = "MappedTo", EmitDefaultValue = false)]
        public string MappedTo { get; set; }
        [DataMember(Name = "Format", EmitDefaultValue = false)]
        public string Format { get; set; }
        [DataMember(Name = "FormatName", EmitDefaultValue = false)]
        public string FormatName { get; set; }
        /// <summary>
        /// Locked follows the same rule as the profile flags: false is omitted on output.
        /// </summary>
        [DataMember(Name = "Locked", EmitDefaultValue = false)]
        public bool Locked { get; set; }
        [DataMember(Name = "MapID", EmitDefaultValue = false)]
        public string MapID { get; set; }

    }

}
