// The REST contract of the operations that RESTMelranex.Melranex implements (deletion of a file or folder), written from the
// implementation in the style of IFolderDetail.
using System;
using System.IO;
using System.ServiceModel;
using System.ServiceModel.Web;

namespace RESTMelranex
{
    [ServiceContract]
    public interface IDelete
    {
        [OperationContract]
        [WebInvoke(Method = "POST", UriTemplate = "Delete", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Remove Delete(clsSetMethod objDelete);
    }
}
