// The REST contract of the operations that RESTMelranex.Melranex implements (file details, lists by name, flag, date and user, versions, relations and profiles), written from the
// implementation in the style of IFolderDetail.
using System;
using System.IO;
using System.ServiceModel;
using System.ServiceModel.Web;

namespace RESTMelranex
{
    /// <summary>
    /// Every operation here is a GET whose query values are bound by name to the parameters, and
    /// each returns a Documents object as bare XML. The Mono host reaches them through
    /// IMelranexAPI, which inherits this contract.
    /// </summary>
    [ServiceContract]
    public interface IFileDetail
    {
        /// <summary>
        /// FileID is taken from the query as text. GetFileProfile, GetFileVersions,
        /// GetFileRelations and GetFileAvailableProfiles take the same pair of values.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "GetFileDetailsByID?TokenID={TokenID}&FileID={FileID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Documents GetFileDetailsByID(string TokenID, string FileID);

        /// <summary>
        /// Location arrives URL-decoded from the query string, so a path that contains &amp; or #
        /// has to be percent-encoded by the caller, or the query splits at that character.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "GetFileDetailsByLocation?TokenID={TokenID}&Location={Location}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Documents GetFileDetailsByLocation(string TokenID, string Location);

        [OperationContract]
        [WebGet(UriTemplate = "GetFileProfile?TokenID={TokenID}&FileID={FileID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Documents GetFileProfile(string TokenID, string FileID);

        /// <summary>
        /// FileName is passed through as given in the query; this contract defines no wildcard or
        /// matching rule.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "GetFilesByName?TokenID={TokenID}&FileName={FileName}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Documents GetFilesByName(string TokenID, string FileName);

        /// <summary>
        /// UserID is a named query value here as well; the day-based lists below give it a C#
        /// default.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "GetCheckedoutFilesByUser?TokenID={TokenID}&UserID={UserID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Documents GetCheckedoutFilesByUser(string TokenID, string UserID);

        /// <summary>
        /// The flag is sent by name as text (FlagName), not as a number.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "GetFilesByFlag?TokenID={TokenID}&FlagName={FlagName}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Documents GetFilesByFlag(string TokenID, string FlagName);

        /// <summary>
        /// Days is an Int32, so WCF converts the query text before the call, and a value that is
        /// not an integer fails the request before the operation runs. The = "" default on UserID
        /// applies only to direct C# calls; over HTTP the value comes from WCF's binding of the
        /// query.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "GetModifiedFilesByDays?TokenID={TokenID}&Days={Days}&UserID={UserID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Documents GetModifiedFilesByDays(string TokenID, Int32 Days, string UserID = "");

        /// <summary>
        /// Takes the same query as GetModifiedFilesByDays: a token, an integer Days and UserID.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "GetNewFilesByDays?TokenID={TokenID}&Days={Days}&UserID={UserID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Documents GetNewFilesByDays(string TokenID, Int32 Days, string UserID = "");

        /// <summary>
        /// Takes the same query as GetModifiedFilesByDays.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "GetAccessedFilesByDays?TokenID={TokenID}&Days={Days}&UserID={UserID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Documents GetAccessedFilesByDays(string TokenID, Int32 Days, string UserID = "");

        /// <summary>
        /// Takes the same query as GetModifiedFilesByDays, listing versions instead of files.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "GetNewVersionsByDays?TokenID={TokenID}&Days={Days}&UserID={UserID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Documents GetNewVersionsByDays(string TokenID, Int32 Days, string UserID = "");

        [OperationContract]
        [WebGet(UriTemplate = "GetFileVersions?TokenID={TokenID}&FileID={FileID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Documents GetFileVersions(string TokenID, string FileID);

        /// <summary>
        /// Takes the same TokenID and FileID pair as GetFileDetailsByID.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "GetFileRelations?TokenID={TokenID}&FileID={FileID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Documents GetFileRelations(string TokenID, string FileID);

        [OperationContract]
        [WebGet(UriTemplate = "GetFileAvailableProfiles?TokenID={TokenID}&FileID={FileID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        Documents GetFileAvailableProfiles(string TokenID, string FileID);
    }
}
