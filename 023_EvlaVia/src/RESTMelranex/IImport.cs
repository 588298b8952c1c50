using System;
using System.Data.SqlClient;

using JalraVex;
using GalbeRio;
using System.IO;
using System.Configuration;
using System.Web;
using System.ServiceModel.Web;
using System.ServiceModel;

#region Setting data for Files and Folders
namespace RESTMelranex
{
    //Interface for all Set Methods
    [ServiceContract]
    public interface IImport
    {
        //1
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, Method = "POST", UriTemplate = "SetFlag", BodyStyle = WebMessageBodyStyle.Bare)]
        Upload SetFlag(clsSetMethod objSetFlag);

        //2
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, Method = "POST", UriTemplate = "SetDescription", BodyStyle = WebMessageBodyStyle.Bare)]
        Upload SetDescription(clsSetMethod objSetDesc);

        //3
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, Method = "POST", UriTemplate = "SetDocNotes", BodyStyle = WebMessageBodyStyle.Bare)]
        Upload SetDocNotes(clsSetMethod objDocNotes);

        //6
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, Method = "POST", UriTemplate = "SetProfile_old", BodyStyle = WebMessageBodyStyle.Bare)]
        Upload SetProfile_old(clsSetMethod objSetProfile_Old);

        //6
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, Method = "POST", UriTemplate = "SetSection", BodyStyle = WebMessageBodyStyle.Bare)]
        Upload SetSection(clsSetMethod objSetSection);

        //7
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, Method = "POST", UriTemplate = "Rename", BodyStyle = WebMessageBodyStyle.Bare)]
        Upload Rename(clsSetMethod objRename);

        //8
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, Method = "POST", UriTemplate = "SetProfile", BodyStyle = WebMessageBodyStyle.Bare)]
        Upload SetProfile(clsSetMethod objSetProfile);

        //9
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, Method = "POST", UriTemplate = "NewFolder", BodyStyle = WebMessageBodyStyle.Bare)]
        Upload NewFolder(clsSetMethod objNewFolder);


        //New: For Folder and Files
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, Method = "POST", UriTemplate = "NewFolderTemplate", BodyStyle = WebMessageBodyStyle.Bare)]
        CommonReturn NewFolderTemplate(clsSetMethod objNewFolder);

        //10
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, Method = "POST", UriTemplate = "NewFile?TokenID={TokenID}&Name={Name}&ParentID={ParentID}&DocNotes={DocNotes}&Desc={Desc}&Profile={Profile}&IndexValues={IndexValues}&Section={Section}&Duplicate={Duplicate}&FlagName={FlagName}")]
        Upload NewFile(string TokenID, string Name, string ParentID, string DocNotes, string Desc, string Profile, string IndexValues, string Section, string Duplicate, string FlagName, Stream FileStream);

        //11
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, Method = "POST", UriTemplate = "NewFileStep1?TokenID={TokenID}&Name={Name}&Pdf={Pdf}")]
        Upload NewFileStep1(String TokenID, String Name, String Pdf, Stream FileStream);

        //12
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, Method = "POST", UriTemplate = "NewFileStep2", BodyStyle = WebMessageBodyStyle.Bare)]
        Upload NewFileStep2(clsSetMethod objNewFile);

        //13
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, Method = "POST", UriTemplate = "CreateFolderPath", BodyStyle = WebMessageBodyStyle.Bare)]
        Upload CreateFolderPath(clsSetMethod objNewFldr);
    }
}
#endregion Setting data for Files and Folders
