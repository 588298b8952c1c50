/*
 * Serializable status-and-message pair: property status_code is written as StatusCode and res as
 * Message, in that order, and each is left out when null.
 */
using System.Runtime.Serialization;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using System.Web;
using System.Web.UI;

namespace RESTMelranex
{
    [DataContract(Name = "Response", Namespace = "")]
    public class Response
    {
        [DataMember(Name = "StatusCode", EmitDefaultValue = false, Order = 0)]
        public string status_code { get; set; }
        [DataMember(Name = "Message", EmitDefaultValue = false, Order = 1)]
        public string res { get; set; }
    }
}
