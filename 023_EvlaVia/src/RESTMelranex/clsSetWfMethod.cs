/*
 * Request body for a workflow step action: token, instance and process IDs, comments, profile,
 * index values, next participants, attached documents, transition ID and due-date fields, all as
 * strings.
 */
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
    /// No contract name is given, so it defaults to the class name clsSetWfMethod. With no Order,
    /// members are written alphabetically. Without EmitDefaultValue false, a null member is still
    /// written, marked nil.
    /// </summary>
    [DataContract(Namespace = "")]
    public class clsSetWfMethod
    {
        [DataMember]
        public string TokenID { get; set; }
        [DataMember]
        public string InstanceID { get; set; }
        [DataMember]
        public string ProcessID { get; set; }
        [DataMember]
        public string Comments { get; set; }
        [DataMember]
        public string Profile { get; set; }
        [DataMember]
        public string IndexValues { get; set; }
        [DataMember]
        public string NextParticipants { get; set; }
        [DataMember]
        public string AttachDocuments { get; set; }
        [DataMember]
        public string TransID { get; set; }
        [DataMember]
        public string DueDate { get; set; }
        [DataMember]
        public string UpdateDueDate { get; set; }
    }   
}
