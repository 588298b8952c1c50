/*
 * Declares the WCF service contract for folder and file browsing. Each operation maps one HTTP
 * route to a method, and WCF binds the query-string values in the UriTemplate to the same-named
 * string parameters. The POST operations instead deserialize the raw request body into
 * LoginRequest, TwoFARequest or clsSetMethod. The routes cover login, tree listing (full or ranged
 * by Start and End), item metadata, favorites, cut and copy, cache extension and event polling.
 * DV_Login, DV_LoginPost and DV_VerifyTwoFA are the only operations that return LoginMember, and
 * the only ones besides the clsSetMethod POSTs with no TokenID parameter. All responses are bare
 * XML except DV_LoginPost, which answers in JSON.
 */
using System;
using System.Linq;
using System.Data.SqlClient;

using JalraVex;
using GalbeRio;
using System.Web;
using System.ServiceModel.Web;
using System.ServiceModel;
using Newtonsoft.Json;

#region Files and Folder related
namespace RESTMelranex
{
    /// <summary>
    /// Interface file for all API/Methods available in the Restful Service.  
    /// Identifies which API/methods should be visible and invokable in the service.
    /// </summary>
    [ServiceContract]
    public interface IFillFolderFile
    {
        //1
        [OperationContract]
        [WebGet(UriTemplate = "DV_Login?UserName={UserName}&Password={Password}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        LoginMember DV_Login(string UserName, string Password);

        //1
        #region Mobile application Services
        [OperationContract]
        [WebInvoke(Method = "POST", UriTemplate = "DV_LoginPost", ResponseFormat = WebMessageFormat.Json, BodyStyle = WebMessageBodyStyle.Bare)]
        LoginMember DV_LoginPost(LoginRequest objLogin);

        /// <summary>
        /// The route carries no query string, so every input must arrive in the POST body, which is
        /// deserialized straight into TwoFARequest with no wrapper element because the body style
        /// is Bare. It returns the same LoginMember type as both login operations, so a client can
        /// reuse one result handler. That handler must still parse two formats: this reply is XML,
        /// while DV_LoginPost in the same mobile region replies in JSON. Changing either
        /// ResponseFormat changes what existing mobile clients receive.
        /// </summary>
        [OperationContract]
        [WebInvoke(Method = "POST", UriTemplate = "DV_VerifyTwoFA", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        //To verify generated valid OTP for 2FA logins init from mobile app
        LoginMember DV_VerifyTwoFA(TwoFARequest objTwoFARequest);
        #endregion Mobile application Services
        //2

        [OperationContract]
        [WebGet(UriTemplate = "DV_FillFoldersFiles?TokenID={TokenID}&FFID={FFID}&UserID={UserID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_FillFoldersFiles(string TokenID, string FFID, string UserID);

        //3
        [OperationContract]
        [WebGet(UriTemplate = "DV_LazzyFillFoldersFiles?TokenID={TokenID}&FFID={FFID}&UserID={UserID}&Start={Start}&End={End}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_LazzyFillFoldersFiles(string TokenID, string FFID, string UserID, string Start, string End);

        //4
        [OperationContract]
        [WebGet(UriTemplate = "DV_GetCabinets?TokenID={TokenID}&UserID={UserID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_GetCabinets(string TokenID, string UserID);

        //5
        [OperationContract]
        [WebGet(UriTemplate = "DV_GetNotes?TokenID={TokenID}&FFID={FFID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_GetNotes(string TokenID, string FFID);

        //6
        [OperationContract]
        [WebGet(UriTemplate = "DV_GetFileFolderFlag?TokenID={TokenID}&FFID={FFID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_GetFileFolderFlag(string TokenID, string FFID);

        //7
        [OperationContract]
        [WebGet(UriTemplate = "DV_GetDefaultProfile?TokenID={TokenID}&FFID={FFID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_GetDefaultProfile(string TokenID, string FFID);

        //8
        [OperationContract]
        [WebGet(UriTemplate = "DV_GetProfileIndexes?TokenID={TokenID}&ProfID={ProfID}&ParentFFID={ParentFFID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_GetProfileIndexes(string TokenID, string ProfID, string ParentFFID);

        //9
        [OperationContract]
        [WebGet(UriTemplate = "DV_GetInfo?TokenID={TokenID}&FFID={FFID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_GetInfo(string TokenID, string FFID);

        //10
        [OperationContract]
        [WebGet(UriTemplate = "DV_GetVersion?TokenID={TokenID}&FFID={FFID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_GetVersion(string TokenID, string FFID);

        //11
        [OperationContract]
        [WebGet(UriTemplate = "DV_GetFileRelation?TokenID={TokenID}&FFID={FFID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_GetFileRelation(string TokenID, string FFID);

        //12
        [OperationContract]
        [WebGet(UriTemplate = "DV_GetFavoriteList?TokenID={TokenID}&Mode={Mode}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_GetFavoriteList(string TokenID, string Mode);

        //13
        [OperationContract]
        [WebGet(UriTemplate = "DV_CutCopy?TokenID={TokenID}&SourceID={SourceID}&DestID={DestID}&Operation={Operation}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_CutCopy(string TokenID, string SourceID, string DestID, string Operation);

        //14
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, Method = "POST", UriTemplate = "DV_AddtoFavorite", BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_AddtoFavorite(clsSetMethod objFavorite);

        //15
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, Method = "POST", UriTemplate = "DV_DeleteFromFavorite", BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_DeleteFromFavorite(clsSetMethod objFavorite);

        //16
        [OperationContract]
        [WebGet(UriTemplate = "DV_ExtendCache?TokenID={TokenID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_ExtendCache(string TokenID);

        //17
        [OperationContract]
        [WebGet(UriTemplate = "DV_GetIndexValues?TokenID={TokenID}&IndexID={IndexID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_GetIndexValues(string TokenID, string IndexID);

        //18
        [OperationContract]
        [WebGet(UriTemplate = "DV_UpdateProfile?TokenID={TokenID}&FFID={FFID}&Profile={Profile}&IndexValue={IndexValue}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_UpdateProfile(string TokenID, string FFID, string Profile, string IndexValue);

        //19
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, Method = "POST", UriTemplate = "DV_UpdateProfile2", BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_UpdateProfile2(clsSetMethod objProfile);

        //20
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, Method = "POST", UriTemplate = "DV_FlagAssign", BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_FlagAssign(clsSetMethod objProfile);

        //21
        [OperationContract]
        [WebGet(UriTemplate = "DV_FlagVersion?TokenID={TokenID}&FFID={FFID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders DV_FlagVersion(string TokenID, string FFID);

        //22
        [OperationContract]
        [WebGet(UriTemplate = "DV_GetFlagList?TokenID={TokenID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Flag DV_GetFlagList(string TokenID);

        /// <summary>
        /// TokenID, User and LastEventId are all bound from the query string as plain strings, so
        /// nothing at the contract level checks that LastEventId is numeric. A query value the
        /// caller leaves out reaches the method as null rather than failing the route match, so the
        /// implementation receives missing and empty values alike. Unlike most operations here,
        /// which return FileFolders, this one returns Eventnotification, and with Bare style that
        /// object is the XML root of the response.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "DV_EventNotification?TokenID={TokenID}&User={User}&LastEventId={LastEventId}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Eventnotification DV_EventNotification(string TokenID, string User,string LastEventId); 
 
    }
}
#endregion Files and Folder related
