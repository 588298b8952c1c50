using System;
using System.Data.SqlClient;

using JalraVex;
using GalbeRio;
using System.Web;
using System.ServiceModel.Web;
using System.ServiceModel;

namespace RESTMelranex
{
    //Interface for all Folder Methods
    [ServiceContract]
    public interface IFolderDetail
    {
        //1
        [OperationContract]
        [WebGet(UriTemplate = "GetFolderDetailsByID?TokenID={TokenID}&FolderID={FolderID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Folders GetFolderDetailsByID(string TokenID, string FolderID);

        //2
        [OperationContract]
        [WebGet(UriTemplate = "GetFolderDetailsByLocation?TokenID={TokenID}&Location={Location}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Folders GetFolderDetailsByLocation(string TokenID, string Location);

        //3
        [OperationContract]
        [WebGet(UriTemplate = "GetFolderProfile?TokenID={TokenID}&FolderID={FolderID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Folders GetFolderProfile(string TokenID, string FolderID);

        //4
        [OperationContract]
        [WebGet(UriTemplate = "GetFoldersByName?TokenID={TokenID}&FolderName={FolderName}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Folders GetFoldersByName(string TokenID, string FolderName);

        //5
        [OperationContract]
        [WebGet(UriTemplate = "GetCheckedoutFolders?TokenID={TokenID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Folders GetCheckedoutFolders(string TokenID);

        //6
        [OperationContract]
        [WebGet(UriTemplate = "GetCheckedoutFoldersByUser?TokenID={TokenID}&UserID={UserID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Folders GetCheckedoutFoldersByUser(string TokenID, string UserID);

        //7
        [OperationContract]
        [WebGet(UriTemplate = "GetFoldersByFlag?TokenID={TokenID}&FlagName={FlagName}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Folders GetFoldersByFlag(string TokenID, string FlagName);

        //8
        [OperationContract]
        [WebGet(UriTemplate = "GetModifiedFoldersByDays?TokenID={TokenID}&Days={Days}&UserID={UserID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Folders GetModifiedFoldersByDays(string TokenID, Int32 Days, string UserID = "");

        //9
        [OperationContract]
        [WebGet(UriTemplate = "GetNewFoldersByDays?TokenID={TokenID}&Days={Days}&UserID={UserID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Folders GetNewFoldersByDays(string TokenID, Int32 Days, string UserID = "");

        //10
        [OperationContract]
        [WebGet(UriTemplate = "GetAccessedFoldersByDays?TokenID={TokenID}&Days={Days}&UserID={UserID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Folders GetAccessedFoldersByDays(string TokenID, Int32 Days, string UserID = "");

        //11
        [OperationContract]
        [WebGet(UriTemplate = "GetFolderRelations?TokenID={TokenID}&FolderID={FolderID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Folders GetFolderRelations(string TokenID, string FolderID);

        //12
        [OperationContract]
        [WebGet(UriTemplate = "GetListOfCabinets?TokenID={TokenID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Folders GetListOfCabinets(string TokenID);

        //13
        [OperationContract]
        [WebGet(UriTemplate = "GetFolderContents?TokenID={TokenID}&FolderID={FolderID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        SearchMembers GetFolderContents(string TokenID, string FolderID);

        //14
        [OperationContract]
        [WebGet(UriTemplate = "GetAvailableProfiles?TokenID={TokenID}&FolderID={FolderID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Folders GetFolderAvailableProfiles(string TokenID, string FolderID);
    }
}
