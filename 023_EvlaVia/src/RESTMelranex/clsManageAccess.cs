/*
 * Defines the request body for setting security on a folder or file: a token, an action code, two
 * identifiers, a subfolder flag and a list of per-entry rights records. The contract is in the
 * empty namespace, so its element names carry no prefix.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using System.Web;
using System.Web.UI;

namespace RESTMelranex
{
    [DataContract(Name = "CreateSecutiryFolder", Namespace = "")]
    public class CreateSecutiryFolder
    {
        [DataMember]
        public string TokenID { get; set; }
        /// <summary>
        /// ActionType is an int with EmitDefaultValue false, so a value of 0 is not written on
        /// output, and a missing element reads back as 0.
        /// </summary>
        [DataMember(Name = "ActionType", EmitDefaultValue = false)]
        public int ActionType { get; set; }
        [DataMember(Name = "FFID", EmitDefaultValue = false)]
        public string FFID { get; set; }
        [DataMember(Name = "SEID", EmitDefaultValue = false)]
        public string SEID { get; set; }
        [DataMember(Name = "APPLYTOSUBFOLDERFILES", EmitDefaultValue = false)]
        public string APPLYTOSUBFOLDERFILES { get; set; }
        [DataMember(Name = "ListOfRights", EmitDefaultValue = false)]
        public List<DefaultSystemRightsList> ListOfRights { get; set; }
    }
    /// <summary>
    /// Unlike CreateSecutiryFolder, this class has no [DataContract] attribute. Each instance is
    /// one entry of ListOfRights, and every right is held as a string.
    /// </summary>
    public class DefaultSystemRightsList
    {
        [DataMember(Name = "ID", EmitDefaultValue = false)]
        public string ID { get; set; }
        [DataMember(Name = "SecurityRights", EmitDefaultValue = false)]
        public string SecurityRights { get; set; }
        [DataMember(Name = "NewFolder", EmitDefaultValue = false)]
        public string NewFolder { get; set; }
        [DataMember(Name = "Export", EmitDefaultValue = false)]
        public string Export { get; set; }
        [DataMember(Name = "SetAvailableProfiles", EmitDefaultValue = false)]
        public string SetAvailableProfiles { get; set; }
        [DataMember(Name = "Action", EmitDefaultValue = false)]
        public string Action { get; set; }
    }
}
