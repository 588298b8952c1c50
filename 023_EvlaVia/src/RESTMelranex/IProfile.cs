/*
 * Declares the WCF contract for reading profiles by name, by ID or all at once. Each operation
 * returns a list of Profile.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;

using JalraVex;
using GalbeRio;
using System.Web;
using System.ServiceModel.Web;
using System.ServiceModel;


namespace RESTMelranex
{
    /// <summary>
    /// Interface file with methods for retrieving Profiles/Index Values
    /// </summary>
    /// 
    #region for profiles and index values
    [ServiceContract]
    public interface IProfile
    {
        /// <summary>
        /// Wrapped style puts the XML list inside a wrapper element.
        /// </summary>
        [OperationContract]
        [WebGet(BodyStyle = WebMessageBodyStyle.Wrapped, ResponseFormat = WebMessageFormat.Xml, UriTemplate = "GetProfileByName?TokenID={TokenID}&ProfileName={ProfileName}")]
        List<RESTMelranex.Profile> GetProfileByName(string TokenID, string ProfileName);

        /// <summary>
        /// ProfileID stays a string and still returns a list.
        /// </summary>
        [OperationContract]
        [WebGet(BodyStyle = WebMessageBodyStyle.Wrapped, ResponseFormat = WebMessageFormat.Xml, UriTemplate = "GetProfileByID?TokenID={TokenID}&ProfileID={ProfileID}")]
        List<RESTMelranex.Profile> GetProfileByID(string TokenID, string ProfileID);

        /// <summary>
        /// Needs only TokenID, with no filter.
        /// </summary>
        [OperationContract]
        [WebGet(BodyStyle = WebMessageBodyStyle.Wrapped, ResponseFormat = WebMessageFormat.Xml, UriTemplate = "GetAllProfiles?TokenID={TokenID}")]
        List<RESTMelranex.Profile> GetAllProfiles(string TokenID);

    }
    //P1
    #endregion for profiles and index values
}
