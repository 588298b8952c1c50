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
    /// Interface file with methods for retrieving Profiles/Index Values
    /// </summary>
    #region for mappings
    [ServiceContract]

    public interface IProfile_mappings
    {
        //P3
        [OperationContract]
        [WebGet(BodyStyle = WebMessageBodyStyle.Bare, ResponseFormat = WebMessageFormat.Xml, UriTemplate = "GetProfileMappingInfo?TokenID={TokenID}&ProfileID={ProfileID}")]
        Profile_mappings_data GetProfileMappingInfo(string TokenID, string ProfileID);
    }
}

    //P3
    #endregion
