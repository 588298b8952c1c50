/*
 * Serves the file-query operations of the REST service. Each public method checks the session
 * token and its inputs, runs a stored procedure and maps the returned rows into a Documents reply;
 * methods that take a FileID also check the caller's right on that file first. Every reply's
 * Result is built by getAllResponse from a two-item list: the first item is "0" for success or "1"
 * for failure, and the second is the message. Detail is set only on success. Procedure inputs go
 * in as two parallel ArrayLists of names and values. These live in the class fields arrParam and
 * arrValue, next to arrResponse and DB, so each method builds them fresh before use. Exceptions
 * become failure replies, and each method's finally block sets the outgoing format from the
 * request's Format query parameter on every exit path.
 */
using DBOperation;
using JalraVex;
using EvlaVia;
using HiQPdf;
using Microsoft.Win32;
using Newtonsoft.Json;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlTypes;
using System.DirectoryServices.AccountManagement;
using System.Security.Policy;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Channels;
using System.ServiceModel.Web;
using System.Web;
using System.Web.Management;
using System.Web.UI;
using static EvlaVia.Common;
using static RESTMelranex.Melranex;
using SystemIO = System.IO;
namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        /// <summary>
        /// Returns the profile properties, notes and flag name of one file. The gates run in order:
        /// token, then non-empty FileID, then LIST right for the user bound to the token. Any
        /// failed gate returns at once with code "1" and no Detail. Data comes from API_FILEDETAIL
        /// with FLAG 16, read as a DataSet on its own connection. The reply needs two result
        /// tables, while ExecuteStoreProcedureFileDetail, used by the other methods, yields one
        /// DataTable.
        /// </summary>
        public Documents GetFileProfile(string TokenID, string FileID)
        {
            Documents documents = new Documents();
            DataSet dsdetail = new DataSet();
            try
            {
                // For a token cacheExist does not recognise, nothing else is examined, not even
                // FileID.
                if (cacheExist(TokenID) == false)
                {
                    // arrResponse is a class field, so it is replaced by a new list rather than
                    // cleared; getAllResponse turns the code/message pair into Result.
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }
                // Null and empty IDs are rejected here. A whitespace-only ID passes on to the
                // rights check.
                if (string.IsNullOrEmpty(FileID))
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid FileID");
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }
                // The rights check uses the user resolved from the token, not any value supplied
                // by the caller.
                string UserID = GetUserID(TokenID);
                // LIST is the right demanded here and in GetFileRelations and
                // GetFileAvailableProfiles; GetFileVersions demands READ instead.
                if (!EvlaVia.Common.APIFileFolderRight(FileID, EvlaVia.RIGHT.LIST, UserID))
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }
                // Names and values are paired by position, so the two lists must keep the same
                // length and order. FLAG comes first, FILEID second, then sixteen further names.
                arrParam = new ArrayList();
                arrValue = new ArrayList();

                arrParam.Add("FLAG"); arrParam.Add("FILEID"); arrParam.Add("FILENAME"); arrParam.Add("OWNERNAME"); arrParam.Add("CRDATE"); arrParam.Add("MODDATE");
                arrParam.Add("ACCDATE"); arrParam.Add("SIZE");
                arrParam.Add("USERID");
                arrParam.Add("PAGE");
                arrParam.Add("PROFILENAME");
                arrParam.Add("PROFILEID");
                arrParam.Add("EXT"); arrParam.Add("AUDIT");
                arrParam.Add("PATH");
                arrParam.Add("FILEFLAG");
                arrParam.Add("SUBFOLDER");
                arrParam.Add("DAYS");

                // These are eighteen values: flag 16, the file ID and sixteen DBNull entries, one
                // per remaining name above. Adding a name without a matching value, or the
                // reverse, shifts every later pairing.
                arrValue.Add(16); arrValue.Add(FileID); arrValue.Add(DBNull.Value); arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value); arrValue.Add(DBNull.Value); arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value); arrValue.Add(DBNull.Value); arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value); arrValue.Add(DBNull.Value); arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value); arrValue.Add(DBNull.Value); arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value); arrValue.Add(DBNull.Value);
                // The connection is opened just before the call and closed in the inner finally.
                // It therefore closes even when the procedure throws, after which the outer catch
                // builds the failure reply.
                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                try
                {
                    dsdetail = DB.storeProcedureDataset("API_FILEDETAIL", arrParam, arrValue);
                }
                finally
                {
                    DB.closeConnection();
                }
                // Success depends on table 0, the property rows, alone. If table 0 has rows but
                // table 1 is empty, the reply is still a success, with an empty Detail list. If no
                // second table exists, reading Tables[1] throws and the catch reports it.
                if (dsdetail.Tables[0].Rows.Count > 0)
                {
                    List<FileDetail> lstFile = new List<FileDetail>();
                    // Each row of table 1 becomes one FileDetail carrying that row's notes and
                    // flag name. Example: 3 property rows and 2 rows in table 1 give 2 entries,
                    // each holding the same 3 properties.
                    for (int i = 0; i < dsdetail.Tables[1].Rows.Count; i++)
                    {
                        FileDetail file = new FileDetail();
                        DataRow dr1 = dsdetail.Tables[1].Rows[i];
                        file.Notes = dr1["NOTES"].ToString();
                        file.FlagName = dr1["FLGNAME"].ToString();
                        // The profile name comes from the first property row and is repeated on
                        // every entry.
                        file.ProfileName = dsdetail.Tables[0].Rows[0]["PROFILENAME"].ToString();
                        List<Property> lstProperty = new List<Property>();
                        // All of table 0 is copied into each entry's Index list, with PROPERTYNAME
                        // as Index and PROPERTYVALUE as Value. DBNull cells become empty strings
                        // through ToString.
                        for (int j = 0; j < dsdetail.Tables[0].Rows.Count; j++)
                        {
                            Property pro = new Property();
                            pro.Index = dsdetail.Tables[0].Rows[j]["PROPERTYNAME"].ToString();
                            pro.Value = dsdetail.Tables[0].Rows[j]["PROPERTYVALUE"].ToString();
                            lstProperty.Add(pro);
                        }
                        file.Index = lstProperty;
                        lstFile.Add(file);
                    }
                    // Result and Detail are set together only on this branch, so a failure reply
                    // never carries partial rows.
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    documents.Result = getAllResponse(arrResponse);
                    documents.Detail = lstFile;
                }
                else
                {
                    // An empty table 0 is reported as failure code "1" with blnak_data_msg, not as
                    // a success with no rows.
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    documents.Result = getAllResponse(arrResponse);
                }
                return documents;
            }
            catch (Exception ex)
            {
                // This catch handles any exception: an unknown column name, a missing table or a
                // database error. The exception's message is appended to common_exception_msg and
                // returned as the Result text.
                arrResponse = new System.Collections.ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                documents.Result = getAllResponse(arrResponse);
                return documents;
            }
            finally
            {
                // This runs on every exit, early returns and the catch included, so the format is
                // always taken from the Format query parameter. An absent parameter makes
                // QueryParameters yield null, which is what getReturnResponse then receives.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Lists checked-out files for everyone when UserID is null or empty (flag 7), or for one
        /// user (flag 8). Only the token is checked: there is no rights test, and UserID comes from
        /// the caller, not from the token.
        /// </summary>
        public Documents GetCheckedoutFilesByUser(string TokenID, string UserID)
        {
            Documents documents = new Documents();
            DataTable dtFiles = new DataTable();
            try
            {
                if (cacheExist(TokenID) == false)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                // Only flag 8 sends a USERID pair. With flag 7 both lists hold FLAG alone, so any
                // further parameter must be added to both lists in step.
                if (string.IsNullOrEmpty(UserID))
                {
                    arrValue.Add(7);
                }
                else
                {
                    arrValue.Add(8);
                    arrParam.Add("USERID");
                    arrValue.Add(UserID);
                }
                // fillListofDocumentDetail turns the rows into Detail entries and is handed the
                // token as well.
                dtFiles = ExecuteStoreProcedureFileDetail(arrParam, arrValue);
                // Zero rows give failure code "1" with blnak_data_msg rather than an empty
                // success.
                if (dtFiles.Rows.Count > 0)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    documents.Result = getAllResponse(arrResponse);
                    documents.Detail = fillListofDocumentDetail(dtFiles, TokenID);
                }
                else
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    documents.Result = getAllResponse(arrResponse);
                }
                return documents;
            }
            catch (Exception ex)
            {
                arrResponse = new System.Collections.ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                documents.Result = getAllResponse(arrResponse);
                return documents;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Searches files by name using flag 2 and a FILENAME parameter. Only the token and a
        /// non-empty name are checked; no per-file right is tested before rows are returned.
        /// </summary>
        public Documents GetFilesByName(string TokenID, string FileName)
        {
            Documents documents = new Documents();
            DataTable dtFiles = new DataTable();
            try
            {
                if (cacheExist(TokenID) == false)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }
                if (string.IsNullOrEmpty(FileName))
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid FileName");
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add(2);
                arrParam.Add("FILENAME");
                arrValue.Add(FileName);
                // The name is sent unchanged, so how it is matched is decided entirely by the
                // procedure.
                dtFiles = ExecuteStoreProcedureFileDetail(arrParam, arrValue);
                if (dtFiles.Rows.Count > 0)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    documents.Result = getAllResponse(arrResponse);
                    documents.Detail = fillListofDocumentDetail(dtFiles, TokenID);
                }
                else
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    documents.Result = getAllResponse(arrResponse);
                }
                return documents;
            }
            catch (Exception ex)
            {
                arrResponse = new System.Collections.ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                documents.Result = getAllResponse(arrResponse);
                return documents;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Finds files by flag name using flag 17 and a FILEFLAG parameter. As with GetFilesByName,
        /// the token and a non-empty FlagName are checked, but no per-file right.
        /// </summary>
        public Documents GetFilesByFlag(string TokenID, string FlagName)
        {
            Documents documents = new Documents();
            DataTable dtFiles = new DataTable();
            try
            {
                if (cacheExist(TokenID) == false)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }
                if (string.IsNullOrEmpty(FlagName))
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid FlagName");
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add(17);
                arrParam.Add("FILEFLAG");
                arrValue.Add(FlagName);
                dtFiles = ExecuteStoreProcedureFileDetail(arrParam, arrValue);
                if (dtFiles.Rows.Count > 0)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    documents.Result = getAllResponse(arrResponse);
                    documents.Detail = fillListofDocumentDetail(dtFiles, TokenID);
                }
                else
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    documents.Result = getAllResponse(arrResponse);
                }
                return documents;
            }
            catch (Exception ex)
            {
                arrResponse = new System.Collections.ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                documents.Result = getAllResponse(arrResponse);
                return documents;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Returns the version history of one file. It passes the same gates as GetFileProfile but
        /// requires READ rather than LIST, then reads flag 19 rows through
        /// ExecuteStoreProcedureFileDetail.
        /// </summary>
        public Documents GetFileVersions(string TokenID, string FileID)
        {
            Documents documents = new Documents();
            DataTable dtFileDetail = new DataTable();
            try
            {
                if (cacheExist(TokenID) == false)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }

                if (string.IsNullOrEmpty(FileID))
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid FileID");
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }
                // As in GetFileProfile, the user for the rights check comes from the token.
                string UserID = GetUserID(TokenID);
                if (!EvlaVia.Common.APIFileFolderRight(FileID, EvlaVia.RIGHT.READ, UserID))
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add(19);
                arrParam.Add("FILEID");
                arrValue.Add(FileID);
                dtFileDetail = ExecuteStoreProcedureFileDetail(arrParam, arrValue);
                if (dtFileDetail.Rows.Count > 0)
                {
                    List<FileDetail> lstFile = new List<FileDetail>();
                    // Each version row yields one FileDetail with only the version fields set; its
                    // other members keep their defaults.
                    for (int i = 0; i < dtFileDetail.Rows.Count; i++)
                    {
                        FileDetail fd = new FileDetail();
                        DataRow dr = dtFileDetail.Rows[i];
                        fd.CreateDate = dr["FILECREATEDDATE"].ToString();
                        // float.Parse uses the current culture. An empty cell (DBNull gives "") or
                        // a non-numeric size throws, and the whole call then ends in the catch
                        // instead of skipping the row.
                        fd.FileSize = float.Parse(dr["FILESIZE"].ToString());
                        fd.VersionOwner = dr["VERSIONOWNER"].ToString();
                        fd.Version = dr["VERSION"].ToString();
                        fd.VersionOwnerName = dr["VERSIONOWNERNAME"].ToString();
                        fd.VerNote = dr["DOCNOTES"].ToString();
                        lstFile.Add(fd);
                    }
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    documents.Result = getAllResponse(arrResponse);
                    documents.Detail = lstFile;
                }
                else
                {
                    // No version rows give failure code "1" with blnak_data_msg.
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    documents.Result = getAllResponse(arrResponse);
                }
                return documents;
            }
            catch (Exception ex)
            {
                arrResponse = new System.Collections.ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                documents.Result = getAllResponse(arrResponse);
                return documents;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Returns the files related to one file, using flag 20, after the token, FileID and LIST
        /// checks.
        /// </summary>
        public Documents GetFileRelations(string TokenID, string FileID)
        {
            Documents documents = new Documents();
            DataTable dtFileDetail = new DataTable();
            try
            {
                if (cacheExist(TokenID) == false)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }
                if (string.IsNullOrEmpty(FileID))
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid FileID");
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }
                string UserID = GetUserID(TokenID);
                if (!EvlaVia.Common.APIFileFolderRight(FileID, EvlaVia.RIGHT.LIST, UserID))
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add(20);
                arrParam.Add("FILEID");
                arrValue.Add(FileID);
                dtFileDetail = ExecuteStoreProcedureFileDetail(arrParam, arrValue);
                if (dtFileDetail.Rows.Count > 0)
                {
                    List<FileDetail> lstFile = new List<FileDetail>();
                    // Each row becomes an entry holding only Location, FileID and FileDesc; all
                    // other FileDetail members stay unset.
                    for (int i = 0; i < dtFileDetail.Rows.Count; i++)
                    {
                        FileDetail fd = new FileDetail();
                        DataRow dr = dtFileDetail.Rows[i];
                        fd.Location = dr["LOCATION"].ToString();
                        fd.FileID = dr["FILEID"].ToString();
                        fd.FileDesc = dr["FILEDESC"].ToString();
                        lstFile.Add(fd);
                    }
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    documents.Result = getAllResponse(arrResponse);
                    documents.Detail = lstFile;
                }
                else
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    documents.Result = getAllResponse(arrResponse);
                }
                return documents;
            }
            catch (Exception ex)
            {
                arrResponse = new System.Collections.ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                documents.Result = getAllResponse(arrResponse);
                return documents;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Returns files chosen by flag 21 with a DAYS count and an optional USERID.
        /// GetModifiedFilesByDays (22), GetNewFilesByDays (23) and GetAccessedFilesByDays (24)
        /// follow the same steps with their own flag. Only the token is checked: Days is not
        /// validated, so zero or negative counts reach the procedure as given.
        /// </summary>
        public Documents GetNewVersionsByDays(string TokenID, int Days, string UserID = "")
        {
            Documents documents = new Documents();
            DataTable dtFiles = new DataTable();
            try
            {
                if (cacheExist(TokenID) == false)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }

                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add(21);
                arrParam.Add("DAYS");
                // Days is already an int, so Convert.ToInt32 returns it unchanged.
                arrValue.Add(Convert.ToInt32(Days));
                arrParam.Add("USERID");
                // A null or omitted UserID is sent as an empty string, never as DBNull, so the
                // procedure always receives a USERID value.
                arrValue.Add(string.IsNullOrEmpty(UserID) ? "" : UserID);
                dtFiles = ExecuteStoreProcedureFileDetail(arrParam, arrValue);
                if (dtFiles.Rows.Count > 0)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    documents.Result = getAllResponse(arrResponse);
                    // Rows are mapped by the same fillListofDocumentDetail helper the name and
                    // flag searches use, so every day-based query returns entries of the same
                    // shape.
                    documents.Detail = fillListofDocumentDetail(dtFiles, TokenID);
                }
                else
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    documents.Result = getAllResponse(arrResponse);
                }
                return documents;
            }
            catch (Exception ex)
            {
                arrResponse = new System.Collections.ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                documents.Result = getAllResponse(arrResponse);
                return documents;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Same steps as GetNewVersionsByDays, using flag 22.
        /// </summary>
        public Documents GetModifiedFilesByDays(string TokenID, int Days, string UserID = "")
        {
            Documents documents = new Documents();
            DataTable dtFiles = new DataTable();
            try
            {

                if (cacheExist(TokenID) == false)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }


                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add(22);
                arrParam.Add("DAYS");
                arrValue.Add(Convert.ToInt32(Days));
                arrParam.Add("USERID");
                // The same null-to-empty-string rule applies as in GetNewVersionsByDays.
                arrValue.Add(string.IsNullOrEmpty(UserID) ? "" : UserID);
                dtFiles = ExecuteStoreProcedureFileDetail(arrParam, arrValue);
                if (dtFiles.Rows.Count > 0)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    documents.Result = getAllResponse(arrResponse);
                    documents.Detail = fillListofDocumentDetail(dtFiles, TokenID);
                }
                else
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    documents.Result = getAllResponse(arrResponse);
                }
                return documents;
            }
            catch (Exception ex)
            {
                arrResponse = new System.Collections.ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                documents.Result = getAllResponse(arrResponse);
                return documents;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Same steps as GetNewVersionsByDays, using flag 23.
        /// </summary>
        public Documents GetNewFilesByDays(string TokenID, int Days, string UserID = "")
        {
            Documents documents = new Documents();
            DataTable dtFiles = new DataTable();
            try
            {
                if (cacheExist(TokenID) == false)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add(23);
                arrParam.Add("DAYS");
                arrValue.Add(Convert.ToInt32(Days));
                arrParam.Add("USERID");
                arrValue.Add(string.IsNullOrEmpty(UserID) ? "" : UserID);
                dtFiles = ExecuteStoreProcedureFileDetail(arrParam, arrValue);
                if (dtFiles.Rows.Count > 0)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    documents.Result = getAllResponse(arrResponse);
                    documents.Detail = fillListofDocumentDetail(dtFiles, TokenID);
                }
                else
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    documents.Result = getAllResponse(arrResponse);
                }
                return documents;
            }
            catch (Exception ex)
            {
                arrResponse = new System.Collections.ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                documents.Result = getAllResponse(arrResponse);
                return documents;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Same steps as GetNewVersionsByDays, using flag 24.
        /// </summary>
        public Documents GetAccessedFilesByDays(string TokenID, int Days, string UserID = "")
        {
            Documents documents = new Documents();
            DataTable dtFiles = new DataTable();
            try
            {
                if (cacheExist(TokenID) == false)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add(24);
                arrParam.Add("DAYS");
                arrValue.Add(Convert.ToInt32(Days));
                arrParam.Add("USERID");
                arrValue.Add(string.IsNullOrEmpty(UserID) ? "" : UserID);
                dtFiles = ExecuteStoreProcedureFileDetail(arrParam, arrValue);
                if (dtFiles.Rows.Count > 0)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    documents.Result = getAllResponse(arrResponse);
                    documents.Detail = fillListofDocumentDetail(dtFiles, TokenID);
                }
                else
                {
                    // Unlike the other day-based queries, an empty result here reports the literal
                    // text "No new version exists" instead of blnak_data_msg. Callers that match
                    // on the message will see different text for this query.
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No new version exists");
                    documents.Result = getAllResponse(arrResponse);
                }
                return documents;
            }
            catch (Exception ex)
            {
                arrResponse = new System.Collections.ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                documents.Result = getAllResponse(arrResponse);
                return documents;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Lists the profiles that can apply to a file, split into the default profile and the
        /// rest. After the token, FileID and LIST checks, it calls GETALL and packs every returned
        /// row into a single FileDetail.
        /// </summary>
        public Documents GetFileAvailableProfiles(string TokenID, string FileID)
        {
            Documents documents = new Documents();
            DataTable dtProfile = new DataTable();
            try
            {
                if (cacheExist(TokenID) == false)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }

                if (string.IsNullOrEmpty(FileID))
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid FileID");
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }
                string UserID = GetUserID(TokenID);
                if (!EvlaVia.Common.APIFileFolderRight(FileID, EvlaVia.RIGHT.LIST, UserID))
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    documents.Result = getAllResponse(arrResponse);
                    return documents;
                }

                arrParam = new ArrayList();
                arrValue = new ArrayList();
                // GETALL takes the names INTID, FID and UID, a different set from API_FILEDETAIL.
                // Values still pair with names by position.
                arrParam.Add("INTID"); arrParam.Add("FID"); arrParam.Add("UID");
                // INTID is fixed at 2, and UID is the token's user, not a value from the request.
                arrValue.Add(2); arrValue.Add(FileID); arrValue.Add(UserID);
                // As in GetFileProfile, the connection is opened around the single call and closed
                // in finally, even when GETALL throws.
                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                try
                {
                    dtProfile = DB.storeProcedureDataTable("GETALL", arrParam, arrValue);
                }
                finally
                {
                    DB.closeConnection();
                }
                if (dtProfile.Rows.Count > 0)
                {
                    List<FileDetail> lstFile = new List<FileDetail>();
                    // Only one FileDetail is created for all rows, so a successful reply's Detail
                    // always holds exactly one entry.
                    FileDetail fd = new FileDetail();
                    List<AvailableProfile> avlPro = new List<AvailableProfile>();
                    // Stays null when no row is marked as default, so DefProfile can be null in a
                    // successful reply.
                    DefaultProfile defPro = null;
                    for (int i = 0; i < dtProfile.Rows.Count; i++)
                    {
                        DataRow dr = dtProfile.Rows[i];
                        // Convert.ToBoolean on a string accepts only "True" or "False" in any
                        // letter case. A value such as "1", or an empty cell, throws
                        // FormatException and sends the call to the catch. When several rows are
                        // marked default, the last one wins. Example: rows A (True), B (False) and
                        // C (False) give DefProfile A and AvlProfiles [B, C].
                        if (Convert.ToBoolean(dr["DEFAULTPROFILE"].ToString()))
                        {
                            defPro = new DefaultProfile();
                            defPro.ProfileName = dr["PROFILENAME"].ToString();
                            defPro.ProfileID = dr["PROFILEID"].ToString();
                        }
                        else
                        {
                            AvailableProfile av = new AvailableProfile();
                            av.AvlProfile = dr["PROFILENAME"].ToString();
                            av.ProfileID = dr["PROFILEID"].ToString();
                            avlPro.Add(av);
                        }
                    }
                    // Both members are assigned after the loop, so the single entry reflects every
                    // row read.
                    fd.AvlProfiles = avlPro;
                    fd.DefProfile = defPro;
                    lstFile.Add(fd);
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    documents.Result = getAllResponse(arrResponse);
                    documents.Detail = lstFile;
                }
                else
                {
                    // No profile rows give failure code "1" with blnak_data_msg.
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    documents.Result = getAllResponse(arrResponse);
                }
                return documents;
            }
            catch (Exception ex)
            {
                arrResponse = new System.Collections.ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                documents.Result = getAllResponse(arrResponse);
                return documents;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
    }
}
