// The REST contract of the operations that RESTMelranex.Melranex implements (login, two-factor check and logout), written from the
// implementation in the style of IFolderDetail.
using System;
using System.IO;
using System.ServiceModel;
using System.ServiceModel.Web;

namespace RESTMelranex
{
    [ServiceContract]
    public interface IAuthentication
    {
        /// <summary>
        /// WCF fills UserName and Password from the query values of the same names in the template,
        /// and the LoginMember comes back as bare XML with no wrapper element.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "Login?UserName={UserName}&Password={Password}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        LoginMember Login(string UserName, string Password);

        /// <summary>
        /// Gives the same result as Login, but the credentials arrive as a POST body deserialized
        /// into LoginRequest, and the reply is JSON rather than XML.
        /// </summary>
        [OperationContract]
        [WebInvoke(Method = "POST", UriTemplate = "LoginPost", ResponseFormat = WebMessageFormat.Json, BodyStyle = WebMessageBodyStyle.Bare)]
        LoginMember LoginPost(LoginRequest objLogin);

        /// <summary>
        /// The session is named by TokenID and the user by UserName, both taken from the query
        /// string.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "Logout?TokenID={TokenID}&UserName={UserName}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        LoginMember Logout(string TokenID, string UserName);

        /// <summary>
        /// The two-factor check also reads a POST body, a TwoFARequest, and answers in XML.
        /// </summary>
        [OperationContract]
        [WebInvoke(Method = "POST", UriTemplate = "VerifyTwoFA", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        LoginMember VerifyTwoFA(TwoFARequest objTwoFARequest);

        /// <summary>
        /// Only the token is sent.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "GetLoginUserID?TokenID={TokenID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        LoginMember GetLoginUserID(string TokenID);
    }
}
