/*
 * Declares the WCF contract for workflow instances: listing, reading details, documents and
 * actions, and changing ownership, delegation, priority or state. Every operation except
 * SetWFUserAction is a GET that reads TokenID and the other values from the query string.
 * SetWFUserAction alone takes a POST body. All responses are bare XML.
 */
using System;
using System.Data.SqlClient;

using JalraVex;
using GalbeRio;
using System.Web;
using System.ServiceModel.Web;
using System.ServiceModel;

namespace RESTMelranex
{
    /// <summary>
    /// WorkFlow related interfaces
    /// </summary>
    /// 
    #region WorkFlow
    [ServiceContract]
    public interface IFillWorkFlow
    {

        /// <summary>
        /// Mode is passed through as an unchecked free string.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "WorkFlowList?TokenID={TokenID}&Mode={Mode}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        API_WFInstancemaster WorkFlowList(string TokenID, string Mode);

        /// <summary>
        /// InstanceID arrives as a string, not as a parsed number.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "GetWFDetailsbyInstanceID?TokenID={TokenID}&InstanceID={InstanceID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        API_WFInstanceDetail GetWFDetailsbyInstanceID(string TokenID, string InstanceID);

        /// <summary>
        /// Takes only the token, with no instance scope.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "GetDelegateUser?TokenID={TokenID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        API_DelegateUser GetDelegateUser(string TokenID);

        /// <summary>
        /// Returns the document list for one instance as API_WFDOCLIST.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "GetWFDocListByInstanceID?TokenID={TokenID}&InstanceID={InstanceID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        API_WFDOCLIST GetWFDocListByInstanceID(string TokenID, string InstanceID);


        /// <summary>
        /// Keyed by InstanceID, like the other detail reads.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "GetWFActionDetails?TokenID={TokenID}&InstanceID={InstanceID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        API_WFActionDetail GetWFActionDetails(string TokenID, string InstanceID);

        /// <summary>
        /// This GET changes state, and it returns FileFolders instead of an API_WF type.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "SetOwnership?TokenID={TokenID}&InstanceID={InstanceID}&SetOwnership={SetOwnership}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        FileFolders SetOwnership(string TokenID, string InstanceID, string SetOwnership);

        /// <summary>
        /// The POST body is deserialized unwrapped into clsSetWfMethod.
        /// </summary>
        [OperationContract]
        [WebInvoke(ResponseFormat = WebMessageFormat.Xml, Method = "POST", UriTemplate = "SetWFUserAction", BodyStyle = WebMessageBodyStyle.Bare)]
        API_WFInstancemaster SetWFUserAction(clsSetWfMethod objWfAction);

        /// <summary>
        /// Comments travels in the query string, so clients must URL-encode it.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "CancelWorkflow?TokenID={TokenID}&InstanceID={InstanceID}&Comments={Comments}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        API_WFInstancemaster CancelWorkflow(string TokenID, string InstanceID, string Comments);


        /// <summary>
        /// The target user comes in as the string DelegateTaskTo.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "DelegateTask?TokenID={TokenID}&InstanceID={InstanceID}&DelegateTaskTo={DelegateTaskTo}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        API_WFInstancemaster DelegateTask(string TokenID, string InstanceID,string DelegateTaskTo);


        /// <summary>
        /// The route carries no priority value, only the instance.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "SetWFPriority?TokenID={TokenID}&InstanceID={InstanceID}", ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare)]
        API_WFInstancemaster SetWFPriority(string TokenID, string InstanceID);
    }
    #endregion WorkFlow
}
