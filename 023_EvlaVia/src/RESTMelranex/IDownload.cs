// The REST contract of the operations that RESTMelranex.Melranex implements (download of a file), written from the
// implementation in the style of IFolderDetail.
using System;
using System.IO;
using System.ServiceModel;
using System.ServiceModel.Web;

namespace RESTMelranex
{
    [ServiceContract]
    public interface IDownload
    {
        [OperationContract]
        [WebGet(UriTemplate = "DownloadFile?TokenID={TokenID}&FileID={FileID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Stream DownloadFile(string TokenID, string FileID);
    }
}
