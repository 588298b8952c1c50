/*
 * Implements the folder endpoints of the REST service. Each endpoint checks the session token,
 * builds parallel name and value lists of procedure arguments, runs the query and maps the rows
 * into a Folders or SearchMembers response. That response's Result carries code "0" for success or
 * "1" for failure, plus a message. All endpoints but GetFolderAvailableProfiles pass their lists
 * to ExecuteStoreProcedureFolderDetail, which spreads them onto the fixed argument set of one
 * folder procedure. The argument lists, the response array, the DB object and the response format
 * are class fields reassigned on each call. Exceptions become failure results, and every
 * endpoint's finally block sets the outgoing format from the Format query value.
 */
using Newtonsoft.Json;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.ServiceModel.Web;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Channels;
using System.Xml.XPath;
using EvlaVia;
namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail,IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {

        #region Folder Methods
        

        /// <summary>
        /// Lists folders through the folder procedure. An empty or null UserID selects the ALL list
        /// type and sends no USERID; otherwise the ByUser list type is sent together with USERID.
        /// Rows are turned into FolderDetail entries by fillListofFolderDetail.
        /// </summary>
        public Folders GetCheckedoutFoldersByUser(string TokenID, string UserID)
        {
            // Created before the try so that the catch block can still fill its Result when
            // anything later throws.
            Folders obFD = new Folders();
            DataTable _dtblFolderDetail = new DataTable();
            try
            {
                // The token check runs first; an unknown token ends the call with code "1" and no
                // database access.
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    obFD.Result = getAllResponse(arrResponse);
                    return obFD;

                }
                // arrParam and arrValue are parallel lists: the value at index i belongs to the
                // name at index i, which is how ExecuteStoreProcedureFolderDetail pairs them.
                // Example with UserID "u7": names [FLAG, USERID], values [ByUser flag, "u7"].
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                if (string.IsNullOrEmpty(UserID))
                    arrValue.Add((int)Folder_getlistFlag.ALL);
                else
                {
                    arrValue.Add((int)Folder_getlistFlag.ByUser);
                    arrParam.Add("USERID");
                    arrValue.Add(UserID);
                }
                // The "DT" return type makes the helper return a DataTable, so this cast holds;
                // any other type string would return a DataSet and the cast would throw into the
                // catch below.
                _dtblFolderDetail = (DataTable)ExecuteStoreProcedureFolderDetail(arrParam, arrValue, "DT");
                if (_dtblFolderDetail.Rows.Count > 0)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    obFD.Result = getAllResponse(arrResponse);
                    obFD.Detail = fillListofFolderDetail(_dtblFolderDetail, TokenID,false);
                }
                else
                {
                    // Zero rows is reported as failure code "1" with the blank-data message, and
                    // Detail is left unassigned.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    obFD.Result = getAllResponse(arrResponse);
                }
                return obFD;
            }
            catch (Exception ex)
            {
                // Any exception, from the database or from row mapping, is returned as code "1"
                // with the exception message appended to the common text instead of propagating to
                // WCF.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                obFD.Result = getAllResponse(arrResponse);
                return obFD;
            }
            finally
            {
                // Runs on every exit, including the early returns, so each response gets its
                // format from the Format query value even though no UriTemplate names that
                // parameter. A missing value reaches getReturnResponse as null.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Lists folders carrying the named flag, sending FlagName as FOLDERFLAG alongside the
        /// ByFlag list type.
        /// </summary>
        public Folders GetFoldersByFlag(string TokenID, string FlagName)
        {
            Folders obFD = new Folders();
            DataTable _dtblFolderDetail = new DataTable();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    obFD.Result = getAllResponse(arrResponse);
                    return obFD;

                }

                // An empty or null FlagName is rejected before the database is called, with its
                // own message rather than the blank-data one.
                if (string.IsNullOrEmpty(FlagName))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid FlagName");
                    obFD.Result = getAllResponse(arrResponse);
                    return obFD;

                }

                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add((int)Folder_getlistFlag.ByFlag);
                arrParam.Add("FOLDERFLAG");
                arrValue.Add(FlagName);

                _dtblFolderDetail = (DataTable)ExecuteStoreProcedureFolderDetail(arrParam, arrValue, "DT");
                if (_dtblFolderDetail.Rows.Count > 0)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    obFD.Result = getAllResponse(arrResponse);
                    obFD.Detail = fillListofFolderDetail(_dtblFolderDetail, TokenID,false);
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    obFD.Result = getAllResponse(arrResponse);
                }
                return obFD;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                obFD.Result = getAllResponse(arrResponse);
                return obFD;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Sends the ByLastModifiedDays list type with DAYS and USERID to the folder procedure.
        /// GetNewFoldersByDays and GetAccessedFoldersByDays build the same three arguments and
        /// differ only in the FLAG value.
        /// </summary>
        public Folders GetModifiedFoldersByDays(string TokenID, int Days, string UserID = "")
        {
            Folders obFD = new Folders();
            DataTable _dtblFolderDetail = new DataTable();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    obFD.Result = getAllResponse(arrResponse);
                    return obFD;

                }

                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add((int)Folder_getlistFlag.ByLastModifiedDays);
                arrParam.Add("DAYS");
                // Days is already an int, so this conversion leaves it unchanged; the helper later
                // sends it as text, so 30 becomes "30".
                arrValue.Add(Convert.ToInt32(Days));
                arrParam.Add("USERID");
                // USERID is always sent here. A null UserID becomes an empty string, so the
                // procedure receives "" rather than the DBNull the helper uses for unsupplied
                // arguments.
                arrValue.Add(string.IsNullOrEmpty(UserID) ? "" : UserID);
                _dtblFolderDetail = (DataTable)ExecuteStoreProcedureFolderDetail(arrParam, arrValue, "DT");
                if (_dtblFolderDetail.Rows.Count > 0)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    obFD.Result = getAllResponse(arrResponse);
                    obFD.Detail = fillListofFolderDetail(_dtblFolderDetail, TokenID,false);
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    obFD.Result = getAllResponse(arrResponse);
                }
                return obFD;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                obFD.Result = getAllResponse(arrResponse);
                return obFD;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Same argument set as GetModifiedFoldersByDays, but with the ByCreateDays list type.
        /// </summary>
        public Folders GetNewFoldersByDays(string TokenID, int Days, string UserID = "")
        {
            Folders obFD = new Folders();
            DataTable _dtblFolderDetail = new DataTable();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    obFD.Result = getAllResponse(arrResponse);
                    return obFD;

                }

                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add((int)Folder_getlistFlag.ByCreateDays);
                arrParam.Add("DAYS");
                arrValue.Add(Convert.ToInt32(Days));
                arrParam.Add("USERID");
                arrValue.Add(string.IsNullOrEmpty(UserID) ? "" : UserID);
                _dtblFolderDetail = (DataTable)ExecuteStoreProcedureFolderDetail(arrParam, arrValue, "DT");
                if (_dtblFolderDetail.Rows.Count > 0)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    obFD.Result = getAllResponse(arrResponse);
                    obFD.Detail = fillListofFolderDetail(_dtblFolderDetail, TokenID,false);
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    obFD.Result = getAllResponse(arrResponse);
                }
                return obFD;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                obFD.Result = getAllResponse(arrResponse);
                return obFD;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Same argument set again, with the ByLastAccessedDays list type.
        /// </summary>
        public Folders GetAccessedFoldersByDays(string TokenID, int Days, string UserID = "")
        {
            Folders obFD = new Folders();
            DataTable _dtblFolderDetail = new DataTable();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    obFD.Result = getAllResponse(arrResponse);
                    return obFD;

                }

                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add((int)Folder_getlistFlag.ByLastAccessedDays);
                arrParam.Add("DAYS");
                arrValue.Add(Convert.ToInt32(Days));
                arrParam.Add("USERID");
                arrValue.Add(string.IsNullOrEmpty(UserID) ? "" : UserID);
                _dtblFolderDetail = (DataTable)ExecuteStoreProcedureFolderDetail(arrParam, arrValue, "DT");
                if (_dtblFolderDetail.Rows.Count > 0)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    obFD.Result = getAllResponse(arrResponse);
                    obFD.Detail = fillListofFolderDetail(_dtblFolderDetail, TokenID,false);
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    obFD.Result = getAllResponse(arrResponse);
                }
                return obFD;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                obFD.Result = getAllResponse(arrResponse);
                return obFD;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Returns the FolderPath rows for a folder after checking that the token's user holds the
        /// LIST right on it. Rows are mapped inline to only Location, FolderID and FolderDesc
        /// rather than through fillListofFolderDetail.
        /// </summary>
        public Folders GetFolderRelations(string TokenID, string FolderID)
        {
            Folders obFD = new Folders();
            DataTable _dtblFolderDetail = new DataTable();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    obFD.Result = getAllResponse(arrResponse);
                    return obFD;
                }
                // An empty FolderID is rejected before the user lookup and the right check.
                if (string.IsNullOrEmpty(FolderID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid FolderID");
                    obFD.Result = getAllResponse(arrResponse);
                    return obFD;

                }
                // The user ID is derived from the token, not taken from the request, so the right
                // check applies to the caller's own account.
                string UID = GetUserID(TokenID);

                // A denied right returns the security message with code "1" before any folder
                // query runs.
                if (!Common.APIFileFolderRight(FolderID, RIGHT.LIST, UID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    obFD.Result = getAllResponse(arrResponse);
                    return obFD;
                }

                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add((int)Folder_getlistFlag.FolderPath);
                arrParam.Add("FOLDERID");
                arrValue.Add(FolderID);

                _dtblFolderDetail = (DataTable)ExecuteStoreProcedureFolderDetail(arrParam, arrValue, "DT");
                if (_dtblFolderDetail.Rows.Count > 0)
                {
                    List<FolderDetail> lstfd = new List<FolderDetail>();
                    for (int i = 0; i < _dtblFolderDetail.Rows.Count; i++)
                    {
                        FolderDetail obFolderDetail = new FolderDetail();
                        DataRow dr = _dtblFolderDetail.Rows[i];
                        obFolderDetail.Location = dr["LOCATION"].ToString();
                        // For this list type the folder identifier is read from the FILEID column.
                        obFolderDetail.FolderID = dr["FILEID"].ToString();
                        obFolderDetail.FolderDesc = dr["FILEDESC"].ToString();
                        lstfd.Add(obFolderDetail);
                    }
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    obFD.Result = getAllResponse(arrResponse);
                    obFD.Detail = lstfd;
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    obFD.Result = getAllResponse(arrResponse);
                }
                return obFD;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                obFD.Result = getAllResponse(arrResponse);
                return obFD;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Sends only FLAG set to CABINET; every other argument of the folder procedure stays
        /// DBNull.
        /// </summary>
        public Folders GetListOfCabinets(string TokenID)
        {
            Folders obFD = new Folders();
            DataTable _dtblFolderDetail = new DataTable();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    obFD.Result = getAllResponse(arrResponse);
                    return obFD;

                }
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add((int)Folder_getlistFlag.CABINET);

                _dtblFolderDetail = (DataTable)ExecuteStoreProcedureFolderDetail(arrParam, arrValue, "DT");
                if (_dtblFolderDetail.Rows.Count > 0)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    obFD.Result = getAllResponse(arrResponse);
                    obFD.Detail = fillListofFolderDetail(_dtblFolderDetail, TokenID,false);
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    obFD.Result = getAllResponse(arrResponse);
                }
                return obFD;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                obFD.Result = getAllResponse(arrResponse);
                return obFD;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Returns the profiles available on a folder after the same token, empty-FolderID and
        /// LIST-right checks as GetFolderRelations, packing them into a single FolderDetail entry.
        /// </summary>
        public Folders GetFolderAvailableProfiles(string TokenID, string FolderID)
        {
            Folders obFD = new Folders();
            DataTable _dtblAVLProfiles = new DataTable();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    obFD.Result = getAllResponse(arrResponse);
                    return obFD;
                }
                if (string.IsNullOrEmpty(FolderID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid FolderID");
                    obFD.Result = getAllResponse(arrResponse);
                    return obFD;

                }
                string UID = GetUserID(TokenID);

                if (!Common.APIFileFolderRight(FolderID, RIGHT.LIST, UID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    obFD.Result = getAllResponse(arrResponse);
                    return obFD;
                }
                // This uses a different procedure, GETALL, with its own INTID, FID and UID
                // argument names. It therefore calls the DB layer directly instead of
                // ExecuteStoreProcedureFolderDetail, whose argument list is fixed to the folder
                // procedure.
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("INTID");
                arrValue.Add((int)Profile_operation.fillProfilesByFolderID);
                arrParam.Add("FID");
                arrValue.Add(FolderID);
                arrParam.Add("UID");
                arrValue.Add(UID);
                // The DB field gets a new connection object here. The inner finally closes it even
                // when the query throws, and the exception still reaches the outer catch.
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                try
                {
                    _dtblAVLProfiles = DB.storeProcedureDataTable("GETALL", arrParam, arrValue, null);
                }
                finally
                {
                    DB.closeConnection();
                }

                if (_dtblAVLProfiles.Rows.Count > 0)
                {
                    List<FolderDetail> _lstFolderDetail = new List<FolderDetail>();
                    FolderDetail _obFolderDetail = new FolderDetail();
                    List<AvailableProfile> _lstAVLProfiles = new List<AvailableProfile>();
                    // Stays null when no row is marked default, so DefProfile is then null in the
                    // response.
                    DefaultProfile _defaultProfile = null;
                    for (int i = 0; i < _dtblAVLProfiles.Rows.Count; i++)
                    {
                        DataRow dr = _dtblAVLProfiles.Rows[i];
                        // DEFAULTPROFILE text must parse as a boolean such as True or False; any
                        // other text throws and the whole call returns the exception result. If
                        // several rows are marked default, the last one wins. Example: P1 True, P2
                        // False, P3 False gives DefProfile P1 and AvlProfiles [P2, P3].
                        if (Convert.ToBoolean(dr["DEFAULTPROFILE"].ToString()))
                        {
                            _defaultProfile = new DefaultProfile();
                            _defaultProfile.ProfileName = dr["PROFILENAME"].ToString();
                            _defaultProfile.ProfileID = dr["PROFILEID"].ToString();
                        }
                        else
                        {
                            AvailableProfile _obAVLProfiles = new AvailableProfile();
                            _obAVLProfiles.AvlProfile = dr["PROFILENAME"].ToString();
                            _obAVLProfiles.ProfileID = dr["PROFILEID"].ToString();
                            _lstAVLProfiles.Add(_obAVLProfiles);
                        }
                    }
                    // Exactly one FolderDetail is returned, carrying both the list and the
                    // default, whatever the row count.
                    _obFolderDetail.AvlProfiles = _lstAVLProfiles;
                    _obFolderDetail.DefProfile = _defaultProfile;
                    _lstFolderDetail.Add(_obFolderDetail);
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    obFD.Result = getAllResponse(arrResponse);
                    obFD.Detail = _lstFolderDetail;
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    obFD.Result = getAllResponse(arrResponse);
                }
                return obFD;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                obFD.Result = getAllResponse(arrResponse);
                return obFD;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }


        /// <summary>
        /// Lists the items of a folder as SearchDetail entries, filtering rows one by one by the
        /// caller's LIST right instead of checking the folder itself up front. The procedure must
        /// return a DataSet whose first table holds the items and whose second holds security rows
        /// keyed by SECURITYID.
        /// </summary>
        public SearchMembers GetFolderContents(string TokenID, string FolderID)
        {
            SearchMembers obSM = new SearchMembers();
            DataSet dsFolderDetail = new DataSet();
            // Holds the SEID values already granted LIST during this call, so each granted
            // security ID is checked only once.
            ArrayList FoIdList = new ArrayList();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    obSM.Result = getAllResponse(arrResponse);
                    return obSM;


                }

                if (string.IsNullOrEmpty(FolderID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid FolderID");
                    obSM.Result = getAllResponse(arrResponse);
                    return obSM;
                }


                // This UID is sent to the procedure as USERID and is also used in every per-row
                // right check below.
                string UID = GetUserID(TokenID);


                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add((int)Folder_getlistFlag.FolderSearchContents);

                arrParam.Add("USERID");
                arrValue.Add(UID);
                arrParam.Add("FOLDERID");
                arrValue.Add(FolderID);

                // "DS" makes the helper return a DataSet, which this call needs because the item
                // and security tables come back together.
                dsFolderDetail = (DataSet)ExecuteStoreProcedureFolderDetail(arrParam, arrValue, "DS");

                DataTable _dtblSecurity = new DataTable();

                // Fewer than two result tables makes this index throw, which the catch turns into
                // a failure result. The rename lets the next line fetch the table by name; that
                // copy is disposed after the loop.
                dsFolderDetail.Tables[1].TableName = "SECURITY";
                _dtblSecurity = dsFolderDetail.Tables["SECURITY"].Copy();

                DB.closeConnection();
                if (dsFolderDetail.Tables[0].Rows.Count > 0)
                {
                    List<SearchDetail> lstsrchdt = new List<SearchDetail>();

                    for (int i = 0; i < dsFolderDetail.Tables[0].Rows.Count; i++)
                    {
                        #region Security SEID where Condition

                        // Only SEIDs not yet in FoIdList are checked. A granted SEID is cached,
                        // and later rows with it skip the check even if their OWNERID differs. A
                        // denied SEID is not cached, so each row carrying it is checked again and
                        // dropped. Example: SEIDs A, A, B with A allowed and B denied checks A
                        // once and B once and keeps both A rows.
                        if (FoIdList.Contains(dsFolderDetail.Tables[0].Rows[i]["SEID"]) == false)
                        {
                            DataRow[] _drResult = null;
                            // The filter picks the security rows for this row's SEID from the
                            // copied second table. They are passed with the SEID, OWNERID, LIST
                            // right and user to the right check.
                            string query = "SECURITYID='" + dsFolderDetail.Tables[0].Rows[i]["SEID"]?.ToString()+ "'";
                            _drResult = _dtblSecurity.Select(query);
                            if (!Common.APIFileFolderRight_FillFileFolders(dsFolderDetail.Tables[0].Rows[i]["SEID"].ToString(), dsFolderDetail.Tables[0].Rows[i]["OWNERID"].ToString(), RIGHT.LIST, UID, null, _drResult))
                            {
                                // A denied row is skipped entirely and does not appear in Detail.
                                continue;
                            }
                            else
                            {
                                FoIdList.Add(dsFolderDetail.Tables[0].Rows[i]["SEID"]);

                            }

                        }

                        #endregion


                        // Reached only for permitted rows. Each column read below must exist in
                        // the first table, or the indexer throws and the whole call fails.
                        SearchDetail objSearchDetail = new SearchDetail();
                        DataRow dr = dsFolderDetail.Tables[0].Rows[i];
                        objSearchDetail.FFID = dr["FFID"].ToString();
                        objSearchDetail.ParentID = dr["PARENTID"].ToString();
                        objSearchDetail.FFName = dr["FNAME"].ToString();
                        objSearchDetail.Desc = dr["FDESC"].ToString();
                        objSearchDetail.CrDate = dr["CRDATE"].ToString();
                        objSearchDetail.AccDate = dr["ACDATE"].ToString();
                        objSearchDetail.ModDate = dr["MDDATE"].ToString();
                        objSearchDetail.OwnerID = dr["OWNERID"].ToString();
                        objSearchDetail.OwnerName = dr["ONAME"].ToString();
                        objSearchDetail.Checkout = dr["CKOUT"].ToString();
                        objSearchDetail.CheckoutedBy = dr["CKNAME"].ToString();
                        objSearchDetail.FlagType = dr["FLGNAME"].ToString();
                        objSearchDetail.Version = dr["VERSIONS"].ToString();
                        objSearchDetail.VersionOwner = dr["VERSIONOWNER"].ToString();
                        objSearchDetail.VersionOwnerName = dr["VERSIONOWNERNAME"].ToString();
                        objSearchDetail.Location = dr["LOCATION"].ToString();
                        objSearchDetail.FileSize = dr["FSIZE"].ToString();
                        objSearchDetail.Pages = dr["PAGECOUNTS"].ToString();
                        objSearchDetail.Haschild = dr["HASCHILD"].ToString();
                        objSearchDetail.Doctype = dr["DOCTYPE"].ToString();
                        objSearchDetail.ChkOutName = dr["CKNAME"].ToString();
                        objSearchDetail.VNote = dr["VERSIONNOTE"].ToString();
                        // add section detail 
                        objSearchDetail.SectionName = dr["SECTIONNAME"].ToString();
                        objSearchDetail.SectionID = dr["SECTIONID"].ToString();
                        lstsrchdt.Add(objSearchDetail);
                    }
                    // Success is reported whenever the first table had rows, even if the right
                    // check dropped every row; Detail is then an empty list.
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    obSM.Result = getAllResponse(arrResponse);
                    obSM.Detail = lstsrchdt;
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    obSM.Result = getAllResponse(arrResponse);
                }
                _dtblSecurity.Dispose();
                return obSM;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                obSM.Result = getAllResponse(arrResponse);
                return obSM;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
                // The DataSet was created before the try, so it is disposed here on every exit
                // path.
                dsFolderDetail.Dispose();
            }
        }

        /// <summary>
        /// Spreads the caller's arguments onto the fixed nine-argument list of API_FOLDERDETAIL and
        /// runs it. Each name the caller did not supply is sent as DBNull, caller names outside the
        /// nine are ignored, and matched values are sent as text.
        /// </summary>
        public object ExecuteStoreProcedureFolderDetail(ArrayList arrParameter, ArrayList arrayValue = null, string returnType = "DT")
        {
            Object obResult = new Object();
            try
            {
                // These locals shadow the class fields of the same name, so the caller's lists,
                // usually those fields, are read but not changed.
                ArrayList arrParam = new ArrayList();
                ArrayList arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrParam.Add("FOLDERID");
                arrParam.Add("PATH");
                arrParam.Add("FOLDERNAME");
                arrParam.Add("USERID");
                arrParam.Add("FOLDERFLAG");
                arrParam.Add("INCLUDEFILES");
                arrParam.Add("INCLUDECHILD");
                arrParam.Add("DAYS");

                // One DBNull for each name above. The two lists must keep the same length and
                // order, since index i in each forms one argument.
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);



                // For each procedure argument, the first caller entry with an equal name supplies
                // its value, and break makes a duplicate name keep its first value. Example:
                // caller names [FLAG, DAYS, USERID] with values [flag, 30, ""] fill positions 0, 8
                // and 4 with the flag text, "30" and ""; the other six remain DBNull.
                for (int i = 0; i < arrParam.Count; i++)
                {
                    for (int j = 0; j < arrParameter.Count; j++)
                    {
                        if (Equals(arrParameter[j], arrParam[i]))
                        {
                            // arrayValue must have an entry at each index j whose name matches,
                            // and that entry must be non-null because ToString is called on it;
                            // ints are sent as their decimal text.
                            arrValue[i] = arrayValue[j].ToString();
                            break;
                        }
                    }

                }

                // The connection object is stored in the DB field, and the inner finally closes it
                // whether the query succeeds or throws.
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                try
                {
                    // Only the exact string "DT" yields a DataTable; any other value, such as
                    // "DS", yields a DataSet holding all result tables.
                    if (returnType == "DT")
                    {
                        obResult = DB.storeProcedureDataTable("API_FOLDERDETAIL", arrParam, arrValue, null);
                    }
                    else
                    {
                        obResult = DB.storeProcedureDataset("API_FOLDERDETAIL", arrParam, arrValue, null, null, null, null);
                    }
                }
                finally
                {
                    DB.closeConnection();
                }
                return obResult;
            }
            catch (Exception)
            {
                // Rethrows the original exception unchanged so that the calling endpoint's catch
                // converts it into a failure result.
                throw;
            }
        }



        /// <summary>
        /// Lists folders using the ALL list type with no user argument, the same procedure call
        /// GetCheckedoutFoldersByUser makes for an empty UserID. Here, though, the rows are mapped
        /// inline instead of through fillListofFolderDetail.
        /// </summary>
        public Folders GetCheckedoutFolders(string TokenID)
        {
            Folders obFD = new Folders();
            DataTable _dtblFolderDetail = new DataTable();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    obFD.Result = getAllResponse(arrResponse);
                    return obFD;

                }
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add((int)Folder_getlistFlag.ALL);

                _dtblFolderDetail = (DataTable)ExecuteStoreProcedureFolderDetail(arrParam, arrValue, "DT");
                if (_dtblFolderDetail.Rows.Count > 0)
                {
                    List<FolderDetail> lstfd = new List<FolderDetail>();
                    for (int i = 0; i < _dtblFolderDetail.Rows.Count; i++)
                    {
                        FolderDetail obFolderDetail = new FolderDetail();
                        DataRow dr = _dtblFolderDetail.Rows[i];
                        obFolderDetail.FolderID = dr["FOLDERID"].ToString();
                        obFolderDetail.FolderName = dr["FOLDERNAME"].ToString();
                        obFolderDetail.FolderHeaderID = dr["FOLDERHEADER"].ToString();
                        obFolderDetail.FolderCrDate = dr["FOLDERCREATEDATE"].ToString();
                        obFolderDetail.FolderDesc = dr["FOLDERDESC"].ToString();
                        obFolderDetail.FolderModDate = dr["FOLDERMODIFIEDDATE"].ToString();
                        obFolderDetail.FolderAccDate = dr["FOLDERACCESSEDDATE"].ToString();
                        obFolderDetail.OwnerID = dr["OWNERID"].ToString();
                        obFolderDetail.OwnerName = dr["USERNAME"].ToString();
                        obFolderDetail.CheckoutBy = dr["CHECKOUTBY"].ToString();

                        // An empty CHECKOUTFLG counts as not checked out; this includes a database
                        // null, since DBNull converts to empty text. Any other text must parse as
                        // True or False.
                        obFolderDetail.Checkout = string.IsNullOrEmpty(dr["CHECKOUTFLG"].ToString()) ? false : Boolean.Parse(dr["CHECKOUTFLG"].ToString());
                        // HASCHILD has no empty-value fallback. Text that is not True or False
                        // makes Boolean.Parse throw, and the whole call returns the exception
                        // result instead of partial rows.
                        obFolderDetail.Haschild = Boolean.Parse(dr["HASCHILD"].ToString());

                        obFolderDetail.Location = dr["LOCATION"].ToString();
                        obFolderDetail.FlagName = dr["FLGNAME"].ToString();

                        lstfd.Add(obFolderDetail);
                    }
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    obFD.Result = getAllResponse(arrResponse);
                    obFD.Detail = lstfd;
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    obFD.Result = getAllResponse(arrResponse);
                }
                return obFD;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                obFD.Result = getAllResponse(arrResponse);
                return obFD;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        #endregion Folder Methods

    }
}
