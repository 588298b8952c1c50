/*
 * Declares the WCF REST contract for user and group administration. GET operations look users up
 * by name, ID or email, or list categories such as read-only, web-access or connected users, each
 * taking TokenID from the query string and answering in bare XML. Writes use POST: DisconnectUser
 * carries its arguments in the query string and has no response body, while the create and update
 * operations take a whole object from the request body and report through CreateUserReturn.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using System.Web;
using System.Xml.Serialization;
namespace RESTMelranex
{
    [ServiceContract]
    public interface IUserDetail
    {
        //Get User Details by Name
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "GetUserDetailsByName?TokenID={TokenID}&UserName={UserName}")]
        UserDataMember GetUserDetailsByName(string TokenID,string UserName);

        //Get User Details by ID
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "GetUserDetailsByID?TokenID={TokenID}&UserID={UserID}")]
        UserDataMember GetUserDetailsByID(string TokenID,string UserID);

        //Get Readonly Users
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "GetReadonlyUsers?TokenID={TokenID}")]
        UserDataMember GetReadonlyUsers(string TokenID);

        //Get All Web Access Users
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "GetWebAccessUsers?TokenID={TokenID}")]
        UserDataMember GetWebAccessUsers(string TokenID);

        //Get User Group Details
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "GetUserGroup?TokenID={TokenID}&UserID={UserID}")]
        UserGroup GetUserGroup(string TokenID, string UserID);

        //Get The List of Connected Users
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "GetConnectedUsers?TokenID={TokenID}")]
        UserDataMember GetConnectedUsers(string TokenID);

        //Disconnect The User
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, Method = "POST", UriTemplate = "DisconnectUser?TokenID={TokenID}&UserID={UserID}")]
        void DisconnectUser(string TokenID, string UserID);

        //Get User Deatils by EamilID
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "GetUserDetailsByEmailID?TokenID={TokenID}&EmailID={EmailID}")]
        UserDataMember GetUserDetailsByEmailID(string TokenID, string EmailID);

        /// <summary>
        /// Takes only TokenID and returns a single API_DelegateUser1 object rather than the
        /// UserDataMember type returned by the other lookups.
        /// </summary>
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "GetUserAndGroup?TokenID={TokenID}")]
        API_DelegateUser1 GetUserAndGroup(string TokenID);

        /// <summary>
        /// The request body is bound bare to CreateUser, so the body root must be that object
        /// itself, not an element wrapping it. One operation serves both create and update, and the
        /// outcome comes back in CreateUserReturn.
        /// </summary>
        [OperationContract]
        [WebInvoke(Method = "POST", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "CreateUpdateConcUser")]
        CreateUserReturn CreateUpdateConcUser(CreateUser obj);

        /// <summary>
        /// Returns the same CreateUserReturn type as the user operation, so callers read group
        /// results with the same response shape.
        /// </summary>
        [OperationContract]
        [WebInvoke(Method = "POST", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "CreateUpdateGroup")]
        CreateUserReturn CreateUpdateGroup(CreateGroup obj);

        /// <summary>
        /// Also reports through CreateUserReturn; the body is deserialized bare into
        /// CreateSecutiryFolder, with the type name spelled as declared.
        /// </summary>
        [OperationContract]
        [WebInvoke(Method = "POST", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "UpdateSecurity")]
        CreateUserReturn UpdateSecurity(CreateSecutiryFolder obj);

    }
}
