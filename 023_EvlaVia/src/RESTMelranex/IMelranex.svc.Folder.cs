/*
 * Declares the folder operations of the WCF REST contract. Every operation is an HTTP GET bound to
 * a URI template, answers with a wrapped XML body by default, and takes the session token as the
 * TokenID query value. The implementing class sets the outgoing format on each request from a
 * Format query value, so the Xml declared here is only the default.
 */
using System.ServiceModel;
using System.ServiceModel.Web;

namespace RESTMelranex
{

    #region Folder Interface Methods


    public partial interface IFolderDetail
    {

        /// <summary>
        /// UserID comes from a path segment here, whereas the Days operations take it as an
        /// optional query value.
        /// </summary>
        [OperationContract]
        [WebGet(BodyStyle = WebMessageBodyStyle.Wrapped,
       ResponseFormat = WebMessageFormat.Xml,
       UriTemplate = "/checkoutfolderlist/v1/users/{UserID}?TokenID={TokenID}")]
        Folders GetCheckedoutFoldersByUser(string TokenID, string UserID);

        [OperationContract]
        [WebGet(BodyStyle = WebMessageBodyStyle.Wrapped,
      ResponseFormat = WebMessageFormat.Xml,
      UriTemplate = "/foldersbyflag/v1?FlagName={FlagName}&TokenID={TokenID}")]
        Folders GetFoldersByFlag(string TokenID, string FlagName);

        /// <summary>
        /// WCF converts the Days query text to an int before the call. The three Days operations
        /// share this query shape and differ only in the list type the implementation requests.
        /// </summary>
        [OperationContract]
        [WebGet(BodyStyle = WebMessageBodyStyle.Wrapped,
      ResponseFormat = WebMessageFormat.Xml,
      UriTemplate = "/modifiedfolders/v1?Days={Days}&TokenID={TokenID}&UserID={UserID}")]
        Folders GetModifiedFoldersByDays(string TokenID, int Days, string UserID = "");

        [OperationContract]
        [WebGet(BodyStyle = WebMessageBodyStyle.Wrapped,
      ResponseFormat = WebMessageFormat.Xml,
      UriTemplate = "/newfolders/v1?Days={Days}&TokenID={TokenID}&UserID={UserID}")]
        Folders GetNewFoldersByDays(string TokenID, int Days, string UserID = "");

        [OperationContract]
        [WebGet(BodyStyle = WebMessageBodyStyle.Wrapped,
      ResponseFormat = WebMessageFormat.Xml,
      UriTemplate = "/accessedfolders/v1?Days={Days}&TokenID={TokenID}&UserID={UserID}")]
        Folders GetAccessedFoldersByDays(string TokenID, int Days, string UserID = "");

        [OperationContract]
        [WebGet(BodyStyle = WebMessageBodyStyle.Wrapped,
      ResponseFormat = WebMessageFormat.Xml,
      UriTemplate = "/relations/v1/directoryid/{FolderID}?TokenID={TokenID}")]
        Folders GetFolderRelations(string TokenID, string FolderID);

        [OperationContract]
        [WebGet(BodyStyle = WebMessageBodyStyle.Wrapped,
      ResponseFormat = WebMessageFormat.Xml,
      UriTemplate = "/cabinets/v1?TokenID={TokenID}")]
        Folders GetListOfCabinets(string TokenID);

        [OperationContract]
        [WebGet(BodyStyle = WebMessageBodyStyle.Wrapped,
      ResponseFormat = WebMessageFormat.Xml,
      UriTemplate = "/directoryid/{FolderID}/availableprofiles/v1?TokenID={TokenID}")]
        Folders GetFolderAvailableProfiles(string TokenID, string FolderID);

        /// <summary>
        /// Unlike the other operations it returns SearchMembers, with one entry for each permitted
        /// item row inside the folder.
        /// </summary>
        [OperationContract]
        [WebGet(BodyStyle = WebMessageBodyStyle.Wrapped,
      ResponseFormat = WebMessageFormat.Xml,
      UriTemplate = "/directoryid/{FolderID}/contents/v1?TokenID={TokenID}")]
        SearchMembers GetFolderContents(string TokenID, string FolderID);

        /// <summary>
        /// Takes no user argument; the implementation requests the full list type.
        /// </summary>
        [OperationContract]
        [WebGet(BodyStyle = WebMessageBodyStyle.Wrapped,
       ResponseFormat = WebMessageFormat.Xml,
       UriTemplate = "/checkoutfolders/v1/currentuser?TokenID={TokenID}")]
        Folders GetCheckedoutFolders(string TokenID);
    }

    #endregion Folder Interface Methods

}
