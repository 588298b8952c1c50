/*
 * Response shapes for a workflow action screen. The API_WFActionDetail envelope pairs a Response
 * status with a list of apiGetWFActionDetail entries, each holding visibility switches, the
 * instance and process IDs, a list of earlier steps and a list of possible transitions. A
 * transition in turn lists the mandatory index properties it requires. Several properties are
 * renamed on the wire, so the C# name and the element name differ.
 */
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using System.Web;
using System.Web.UI;

using DBOperation;
using System.Data.SqlClient;
namespace RESTMelranex
{
    /// <summary>
    /// Root is named "Melranex". Order puts "Response" before "Result", and note the swap: property
    /// Result is wire "Response", property Detail is wire "Result".
    /// </summary>
    [DataContract(Name = "Melranex", Namespace = "")]
    public class API_WFActionDetail
    {
        /// <summary>
        /// With EmitDefaultValue false, a null Result or Detail is left out entirely rather than
        /// written as nil.
        /// </summary>
        [DataMember(Name = "Response", EmitDefaultValue = false, Order = 0)]
        public Response Result { get; set; }
        [DataMember(Name = "Result", EmitDefaultValue = false, Order = 1)]
        public List<apiGetWFActionDetail> Detail { get; set; }
    }

    /// <summary>
    /// One earlier action on the instance: when it happened, who took it, which action it was, its
    /// comments, and the documents attached at that point.
    /// </summary>
    [DataContract(Name = "PreviousDetail", Namespace = "")]
    public class WFPreviousDetail
    {


        [DataMember(Name = "PreviousActionDate", EmitDefaultValue = false)]
        public string PreviousActionDate { get; set; }
        /// <summary>
        /// Property Comments is written as PreviousComments.
        /// </summary>
        [DataMember(Name = "PreviousComments", EmitDefaultValue = false)]
        public string Comments { get; set; }
        [DataMember(Name = "PreDocsId", EmitDefaultValue = false)]
        public string PreDocsId { get; set; }
        [DataMember(Name = "PreDocsName", EmitDefaultValue = false)]
        public string PreDocsName { get; set; }
        [DataMember(Name = "PreviousActionBy", EmitDefaultValue = false)]
        public string PreviousActionBy { get; set; }
        [DataMember(Name = "PreviousAction", EmitDefaultValue = false)]
        public string PreviousAction { get; set; }
    }

    [DataContract(Name = "Transition", Namespace = "")]
    public class WFTransition
    {
        [DataMember(Name = "TransitionID", EmitDefaultValue = false)]
        public string TransitionID { get; set; }
        [DataMember(Name = "TransitionName", EmitDefaultValue = false)]
        public string TransitionName { get; set; }
        /// <summary>
        /// These upper-case properties are written in mixed case: ASSIGNTOPREVPARTICIPANT as
        /// AssignToPrevParticipant, PREVENTATTACHDOC as PreventAttachDoc, REQPASSWORD as
        /// ReqPassword and REQComments as ReqComments.
        /// </summary>
        [DataMember(Name = "AssignToPrevParticipant", EmitDefaultValue = false)]
        public string ASSIGNTOPREVPARTICIPANT { get; set; }
        [DataMember(Name = "PreventAttachDoc", EmitDefaultValue = false)]
        public string PREVENTATTACHDOC { get; set; }
        [DataMember(Name = "ReqPassword", EmitDefaultValue = false)]
        public string REQPASSWORD { get; set; }
        [DataMember(Name = "NextUserID", EmitDefaultValue = false)]
        public string NextUserID { get; set; }
        [DataMember(Name = "NextUser", EmitDefaultValue = false)]
        public string NextUser { get; set; }
        [DataMember(Name = "IsDueDateVisible", EmitDefaultValue = false)]
        public string IsDueDateVisible { get; set; }
        [DataMember(Name = "DueDate", EmitDefaultValue = false)]
        public string DueDate { get; set; }
        /// <summary>
        /// Here the direction flips: property MandatoryIndex goes out as upper-case MANDATORYINDEX.
        /// IsRequired false is the default, so a response without this element still deserializes.
        /// </summary>
        [DataMember(Name = "MANDATORYINDEX", EmitDefaultValue = false, IsRequired = false)]
        public List<Property> MandatoryIndex { get; set; }
        [DataMember(Name = "ReqComments", EmitDefaultValue = false)]
        public string REQComments { get; set; }
    }

    [DataContract(Name = "Detail", Namespace = "")]
    public class apiGetWFActionDetail
    {
        [DataMember(Name = "PreviousStepName", EmitDefaultValue = false)]
        public string PreviousStepName { get; set; }
        [DataMember(Name = "PreviousStepNameID", EmitDefaultValue = false)]
        public string PreviousStepNameID { get; set; }
        [DataMember(Name = "PreviousAction", EmitDefaultValue = false)]
        public string PreviousAction { get; set; }
        /// <summary>
        /// Property CancleVisible is written as CancelVisible, and clients see only the element
        /// name.
        /// </summary>
        [DataMember(Name = "CancelVisible", EmitDefaultValue = false)]
        public string CancleVisible { get; set; }
        /// <summary>
        /// The visibility switches are strings, so EmitDefaultValue false drops them only when
        /// null. Any string value, including an empty one, is written.
        /// </summary>
        [DataMember(Name = "AttachDocumentsVisible", EmitDefaultValue = false)]
        public string AttachDocumentsVisible { get; set; }
        [DataMember(Name = "ParticipantsVisible", EmitDefaultValue = false)]
        public string ParticipantsVisible { get; set; }
        [DataMember(Name = "TakeOwnershipVisible", EmitDefaultValue = false)]
        public string TakeOwnershipVisible { get; set; }
        [DataMember(Name = "DelegateTaskVisible", EmitDefaultValue = false)]
        public string DelegateTaskVisible { get; set; }

        /// <summary>
        /// Both lists go out under their element names, PreviousStepList and TransitionList, not
        /// under the property names PreviousStep and transition.
        /// </summary>
        [DataMember(Name = "PreviousStepList", EmitDefaultValue = false, IsRequired = false)]
        public List<WFPreviousDetail> PreviousStep { get; set; }
        [DataMember(Name = "TransitionList", EmitDefaultValue = false, IsRequired = false)]
        public List<WFTransition> transition { get; set; }
        [DataMember(Name = "InstanceID", EmitDefaultValue = false)]
        public string InstanceID { get; set; }
        [DataMember(Name = "ProcessID", EmitDefaultValue = false)]
        public string ProcessID { get; set; }
        /// <summary>
        /// IsManager is also a string, so it is omitted only when null.
        /// </summary>
        [DataMember(Name = "IsManager", EmitDefaultValue = false)]
        public string IsManager { get; set; }
    }
}
