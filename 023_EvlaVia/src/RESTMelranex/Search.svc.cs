/*
 * Declares the WCF REST contract for searching members, where each GET operation binds
 * query-string values in its UriTemplate to the parameter of the same name. Every GET takes
 * TokenID first. Most add the optional filters LookIn, SearchFor and SearchPhrase in different
 * combinations. Search operations return a SearchMembers object serialized as bare XML. The
 * saved-search and advanced-search operations return JSON instead. Days, From and To in the
 * date-range and size searches are typed int, so the query-string converter must parse them, and a
 * non-integer value fails the request before the method is called.
 */
using System;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using System.Web;
using System.Xml.Serialization;
namespace RESTMelranex
{
    [ServiceContract]
    public interface ISearch
    {
        /// <summary>
        /// With WebMessageBodyStyle.Bare the SearchMembers object is the response root with no
        /// operation-named wrapper element, and the same holds for every operation below, so
        /// clients parse the result type directly.
        /// </summary>
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "SearchByName?TokenID={TokenID}&Name={Name}&LookIn={LookIn}&SearchFor={SearchFor}&SearchPhrase={SearchPhrase}")]
        SearchMembers SearchByName(string TokenID, string Name, string LookIn = "", string SearchFor = "", string SearchPhrase = "");

        /// <summary>
        /// ProfileData arrives as a single query-string value, and unlike the name, description and
        /// notes searches this operation has no SearchPhrase parameter.
        /// </summary>
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "SearchByProfile?TokenID={TokenID}&ProfileData={ProfileData}&LookIn={LookIn}&SearchFor={SearchFor}")]
        SearchMembers SearchByProfile(string TokenID, string ProfileData, string LookIn = "", string SearchFor = "");

        //Search By Description
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "SearchByDescription?TokenID={TokenID}&Desc={Desc}&LookIn={LookIn}&SearchFor={SearchFor}&SearchPhrase={SearchPhrase}")]
        SearchMembers SearchByDescription(string TokenID,string Desc, string LookIn = "", string SearchFor = "", string SearchPhrase = "");

        //Search by Content
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "SearchByContent?TokenID={TokenID}&Text={Text}&LookIn={LookIn}&SearchPhrase={SearchPhrase}")]
        SearchMembers SearchByContent(string TokenID,string Text,  string LookIn = "", string SearchPhrase = "");

        //Search by Notes
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "SearchByNotes?TokenID={TokenID}&Notes={Notes}&LookIn={LookIn}&SearchFor={SearchFor}&SearchPhrase={SearchPhrase}")]
        SearchMembers SearchByNotes(string TokenID,string Notes, string LookIn = "", string SearchFor = "", string SearchPhrase = "");
        //Search By Date Created
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "SearchByCreatedDates?TokenID={TokenID}&From={From}&Through={Through}&LookIn={LookIn}&SearchFor={SearchFor}")]
        SearchMembers SearchByCreatedDates(string TokenID, string From, string Through, string LookIn = "", string SearchFor = "");
        //Search By Days Created
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "SearchByCreatedDays?TokenID={TokenID}&Days={Days}&LookIn={LookIn}&SearchFor={SearchFor}")]
        SearchMembers SearchByCreatedDays(string TokenID, int Days, string LookIn = "", string SearchFor = "");
        //Search By Date Modified
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "SearchByModifiedDates?TokenID={TokenID}&From={From}&Through={Through}&LookIn={LookIn}&SearchFor={SearchFor}")]
        SearchMembers SearchByModifiedDates(string TokenID, string From, string Through, string LookIn = "", string SearchFor = "");
        //Search By Days Modified
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "SearchByModifiedDays?TokenID={TokenID}&Days={Days}&LookIn={LookIn}&SearchFor={SearchFor}")]
        SearchMembers SearchByModifiedDays(string TokenID, int Days, string LookIn = "", string SearchFor = "");

        //Search By Size
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "SearchBySize?TokenID={TokenID}&From={From}&To={To}&LookIn={LookIn}")]
        SearchMembers SearchBySize(string TokenID, int From, int To, string LookIn = "");

        //Search By Flag
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "SearchByFlag?TokenID={TokenID}&FlagName={FlagName}&LookIn={LookIn}&SearchFor={SearchFor}")]
        SearchMembers SearchByFlag(string TokenID, string FlagName, string LookIn = "", string SearchFor = "");

        //Search By Text
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "SearchByText?TokenID={TokenID}&Text={Text}&LookIn={LookIn}&SearchFor={SearchFor}&SearchPhrase={SearchPhrase}")]
        SearchMembers SearchByText(string TokenID, string Text, string LookIn = "", string SearchFor = "", string SearchPhrase = "");

        /// <summary>
        /// Takes the same route shape as SearchByText minus SearchPhrase, so a SearchPhrase value
        /// sent here has no parameter to bind to.
        /// </summary>
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Xml, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "DV_SearchByText?TokenID={TokenID}&Text={Text}&LookIn={LookIn}&SearchFor={SearchFor}")]
        SearchMembers DV_SearchByText(string TokenID, string Text, string LookIn = "", string SearchFor = "");

        /// <summary>
        /// The template variable {userid} is lower-case while the parameter is UserID; UriTemplate
        /// variable names match case-insensitively, so the value still binds, and the result is
        /// sent as JSON rather than the XML used by the search operations.
        /// </summary>
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Json, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "GetAllSaveSearch?TokenID={TokenID}&UserID={userid}")]
        SaveSearchMembers GetAllSaveSearch(string TokenID, string UserID);

        /// <summary>
        /// SSNO is passed as a string, not an int, so the query-string converter does not parse it.
        /// The result type matches ProfileAdvSearch, so both paths deliver profile search results
        /// in the same JSON shape.
        /// </summary>
        [OperationContract]
        [WebGet(ResponseFormat = WebMessageFormat.Json, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "ExecuteSaveSearch?TokenID={TokenID}&UserID={userid}&SSNO={SSNO}")]
        ProfileSearchMembers ExecuteSaveSearch(string TokenID, string UserID, string SSNO);

        /// <summary>
        /// The only POST here; with Bare body style the whole request body is deserialized straight
        /// into ProfileAdvanceSearchRequest, and the URI carries no TokenID, unlike every GET
        /// operation above.
        /// </summary>
        [OperationContract]
        [WebInvoke(Method = "POST",ResponseFormat = WebMessageFormat.Json, BodyStyle = WebMessageBodyStyle.Bare, UriTemplate = "ProfileAdvSearch")]
        ProfileSearchMembers ProfileAdvSearch(ProfileAdvanceSearchRequest objPrfAdvSrch);

    }

}
