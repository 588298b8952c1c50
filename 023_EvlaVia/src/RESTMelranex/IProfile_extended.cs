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
    /// 
    #region for profiles and index values extended

    [ServiceContract]
    public interface IProfile_extended
    {
        //P2
        [OperationContract]
        [WebGet(BodyStyle = WebMessageBodyStyle.Bare, ResponseFormat = WebMessageFormat.Xml, UriTemplate = "GetAllProfilesO?TokenID={TokenID}")]
        Profile_extended_data GetAllProfilesO(string TokenID);
    }
    #endregion for profiles and index values extended
}
