/*
 * Serves the web endpoints for browsing cabinets, folder contents, notes, flags and default
 * profiles, plus a login that issues session tokens. A typical endpoint checks its token with
 * cacheExist and resolves the user with GetUserID. It then fills the shared arrParam/arrValue
 * fields and runs a stored procedure through a short-lived clsSQLDBOperation kept in the DB field.
 * It filters rows by the user's rights, maps them into FileFolderDetails or FolderDetail objects,
 * and wraps a status code and message through getAllResponse. DV_Login inserts a LoginDetails
 * entry into HttpRuntime.Cache under a GUID key, and later calls pass that key as TokenID. Every
 * DV_ method ends in a finally that sets the outgoing response format from the Format query
 * parameter.
 */
using DevExpress.XtraReports.UI;
using DBOperation;
using EvlaVia;
using GalbeRio;
using HiQPdf;
using PDFSignDll;
using System;
using System.Collections.Generic;
using System.Collections;
using System.Data;
using System.DirectoryServices;
using System.Drawing;
using System.IO;
using System.IO.Pipes;
using System.Linq;
using System.Runtime.Serialization.Json;
using System.Security;
using System.Security.Cryptography;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using System.Web;
using System.Windows.Forms;
using Newtonsoft.Json;


namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        /// <summary>
        /// Turns folder rows into FolderDetail objects, keeping only folders the token's user may
        /// list. Rows without that right are dropped silently, so the result can be shorter than dt
        /// and can be empty. The table must carry every column read below, and also PROFID and
        /// PROFILENAME when profileDetail is true.
        /// </summary>
        public List<FolderDetail> fillListofFolderDetail(DataTable dt, string TokenID, bool profileDetail = false)
        {
            try
            {
                // Resolves the user once, before the loop, so every row's rights check uses the
                // same ID.
                string UID = GetUserID(TokenID);

                List<FolderDetail> ListFolderDetail = new List<FolderDetail>();
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    DataRow row = dt.Rows[i];

                    // The LIST right is checked per folder ID, with one rights call for each row.
                    if (EvlaVia.Common.APIFileFolderRight(row["FOLDERID"].ToString(), RIGHT.LIST, UID))
                    {
                        FolderDetail FD = new FolderDetail();
                        FD.FolderID = row["FOLDERID"].ToString();
                        FD.FolderName = row["FOLDERNAME"].ToString();
                        FD.FolderHeaderID = row["FOLDERHEADER"].ToString();
                        FD.FolderCrDate = row["FOLDERCREATEDATE"].ToString();
                        FD.FolderDesc = row["FOLDERDESC"].ToString();
                        FD.FolderModDate = row["FOLDERMODIFIEDDATE"].ToString();
                        FD.FolderAccDate = row["FOLDERACCESSEDDATE"].ToString();
                        FD.OwnerID = row["OWNERID"].ToString();
                        FD.OwnerName = row["USERNAME"].ToString();
                        FD.CheckoutBy = row["CHECKOUTBY"].ToString();
                        // An empty CHECKOUTFLG counts as not checked out; any other value must be
                        // boolean text such as "True" or "False", or bool.Parse throws.
                        FD.Checkout = (!string.IsNullOrEmpty(row["CHECKOUTFLG"].ToString()) && bool.Parse(row["CHECKOUTFLG"].ToString()));
                        // HASCHILD has no empty guard, so it must always hold boolean text; a null
                        // column becomes "" and makes bool.Parse throw.
                        FD.Haschild = bool.Parse(row["HASCHILD"].ToString());
                        FD.Location = row["LOCATION"].ToString();
                        FD.FlagName = row["FLGNAME"].ToString();
                        FD.ChkOutName = row["CHKOUTNAME"].ToString();

                        // Profile columns are read only on request, so callers whose table lacks
                        // PROFID or PROFILENAME must leave profileDetail false.
                        if (profileDetail)
                        {
                            FD.ProfileID = row["PROFID"].ToString();
                            FD.ProfileName = row["PROFILENAME"].ToString();
                        }
                        ListFolderDetail.Add(FD);
                    }
                }

                return ListFolderDetail;
            }
            catch (Exception e)
            {
                // Errors reach the caller unchanged; unlike the DV_ endpoints, this method builds
                // no error response itself.
                throw e;
            }
        }


        /// <summary>
        /// Lists the files and subfolders of folder FFID that the token's user may list. The UserID
        /// argument is replaced by the user resolved from the token.
        /// </summary>
        public FileFolders DV_FillFoldersFiles(string TokenID, string FFID, string UserID)
        {
            FileFolders FF = new FileFolders();
            DataSet ds = new DataSet();
            // Holds the security IDs that already passed the rights check during this call, so
            // repeated IDs are not checked again.
            ArrayList FFIDInCollection = new ArrayList();
            try
            {
                // An unknown token ends the call with status "1" before any database work.
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    FF.Result = getAllResponse(arrResponse);
                    return FF;
                }
                if (string.IsNullOrEmpty(FFID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No folderID passed");
                    FF.Result = getAllResponse(arrResponse);
                    return FF;
                }

                // The user is always taken from the token; whatever the client sent as UserID is
                // overwritten here.
                UserID = GetUserID(TokenID);

                arrParam = new ArrayList();
                arrValue = new ArrayList();

                // Names and values are matched by position, so both lists must stay in the same
                // order: INTID gets 3, FID gets the folder, UID gets the user, VIEW gets 0, and
                // STARTNO and ENDNO are sent as database nulls.
                arrParam.Add("INTID");
                arrParam.Add("FID");
                arrParam.Add("UID");
                arrParam.Add("VIEW");
                arrParam.Add("STARTNO");
                arrParam.Add("ENDNO");

                arrValue.Add(3);
                arrValue.Add(FFID);
                arrValue.Add(UserID);
                arrValue.Add(0);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);

                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                DataTable dtSecurity = new DataTable();
                try
                {
                    // The procedure must return at least two tables. Table 0 holds the items and
                    // table 1 the security rows; if table 1 is missing, Tables[1] throws and the
                    // outer catch answers with status "1".
                    ds = DB.storeProcedureDataset("FILLFOLDERFILES", arrParam, arrValue);

                    ds.Tables[1].TableName = "SECURITY";
                    // The security table is copied while the connection is still open, and the
                    // copy is used for the per-row checks below.
                    dtSecurity = ds.Tables["SECURITY"].Copy();
                }
                finally
                {
                    // Closes the connection even when the procedure call fails, before the
                    // exception goes on to the outer catch.
                    DB.closeConnection();
                }

                // Only an empty result table gives "No file or folder found." If rows come back
                // but all fail the rights check, the call still succeeds, with an empty Detail
                // list.
                if (ds.Tables[0].Rows.Count > 0)
                {
                    List<FileFolderDetails> ListFileFolderDetails = new List<FileFolderDetails>();
                    for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                    {
                        // A security ID that passed once is trusted for later rows. For rows with
                        // SEID A, A, B, only the first A and then B are checked. A failed ID is
                        // never added, so each later row carrying it is checked again and skipped
                        // again.
                        if (!FFIDInCollection.Contains(ds.Tables[0].Rows[i]["SEID"]))
                        {
                            #region Security Validation
                            DataRow[] r = null;
                            // Picks the security rows for this item's SEID, and the rights check
                            // weighs them together with the row's owner.
                            r = dtSecurity.Select("SECURITYID='" + ds.Tables[0].Rows[i]["SEID"] + "'");
                            if (!EvlaVia.Common.APIFileFolderRight_FillFileFolders(ds.Tables[0].Rows[i]["SEID"].ToString(), ds.Tables[0].Rows[i]["OWNERID"].ToString(), RIGHT.LIST, UserID, null, r))
                            {
                                continue;
                            }
                            FFIDInCollection.Add(ds.Tables[0].Rows[i]["SEID"]);
                            #endregion
                        }

                        FileFolderDetails FFDetails = new FileFolderDetails();
                        var item = ds.Tables[0].Rows[i];
                        FFDetails.FID = item["FFID"].ToString();
                        FFDetails.Name = item["FNAME"].ToString();
                        // Rows whose FFID starts with "FD" take their icon from ICONID. Other rows
                        // use the lower-cased file extension without its dot: "Report.PDF" gives
                        // "pdf", and a name with no extension, such as "README", gives "".
                        if (item["FFID"].ToString().StartsWith("FD"))
                        {
                            FFDetails.Icon = item["ICONID"].ToString();
                        }
                        else
                        {
                            string extension = System.IO.Path.GetExtension(item["FNAME"].ToString().ToLower());
                            if (extension == "")
                            {
                                FFDetails.Icon = "";
                            }
                            else
                            {
                                FFDetails.Icon = extension.Substring(1);
                            }
                        }
                        FFDetails.ModifiedDate = item["MDDATE"].ToString();
                        FFDetails.ProfileID = item["PROFID"].ToString();
                        FFDetails.ProfTId = item["PFID"].ToString();
                        FFDetails.SecID = item["SEID"].ToString();
                        FFDetails.FileSize = item["FSIZE"].ToString();
                        FFDetails.VersionOwnerName = item["VONAME"].ToString();
                        ListFileFolderDetails.Add(FFDetails);
                    }

                    // Status "0" with the success message; Detail carries the filtered list.
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    FF.Result = getAllResponse(arrResponse);
                    FF.Detail = ListFileFolderDetails;
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No file or folder found.");
                    FF.Result = getAllResponse(arrResponse);
                }

                return FF;
            }
            catch (Exception e)
            {
                // Any exception, including a database error or a missing column, becomes status
                // "1" with the exception message appended.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + e.Message);
                FF.Result = getAllResponse(arrResponse);
                return FF;
            }
            finally
            {
                // Runs after the return value is built, on both the success and the error paths,
                // so each response uses the format the client asked for in the query string.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Lists the top-level cabinets the token's user may list, using the same security-table
        /// filtering as DV_FillFoldersFiles. As there, the UserID argument is replaced by the user
        /// from the token.
        /// </summary>
        public FileFolders DV_GetCabinets(string TokenID, string UserID)
        {
            FileFolders FF = new FileFolders();
            DataSet ds = new DataSet();
            ArrayList FFIDInCollection = new ArrayList();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    FF.Result = getAllResponse(arrResponse);
                    return FF;
                }

                UserID = GetUserID(TokenID);

                arrParam = new ArrayList();
                arrValue = new ArrayList();

                arrParam.Add("INTID");
                arrParam.Add("FLID");
                arrParam.Add("UID");

                // Positional values for INTID, FLID and UID; their order must match the names
                // added above.
                arrValue.Add(1);
                arrValue.Add(0);
                arrValue.Add(UserID);

                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                DataTable dtSecurity = new DataTable();
                try
                {
                    // SELECTDRFL must return the cabinet rows in table 0 and security rows in
                    // table 1, or the rename below throws.
                    ds = DB.storeProcedureDataset("SELECTDRFL", arrParam, arrValue);

                    ds.Tables[1].TableName = "SECURITY";
                    dtSecurity = ds.Tables["SECURITY"].Copy();
                }
                finally
                {
                    DB.closeConnection();
                }

                if (ds.Tables[0].Rows.Count > 0)
                {
                    List<FileFolderDetails> ListFileFolderDetails = new List<FileFolderDetails>();
                    for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                    {
                        // Same per-security-ID cache as in DV_FillFoldersFiles: only the first row
                        // with a given passing SEID is checked.
                        if (!FFIDInCollection.Contains(ds.Tables[0].Rows[i]["SEID"]))
                        {
                            #region Security Validation
                            DataRow[] r = null;
                            r = dtSecurity.Select("SECURITYID='" + ds.Tables[0].Rows[i]["SEID"] + "'");
                            if (!EvlaVia.Common.APIFileFolderRight_FillFileFolders(ds.Tables[0].Rows[i]["SEID"].ToString(), ds.Tables[0].Rows[i]["OWNERID"].ToString(), RIGHT.LIST, UserID, null, r))
                            {
                                continue;
                            }
                            FFIDInCollection.Add(ds.Tables[0].Rows[i]["SEID"]);
                            #endregion
                        }

                        FileFolderDetails FFDetails = new FileFolderDetails();
                        var item = ds.Tables[0].Rows[i];
                        // Cabinets fill only ID, name, icon, modified date and profile template
                        // ID. The icon is always taken from ICONID, with no file-extension branch.
                        FFDetails.FID = item["FOLDERID"].ToString();
                        FFDetails.Name = item["DFNAME"].ToString();
                        FFDetails.Icon = item["ICONID"].ToString();
                        FFDetails.ModifiedDate = item["MDDATE"].ToString();
                        FFDetails.ProfTId = item["PFID"].ToString();
                        ListFileFolderDetails.Add(FFDetails);
                    }

                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    FF.Result = getAllResponse(arrResponse);
                    FF.Detail = ListFileFolderDetails;
                }
                else
                {
                    // An empty table 0 gives status "1"; rows that were all filtered out still
                    // give success with an empty list.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No cabinet found.");
                    FF.Result = getAllResponse(arrResponse);
                }

                return FF;
            }
            catch (Exception e)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + e.Message);
                FF.Result = getAllResponse(arrResponse);
                return FF;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Returns the notes text of one file or folder if the token's user has READ rights on it.
        /// A successful result always holds exactly one FileFolderDetails entry.
        /// </summary>
        public FileFolders DV_GetNotes(string TokenID, string FFID)
        {
            FileFolders FF = new FileFolders();
            DataSet ds = new DataSet();
            try
            {
                // The early validation failures return FFNotes, while the success path and the
                // catch return FF; both carry only a Result on failure.
                FileFolders FFNotes = new FileFolders();
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    FFNotes.Result = getAllResponse(arrResponse);
                    return FFNotes;
                }
                if (string.IsNullOrEmpty(FFID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No FFID passed");
                    FFNotes.Result = getAllResponse(arrResponse);
                    return FFNotes;
                }

                string UID = GetUserID(TokenID);
                // Unlike the listing endpoints, this checks a single ID with the READ right before
                // any query, and returns the security message when the check fails.
                if (!EvlaVia.Common.APIFileFolderRight(FFID, RIGHT.READ, UID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    FFNotes.Result = getAllResponse(arrResponse);
                    return FFNotes;
                }

                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrType = new ArrayList();
                arrReturn = new ArrayList();
                arrDbType = new ArrayList();
                arrSize = new ArrayList();

                // The ID is sent as a Char parameter of size 10, with direction code 1 in arrType.
                arrParam.Add("ID");
                arrValue.Add(FFID);
                arrType.Add(1);
                arrDbType.Add(SqlDbType.Char);
                arrSize.Add(10);

                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();

                List<FileFolderDetails> ListFileFolderDetails = new List<FileFolderDetails>();

                FileFolderDetails FFDetails = new FileFolderDetails();
                try
                {
                    // A scalar result of null or DBNull becomes an empty string through
                    // Convert.ToString, so missing notes still count as success.
                    FFDetails.Notes = System.Convert.ToString(DB.storeProcedureScalar("DBO.[GETNOTES]", arrParam, arrValue, arrType, ref arrReturn, arrDbType, arrSize));
                }
                finally
                {
                    // The connection is closed before the response is built, whether or not the
                    // scalar call threw.
                    DB.closeConnection();
                }

                ListFileFolderDetails.Add(FFDetails);

                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                FF.Result = getAllResponse(arrResponse);
                FF.Detail = ListFileFolderDetails;

                return FF;
            }
            catch (Exception e)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + e.Message);
                FF.Result = getAllResponse(arrResponse);
                return FF;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Returns the flags tied to a file or folder ID. Flag 1 selects this query inside the
        /// shared mobile procedure helper. No user is resolved from the token here; the token is
        /// only checked for presence in the cache.
        /// </summary>
        public FileFolders DV_GetFileFolderFlag(string TokenID, string FFID)
        {
            FileFolders FF = new FileFolders();
            DataSet ds = new DataSet();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    FF.Result = getAllResponse(arrResponse);
                    return FF;
                }
                if (string.IsNullOrEmpty(FFID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No FFID passed");
                    FF.Result = getAllResponse(arrResponse);
                    return FF;
                }

                arrParam = new ArrayList();
                arrValue = new ArrayList();

                // FLAG and FFID are paired by position and passed to
                // ExecuteStoreProcedureDV_Mobile_All. The "DS" argument is followed by a cast of
                // the result to DataSet.
                arrParam.Add("FLAG");
                arrValue.Add(1);
                arrParam.Add("FFID");
                arrValue.Add(FFID);

                ds = (DataSet)ExecuteStoreProcedureDV_Mobile_All(arrParam, arrValue, "DS");
                // Each result row becomes one entry carrying only FlagID, FlagName and
                // FlagImageID; an empty table gives status "1".
                if (ds.Tables[0].Rows.Count > 0)
                {
                    List<FileFolderDetails> ListFileFolderDetails = new List<FileFolderDetails>();

                    for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                    {
                        FileFolderDetails FV = new FileFolderDetails();

                        var item = ds.Tables[0].Rows[i];
                        FV.FlagID = item["FLAGID"].ToString();
                        FV.FlagName = item["FLGNAME"].ToString();
                        FV.FlagImageID = item["FLAGIMAGEID"].ToString();

                        ListFileFolderDetails.Add(FV);
                    }

                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    FF.Result = getAllResponse(arrResponse);
                    FF.Detail = ListFileFolderDetails;
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No file or folder found.");
                    FF.Result = getAllResponse(arrResponse);
                }

                return FF;
            }
            catch (Exception e)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + e.Message);
                FF.Result = getAllResponse(arrResponse);
                return FF;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Returns the profiles tied to a file or folder ID through the shared mobile procedure
        /// with flag 2. The profile marked as default also carries its property list from table 1.
        /// </summary>
        public FileFolders DV_GetDefaultProfile(string TokenID, string FFID)
        {
            FileFolders FF = new FileFolders();
            DataSet ds = new DataSet();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    FF.Result = getAllResponse(arrResponse);
                    return FF;
                }
                if (string.IsNullOrEmpty(FFID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No FFID passed");
                    FF.Result = getAllResponse(arrResponse);
                    return FF;
                }

                arrParam = new ArrayList();
                arrValue = new ArrayList();

                arrParam.Add("FLAG");
                arrValue.Add(2);
                arrParam.Add("FFID");
                arrValue.Add(FFID);

                ds = (DataSet)ExecuteStoreProcedureDV_Mobile_All(arrParam, arrValue, "DS");
                if (ds.Tables[0].Rows.Count > 0)
                {
                    List<FileFolderDetails> ListFileFolderDetails = new List<FileFolderDetails>();

                    for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                    {
                        FileFolderDetails FV = new FileFolderDetails();

                        var item = ds.Tables[0].Rows[i];
                        FV.ProfileID = item["PROFILEID"].ToString();
                        // DEFAULTPROFILE is cast straight to bool, so a database null throws
                        // InvalidCastException and the catch answers with status "1".
                        FV.DefaultProfile = (bool)item["DEFAULTPROFILE"] == true ? true : false;
                        FV.ProfileName = item["PROFILENAME"].ToString();
                        // Every row marked default receives the whole of table 1 as its
                        // properties. With rows P1 (false) and P2 (true), only P2 gets an Index
                        // list, holding every property row. If two rows are marked default, both
                        // get the same full list.
                        if ((bool)item["DEFAULTPROFILE"] == true)
                        {
                            List<Property> ListProperty = new List<Property>();
                            for (int j = 0; j < ds.Tables[1].Rows.Count; j++)
                            {
                                Property p = new Property();
                                p.Index = ds.Tables[1].Rows[j]["PROPERTYNAME"].ToString();
                                p.IndexID = ds.Tables[1].Rows[j]["PROPERTYID"].ToString();
                                p.IndexDataType = ds.Tables[1].Rows[j]["DATATYPE"].ToString();
                                ListProperty.Add(p);
                            }

                            FV.Index = ListProperty;
                        }

                        ListFileFolderDetails.Add(FV);
                    }

                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    FF.Result = getAllResponse(arrResponse);
                    FF.Detail = ListFileFolderDetails;
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No file or folder found.");
                    FF.Result = getAllResponse(arrResponse);
                }

                return FF;
            }
            catch (Exception e)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + e.Message);
                FF.Result = getAllResponse(arrResponse);
                return FF;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Checks a user name and password and returns a session token with user details. The steps
        /// run in order: license check, max-attempts setting, user lookup, active and web-access
        /// checks, then either domain or stored-password verification. It then reuses the user's
        /// existing cached token or issues a new one.
        /// </summary>
        public LoginMember DV_Login(string UserName, string Password)
        {
            try
            {
                LoginMember LM;
                try
                {
                    string passWord = null;
                    string encMyString = null;
                    // Only the user name is trimmed here; the password is trimmed just before
                    // encryption.
                    UserName = UserName.Trim();
                    LM = new LoginMember();

                    LoginDetails LD;
                    DataTable dt = new DataTable();
                    // FLAG 0 and USERNAME are added by position to the shared parameter lists, and
                    // those same lists feed both user-detail lookups below.
                    arrParam.Add("FLAG");
                    arrValue.Add(0);
                    arrParam.Add("USERNAME");
                    arrValue.Add(UserName);

                    // The license result is text whose part before the first '@' must parse as a
                    // boolean. False gives "Invalid License key." Text that is not a boolean
                    // throws and ends in the catch with status "1".
                    string result = EvlaVia.clsSocket.Enterprise_Validate().ToString();
                    if (!Boolean.Parse(result.Split('@')[0]))
                    {
                        LM = new LoginMember();
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("Invalid License key.");
                        LM.Result = getAllResponse(arrResponse);
                        return LM;
                    }

                    DB = new clsSQLDBOperation(connStr);
                    DB.OpenConnection();
                    int maxLoginAttempts;
                    try
                    {
                        // Reads the configured limit on failed logins. Convert.ToInt32 turns a
                        // null scalar into 0, and text that is not a number throws into the catch.
                        maxLoginAttempts = Convert.ToInt32(DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='LOGINATTEMPTSCOUNT'", false));
                    }
                    finally
                    {
                        DB.closeConnection();
                    }

                    dt = ExecuteStoreProcedureUserDetail(arrParam, arrValue);

                    // An unknown user name is the only failure answered with status "2"; the other
                    // failures use "1".
                    if (dt.Rows.Count < 1) // if username not found
                    {
                        LM = new LoginMember();
                        arrResponse = new ArrayList();
                        arrResponse.Add("2");
                        arrResponse.Add(EvlaVia.Common.GetMessage("A4"));
                        LM.Result = getAllResponse(arrResponse);
                        return LM;
                    }
                    else 
                    {
                        if (!Convert.ToBoolean(dt.Rows[0]["ACTIVE"]))
                        {
                            LM = new LoginMember();
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            // For an inactive account, the message depends on whether the
                            // failed-attempt count has reached the limit. With a limit of 3, a
                            // count of 3 gives message A465 and a count of 1 gives A272.
                            if (Convert.ToInt32(dt.Rows[0]["FAILEDLOGINATTEMPTS"]) >= maxLoginAttempts)
                            {
                                arrResponse.Add(EvlaVia.Common.GetMessage("A465"));
                            }
                            else
                            {
                                arrResponse.Add(EvlaVia.Common.GetMessage("A272"));
                            }
                            LM.Result = getAllResponse(arrResponse);
                            return LM;
                        }
                        else if ((dt.Rows[0]["ALLOWWEBACCESS"] != DBNull.Value && dt.Rows[0]["ALLOWWEBACCESS"] != DBNull.Value) && !((Boolean)dt.Rows[0]["ALLOWWEBACCESS"]))
                        {
                            EvlaVia.Common.UserAttempt(dt.Rows[0]["USERNAME"].ToString(), "Failed", "Mobile");
                            LM = new LoginMember();
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add("Login Failed because user not have web access");
                            LM.Result = getAllResponse(arrResponse);
                            return LM;
                        }
                    }

                    // The trimmed password is encrypted with a fixed key. The result goes either
                    // to the domain check or to the comparison with the stored value, so the plain
                    // password is never compared directly.
                    encMyString = GalbeRio.ModMain.EncryptString(Password.Trim(), "1m22vvv5");

                    // Accounts flagged AUTHENTICATION are checked by the domain service instead of
                    // the stored password.
                    if ((Boolean)dt.Rows[0]["AUTHENTICATION"])
                    {
                        int validateResult = EvlaVia.clsSocket.DOMAINUSER_AUTHENTICATION(UserName, encMyString);
                        switch (validateResult)
                        {
                            // An OK result leaves the switch and moves on to token handling.
                            case (int)DOMAIN_LOGIN_RESULT.DOMAIN_AUTHENTICATION_OK:
                                break;
                            // Rejected credentials record a failed attempt and reply with
                            // LoginAttemptMessage, whose text is built from the user name and the
                            // attempt limit.
                            case (int)DOMAIN_LOGIN_RESULT.DOMAIN_AUTHENTICATION_NOK:
                                EvlaVia.Common.UserAttempt(dt.Rows[0]["USERNAME"].ToString(), "Failed", "Mobile");
                                LM = new LoginMember();
                                arrResponse = new ArrayList();
                                arrResponse.Add("1");
                                arrResponse.Add(LoginAttemptMessage(dt.Rows[0]["USERNAME"].ToString(), maxLoginAttempts));
                                LM.Result = getAllResponse(arrResponse);
                                return LM;
                            // A domain check that could not complete also records a failed
                            // attempt, but replies with a fixed message.
                            case (int)DOMAIN_LOGIN_RESULT.DOMAIN_AUTHENTICATION_FAIL:
                                EvlaVia.Common.UserAttempt(dt.Rows[0]["USERNAME"].ToString(), "Failed", "Mobile");
                                LM = new LoginMember();
                                arrResponse = new ArrayList();
                                arrResponse.Add("1");
                                arrResponse.Add("Invalid username or password");
                                LM.Result = getAllResponse(arrResponse);
                                return LM;
                        }
                    }
                    else
                    {
                        // The stored value is compared in its encrypted form, with String.Compare
                        // case-sensitive, so both sides must come from the same encryption.
                        passWord = dt.Rows[0]["PASSWARD"].ToString();
                        if (String.Compare(encMyString, passWord, false) != 0)
                        {
                            EvlaVia.Common.UserAttempt(dt.Rows[0]["USERNAME"].ToString(), "Failed", "Mobile");
                            LM = new LoginMember();
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add(LoginAttemptMessage(dt.Rows[0]["USERNAME"].ToString(), maxLoginAttempts));
                            LM.Result = getAllResponse(arrResponse);
                            return LM;
                        }
                    }

                    // Scans every cache entry and considers only LoginDetails values. A match on
                    // user name, ignoring case, returns that entry's existing key as the token, so
                    // repeated logins by one user share one token. This path creates no new entry
                    // and records no success attempt.
                    foreach (DictionaryEntry item in HttpRuntime.Cache)
                    {
                        if (item.Value.GetType() == typeof(LoginDetails))
                        {
                            LD = (LoginDetails)item.Value;
                            if (LD.UserName.ToUpper() == UserName.ToUpper())
                            {
                                // The user row is fetched again with the same parameter lists to
                                // fill the returned details.
                                dt = ExecuteStoreProcedureUserDetail(arrParam, arrValue);

                                LM = new LoginMember();

                                LD = new LoginDetails();

                                arrResponse = new ArrayList();

                                LoginResultDetails LoginResult = new LoginResultDetails();
                                LoginResult.Token = (string)item.Key;
                                LoginResult.UserID = dt.Rows[0]["USERID"].ToString();
                                LoginResult.FullName = dt.Rows[0]["FULLNAME"].ToString();
                                LoginResult.DefaultImportBehaviour = dt.Rows[0]["DEFAULTIMPORTBEHAVIOUR"].ToString();
                                LoginResult.LeftPanelMode = ReturnLeftPanelMode(LoginResult.UserID);
                                LoginResult.IsMangerisWatcher = IsMangerWatcher(LoginResult.UserID).ToString();
                                LoginResult.Version = webVersion;

                                arrResponse.Add("0");
                                arrResponse.Add(common_success_msg);
                                LM.Result = getAllResponse(arrResponse);
                                LM.Login = LoginResult;
                                return LM;
                            }
                        }
                    }

                    // A new GUID becomes the token and cache key. The entry has neither absolute
                    // nor sliding expiration, so it stays until something removes it or the cache
                    // evicts it.
                    string key = System.Guid.NewGuid().ToString();
                    LD = new LoginDetails();
                    // The cached entry keeps the user ID, name and e-mail that later token-based
                    // calls work from.
                    LD.UserId = dt.Rows[0]["USERID"].ToString();
                    LD.UserName = UserName;
                    LD.EmailID = dt.Rows[0]["EMAIL"].ToString();
                    HttpRuntime.Cache.Insert(key, LD, null, System.Web.Caching.Cache.NoAbsoluteExpiration, System.Web.Caching.Cache.NoSlidingExpiration);

                    arrResponse = new ArrayList();
                    LoginResultDetails LR = new LoginResultDetails();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    LM.Result = getAllResponse(arrResponse);

                    LR.Token = key;
                    LR.UserID = dt.Rows[0]["USERID"].ToString();

                    LR.FullName = dt.Rows[0]["FULLNAME"].ToString();
                    // Left-panel mode and the manager/watcher flag are looked up from the user ID
                    // at login and returned as text.
                    LR.LeftPanelMode = ReturnLeftPanelMode(LD.UserId);
                    LR.DefaultImportBehaviour = dt.Rows[0]["DEFAULTIMPORTBEHAVIOUR"].ToString();
                    LR.IsMangerisWatcher = IsMangerWatcher(LD.UserId).ToString();
                    LR.Version = webVersion;
                    LM.Login = LR;

                    // A successful attempt is recorded only when a new token is issued, not when
                    // an existing one is reused.
                    EvlaVia.Common.UserAttempt(dt.Rows[0]["USERNAME"].ToString(), "Success", "Mobile");
                    return LM;
                }
                catch (Exception e)
                {
                    // Any exception during login, including a parse, cast or database error,
                    // becomes status "1" with the exception message, and no token is returned.
                    LM = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_exception_msg + e.Message);
                    LM.Result = getAllResponse(arrResponse);
                    return LM;
                }
            }
            finally
            {
                // Sets the response format from the query string after the inner try/catch has
                // produced its LoginMember.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

    }
}
