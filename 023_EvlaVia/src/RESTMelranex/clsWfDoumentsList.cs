/*
 * Document listing for a workflow instance. WfDocsList holds the workflow's name, description,
 * initiator, start date and comments, together with three lists: two of WfDocsFile records and one
 * of WfDocsListall action records. Every member uses EmitDefaultValue false, so null fields and
 * null lists are simply absent from the output.
 */
using DBOperation;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Runtime.Serialization;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using System.Web;
using System.Web.UI;

namespace RESTMelranex
{
    [DataContract(Name = "DocsList", Namespace = "")]
    public class WfDocsList
    {

        /// <summary>
        /// WFDocuments and WFReference share the element type WfDocsFile, so the only thing that
        /// tells the records apart is which list holds them.
        /// </summary>
        [DataMember(Name = "WFDocuments", EmitDefaultValue = false, IsRequired = false)]
        public List<WfDocsFile> WFDocuments { get; set; }
        /// <summary>
        /// Property WfRefrence is written as WFReference, and WfAttach below is written as
        /// WFAttach.
        /// </summary>
        [DataMember(Name = "WFReference", EmitDefaultValue = false, IsRequired = false)]
        public List<WfDocsFile> WfRefrence { get; set; }
        [DataMember(Name = "WFAttach", EmitDefaultValue = false, IsRequired = false)]
        public List<WfDocsListall> WfAttach { get; set; }

        [DataMember(Name = "WFname", EmitDefaultValue = false)]
        public string WFname { get; set; }
        [DataMember(Name = "WFDescp", EmitDefaultValue = false)]
        public string WFDescp { get; set; }
        [DataMember(Name = "Initiated", EmitDefaultValue = false)]
        public string Initiated { get; set; }
        [DataMember(Name = "InitiatedDate", EmitDefaultValue = false)]
        public string InitiatedDate { get; set; }
        [DataMember(Name = "Comments", EmitDefaultValue = false)]
        public string Comments { get; set; }
    }
    /// <summary>
    /// WfDocsFile and WfDocsListall both declare the contract name "Document" in the empty
    /// namespace. Each list holds only its own declared item type.
    /// </summary>
    [DataContract(Name = "Document", Namespace = "")]
    public class WfDocsFile
    {
        [DataMember(Name = "FID", EmitDefaultValue = false)]
        public string FID { get; set; }
        [DataMember(Name = "FileName", EmitDefaultValue = false)]
        public string FileName { get; set; }
        [DataMember(Name = "InstanceID", EmitDefaultValue = false)]
        public string InstanceID { get; set; }
       
    }
    /// <summary>
    /// One action in the instance's history: who took it, when, which transition and step, the
    /// comments and the document attached. It carries ProcessID, UserActionID and InstanceID
    /// alongside.
    /// </summary>
    [DataContract(Name = "Document", Namespace = "")]
    public class WfDocsListall
    {
        [DataMember(Name = "ProcessID", EmitDefaultValue = false)]
        public string ProcessID { get; set; }
        [DataMember(Name = "UserActionID", EmitDefaultValue = false)]
        public string UserActionID { get; set; }
        [DataMember(Name = "ActionBy", EmitDefaultValue = false)]
        public string ActionBy { get; set; }
        [DataMember(Name = "ActionDate", EmitDefaultValue = false)]
        public string ActionDate { get; set; }
        [DataMember(Name = "TransitionName", EmitDefaultValue = false)]
        public string TransitionName { get; set; }
        [DataMember(Name = "Comments", EmitDefaultValue = false)]
        public string Comments { get; set; }
        [DataMember(Name = "AttachDocsID", EmitDefaultValue = false)]
        public string AttachDocsID { get; set; }
        [DataMember(Name = "AttachDocsName", EmitDefaultValue = false)]
        public string AttachDocsName { get; set; }
        [DataMember(Name = "StepName", EmitDefaultValue = false)]
        public string StepName { get; set; }
        [DataMember(Name = "InstanceID", EmitDefaultValue = false)]
        public string InstanceID { get; set; }       
    }
}
