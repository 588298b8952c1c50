/*
 * Serves REST calls that read profile index definitions, file or folder details, the flag list,
 * file versions and related items from the document store, and assigns a flag to a file or folder.
 * Each public method first checks the token with cacheExist and then validates its ID argument. It
 * then either builds name and value lists for a stored procedure or runs a direct query, and maps
 * the returned rows into FileFolders or Flag objects. The outcome goes into Result through
 * getAllResponse as a two-item list of status and message; "0" usually marks success and "1"
 * failure, with the exceptions noted in each method. The working lists, the DB handle and
 * ResponseFormat are class members reassigned on every call rather than locals.
 */
using DBOperation;
using JalraVex;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq.Expressions;
using System.ServiceModel.Activation;
using System.ServiceModel.Configuration;
using System.ServiceModel.Web;
using System.Web.Compilation;

namespace RESTMelranex
{
    #region Interface Bridge Methods

    /// <summary>
    /// This REST service will help to connect other application to Melranex using FLAG and VERSIONING
    /// </summary>
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport,
                                 IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        #region File & Folder Details

        /// <summary>
        /// This function will return all profile indexes based on profid.
        /// </summary>
        /// <param name="TokenID">Token : Actual Token passed while login.</param>
        /// <param name="ProfID">Profile ID</param>
        /// <param name="ParentFFID">Parent FFID. Passed "" for Root indexes</param>
        /// <returns>Return all profile index details.</returns>
        public FileFolders DV_GetProfileIndexes(string TokenID, string ProfID, string ParentFFID)
        {
            // Returns the index definitions of a profile, with dynamic index values resolved for
            // the calling user. Every exit, including the validation failures, passes through the
            // finally block that sets the response format.
            FileFolders objFileFolders = new FileFolders();
            DataTable dt = new DataTable();
            try
            {
                // The token is checked before the arguments, so an expired token with a blank
                // ProfID reports the invalid token rather than the missing ID.
                if (cacheExist(TokenID) == false)
                {
                    // Status "1" with InvalidTokenResponse; no parameters are built and no
                    // database call is made.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objFileFolders.Result = getAllResponse(arrResponse);
                    return objFileFolders;
                }
                else
                {
                    // A null or empty ProfID stops here with status "1" before it could be sent as
                    // PFID.
                    if (string.IsNullOrEmpty(ProfID))
                    {
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("No ProfID passed");
                        objFileFolders.Result = getAllResponse(arrResponse);
                        return objFileFolders;
                    }
                }

                // Each name is added right before its value, so the two lists stay aligned by
                // position; adding one without the other would shift every later pair.
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                // FLAG 3 is what separates this request from the others in this class that call
                // the same helper with 4 and 5.
                arrValue.Add(3);
                arrParam.Add("PFID");
                arrValue.Add(ProfID);

                // FFID is sent only when a parent is given, so a null or empty ParentFFID leaves
                // the parameter out entirely instead of sending an empty string.
                if (!string.IsNullOrEmpty(ParentFFID))
                {
                    arrParam.Add("FFID");
                    arrValue.Add(ParentFFID);
                }
                // The "DT" argument here and "DS" in DV_GetInfo go with the cast that follows:
                // DataTable here, DataSet there. A result of another type raises
                // InvalidCastException, which the catch block reports.
                dt = (DataTable)ExecuteStoreProcedureDV_Mobile_All(arrParam, arrValue, "DT");

                // Login details are read once, before the loop, and the same object is handed to
                // every Evaluate_Dynamic_Index call, so all dynamic tags are evaluated for the
                // same user.
                var loginDetails = GetLoginDetail(TokenID);
                
                if (dt.Rows.Count > 0)
                {
                    List<FileFolderDetails> objlistFileFolderDetails = new List<FileFolderDetails>();
                    // Each row produces its own FileFolderDetails whose Index list has exactly one
                    // entry, so the response holds as many detail objects as there are index rows
                    // rather than one object with many indexes.
                    for (int i = 0; i < dt.Rows.Count; i++)
                    {
                        FileFolderDetails objFileFolderDetails = new FileFolderDetails();

                        DataRow dr = dt.Rows[i];

                        List<Property> objListProperty = new List<Property>();
                        Property objProperty = new Property();
                        // Columns are read with ToString, so a DBNull column yields an empty
                        // string rather than throwing.
                        objProperty.Index = dr["PROPERTYNAME"].ToString();
                        objProperty.IndexID = dr["PROPERTYID"].ToString();
                        objProperty.IndexDataType = dr["DATATYPE"].ToString();
                        // PROPERTYVALUE is returned here as the index default value, whereas
                        // DV_GetInfo places the same column in Value.
                        objProperty.IndexDefaultValue = dr["PROPERTYVALUE"].ToString();
                        objProperty.RequiredField = dr["REQUIREDFIELD"].ToString();
                        // Starts empty so that indexes without dynamic tags still carry "" instead
                        // of null in the response.
                        objProperty.IndexDynamicField = "";

                        // A DBNull DYNAMIC_TAGS column skips evaluation and keeps the empty
                        // string; any other value, even empty text, is passed on together with the
                        // data type and property ID.
                        if (dr["DYNAMIC_TAGS"] != System.DBNull.Value)
                        {
                            objProperty.IndexDynamicField = Evaluate_Dynamic_Index(dr["DYNAMIC_TAGS"].ToString(), dr["DATATYPE"].ToString(),
                                                                                   dr["PROPERTYID"].ToString(),loginDetails);
                        }


                        objListProperty.Add(objProperty);

                        objFileFolderDetails.Index = objListProperty;

                        objlistFileFolderDetails.Add(objFileFolderDetails);
                    }
                    // Status "0" with the shared success message. Detail is set only on this
                    // branch, so callers find it unset whenever no rows came back.
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objFileFolders.Result = getAllResponse(arrResponse);
                    objFileFolders.Detail = objlistFileFolderDetails;
                }
                else
                {
                    // An empty result is reported as status "1" with the blank-data message, not
                    // as success with an empty list.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    objFileFolders.Result = getAllResponse(arrResponse);
                }
                return objFileFolders;
            }
            catch (Exception ex)
            {
                // Any exception from the query, the row mapping or dynamic evaluation ends here.
                // Its message is appended to the common prefix and returned as status "1" instead
                // of propagating to the client.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objFileFolders.Result = getAllResponse(arrResponse);
                return objFileFolders;
            }
            finally
            {
                // Runs on every exit path: getReturnResponse maps the request's "Format" query
                // parameter to the outgoing response format. It depends on a current
                // WebOperationContext with a UriTemplate match.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// This function will return file or folder details based on FFID and logged in user
        /// </summary>
        /// <param name="TokenID">Token : Actual Token passed while login.</param>
        /// <param name="FFID">File or Folder ID : FFID passed while in Folder Details or Search</param>
        /// <returns>Return file or folder details based on FFID.</returns>
        public FileFolders DV_GetInfo(string TokenID, string FFID)
        {
            // Returns the detail record of one file or folder for the token's user: header fields
            // from the first table of the result and its index values from the second.
            FileFolders objFileFolders = new FileFolders();
            DataSet ds = new DataSet();
            try
            {
                if (cacheExist(TokenID) == false)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objFileFolders.Result = getAllResponse(arrResponse);
                    return objFileFolders;
                }
                else
                {
                    // Checked only after the token passes; a null or empty FFID returns status "1"
                    // without reaching the database.
                    if (string.IsNullOrEmpty(FFID))
                    {
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("No FFID passed");
                        objFileFolders.Result = getAllResponse(arrResponse);
                        return objFileFolders;
                    }
                }
                // The user ID is taken from the token, not from the caller, and is sent as UID
                // alongside the FFID.
                string strUserName = GetUserID(TokenID);
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add(4);
                arrParam.Add("FFID");
                arrValue.Add(FFID);
                arrParam.Add("UID");
                arrValue.Add(strUserName);
                // The method reads Tables[0] and Tables[1], so a result with fewer than two tables
                // throws and is reported through the catch block.
                ds = (DataSet)ExecuteStoreProcedureDV_Mobile_All(arrParam, arrValue, "DS");
                if (ds.Tables[0].Rows.Count > 0)
                {
                    List<FileFolderDetails> objlistFileFolderDetails = new List<FileFolderDetails>();
                    FileFolderDetails objFileFolderDetails = new FileFolderDetails();
                    // Only the first row of table 0 is used; extra rows are ignored, so on success
                    // the Detail list always has exactly one entry.
                    DataRow dr = ds.Tables[0].Rows[0];
                    objFileFolderDetails.FlagID = dr["FLAGID"].ToString();
                    objFileFolderDetails.FlagName = dr["FLGNAME"].ToString();
                    objFileFolderDetails.SecName = dr["SECTIONNAME"].ToString();
                    objFileFolderDetails.ProfileID = dr["PROFID"].ToString();
                    objFileFolderDetails.ProfileName = dr["PROFNAME"].ToString();
                    // FID is filled from the FFID column returned by the query, not from the
                    // argument.
                    objFileFolderDetails.FID = dr["FFID"].ToString();
                    objFileFolderDetails.Name = dr["FFNAME"].ToString();
                    objFileFolderDetails.Desc = dr["FDESC"].ToString();
                    objFileFolderDetails.DocType = dr["DOCTYPE"].ToString();
                    objFileFolderDetails.FileSize = dr["FSIZE"].ToString();
                    // Dates go through Convert.ToDateTime and ToShortDateString, so the text
                    // follows the server's current culture rather than a fixed pattern. A DBNull
                    // in CRDATE or MDDATE cannot be converted and sends the call to the catch
                    // block.
                    objFileFolderDetails.CreatedDate = Convert.ToDateTime(dr["CRDATE"]).ToShortDateString();
                    objFileFolderDetails.ModifiedDate = Convert.ToDateTime(dr["MDDATE"]).ToShortDateString();
                    objFileFolderDetails.Location = dr["LOCATION"].ToString();
                    objFileFolderDetails.Notes = dr["DOCNOTES"].ToString();
                    objFileFolderDetails.Favorite = dr["FAVORITE"].ToString();
                    objFileFolderDetails.VersionNo = dr["VERSIONS"].ToString();
                    objFileFolderDetails.DOCID = dr["DOCID"].ToString();

                    List<Property> objListProperty = new List<Property>();

                    // Each row of table 1 becomes one Property carrying its stored value; if that
                    // table is empty, Index is an empty list rather than null.
                    for (int i = 0; i < ds.Tables[1].Rows.Count; i++)
                    {
                        Property objProperty = new Property();
                        objProperty.Index = ds.Tables[1].Rows[i]["PROPERTYNAME"].ToString();
                        objProperty.IndexID = ds.Tables[1].Rows[i]["PROPERTYID"].ToString();
                        objProperty.Value = ds.Tables[1].Rows[i]["PROPERTYVALUE"].ToString();

                        objListProperty.Add(objProperty);
                    }

                    objFileFolderDetails.Index = objListProperty;

                    objlistFileFolderDetails.Add(objFileFolderDetails);

                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objFileFolders.Result = getAllResponse(arrResponse);
                    objFileFolders.Detail = objlistFileFolderDetails;
                }
                else
                {
                    // No row in table 0 for this FFID and user gives status "1" without Detail.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No file or folder found.");
                    objFileFolders.Result = getAllResponse(arrResponse);
                }
                return objFileFolders;
            }
            catch (Exception ex)
            {
                // Errors from the query, missing tables or the date conversions come back as
                // status "1" with the exception message appended.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objFileFolders.Result = getAllResponse(arrResponse);
                return objFileFolders;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion

        #region Flag
        /// <summary>
        /// This is flag assign function to file.
        /// </summary>
        /// <param name="objFlagAssign">All Parameters of Flag assign in JSON object</param>
        /// <returns>Returns success or failure</returns>
        public FileFolders DV_FlagAssign(clsSetMethod objFlagAssign)
        {
            // Assigns a flag to a file or folder through the JalraVex Flag component, after
            // checking the token and that the FFID exists.
            FileFolders objFileFolders = new FileFolders();
            // The JalraVex module's connection string is set from connStr before the Flag object
            // is created and used, so both point at the same connection as the rest of this class.
            JalraVex.mainmodule.ConnectionString = connStr;
            JalraVex.Flag objFlag = new JalraVex.Flag();
            try
            {
                // A null objFlagAssign makes this access throw; the catch block turns that into
                // status "1".
                if (cacheExist(objFlagAssign.TokenID) == false)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objFileFolders.Result = getAllResponse(arrResponse);
                    return objFileFolders;
                }
                // A result of "F" stops the call here with status "1"; any other return value lets
                // the assignment go ahead.
                if (FileFolderExist(objFlagAssign.FFID) == "F")
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No Such File/Folder Exists or Blank FFID Passed !");
                    objFileFolders.Result = getAllResponse(arrResponse);
                    return objFileFolders;
                }
                // Passes the AssignFlag operation, the FFID, the user ID taken from the token, the
                // note VNOTE and the flag ID converted to an integer. A FLAGID that cannot be
                // converted throws before the assignment and is reported by the catch block.
                // Success is reported whenever this call returns without throwing; any return
                // value it has is ignored.
                objFlag.Assign_Clear_Flag(JalraVex.FlagOperation.AssignFlag, objFlagAssign.FFID, GetUserID(objFlagAssign.TokenID), objFlagAssign.VNOTE, Convert.ToInt32(objFlagAssign.FLAGID));
                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                objFileFolders.Result = getAllResponse(arrResponse);
                return objFileFolders;
            }
            catch (Exception ex)
            {
                // Failures from the existence check, the conversion or the flag component all end
                // as status "1" with the exception text.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objFileFolders.Result = getAllResponse(arrResponse);
                return objFileFolders;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// This function will return list of all flags in Melranex.
        /// </summary>
        /// <param name="TokenID">Token : Actual Token passed while login.</param>
        /// <returns>Returns all flags in Melranex</returns>
        public Flag DV_GetFlagList(string TokenID)
        {
            // Lists every flag in FLAGMASTER sorted by name, each with a color code chosen from
            // its image ID.
            Flag objFlag = new Flag();
            try
            {
                if (cacheExist(TokenID) == false)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objFlag.Result = getAllResponse(arrResponse);
                    return objFlag;
                }

                // The connection is closed in the inner finally, so it is released whether the
                // query succeeds or throws; the outer catch then reports any error.
                DataTable dt = new DataTable();
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                try
                {
                    // UPPER(FLGNAME) in the ORDER BY makes the sort ignore letter case, so "alpha"
                    // and "Alpha" sort together.
                    dt = DB.cmdDataTable("SELECT FLAGID,FLGNAME,FLAGIMAGEID,FLGDESC  FROM FLAGMASTER ORDER BY UPPER(FLGNAME)");
                }
                finally
                {
                    DB.closeConnection();
                }
                if (dt.Rows.Count > 0)
                {
                    List<FlagList> objlistFlagList = new List<FlagList>();
                    for (int i = 0; i < dt.Rows.Count; i++)
                    {
                        FlagList objFlagList = new FlagList();
                        DataRow dr = dt.Rows[i];
                        // Values are copied as text; FlagImageID is also returned as is, next to
                        // the color code derived from it.
                        objFlagList.FlagID = dr["FLAGID"].ToString();
                        objFlagList.FlagName = dr["FLGNAME"].ToString();
                        objFlagList.FlagImageID = dr["FLAGIMAGEID"].ToString();
                        objFlagList.FlagDESC = dr["FLGDESC"].ToString();
                        // Each image ID from "-1" to "45" is compared as text in its own if block.
                        // The blocks are independent rather than else-if, so every row is tested
                        // against all of them, but because each literal differs at most one sets
                        // FlagColorCode. An ID outside the list, or a DBNull column, which becomes
                        // "", leaves FlagColorCode at whatever FlagList holds by default.
                        if (dr["FLAGIMAGEID"].ToString() == "-1")
                        {
                            objFlagList.FlagColorCode = "##BEC7D8";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "0")
                        {
                            objFlagList.FlagColorCode = "#00000F";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "1")
                        {
                            objFlagList.FlagColorCode = "#BEC7D8";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "2")
                        {
                            objFlagList.FlagColorCode = "#B9CED5";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "3")
                        {
                            objFlagList.FlagColorCode = "#829BEA";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "4")
                        {
                            objFlagList.FlagColorCode = "#488BFB";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "5")
                        {
                            objFlagList.FlagColorCode = "#3453DB";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "6")
                        {
                            objFlagList.FlagColorCode = "#6085C7";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "7")
                        {
                            objFlagList.FlagColorCode = "#60B5C7";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "8")
                        {
                            objFlagList.FlagColorCode = "#6EB5D4";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "9")
                        {
                            objFlagList.FlagColorCode = "#60C7B7";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "10")
                        {
                            objFlagList.FlagColorCode = "#7E0D27";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "11")
                        {
                            objFlagList.FlagColorCode = "#A2666E";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "12")
                        {
                            objFlagList.FlagColorCode = " #531218";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "13")
                        {
                            objFlagList.FlagColorCode = "#B98D8A";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "14")
                        {
                            objFlagList.FlagColorCode = "#C5BB9F";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "15")
                        {
                            objFlagList.FlagColorCode = "#AB9103#0";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "16")
                        {
                            objFlagList.FlagColorCode = "#D82124";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "17")
                        {
                            objFlagList.FlagColorCode = "#040404#0";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "18")
                        {
                            objFlagList.FlagColorCode = "#6684BD#0";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "19")
                        {
                            objFlagList.FlagColorCode = "#5E4A3C#0";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "20")
                        {
                            objFlagList.FlagColorCode = "#BB9269#0";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "21")
                        {
                            objFlagList.FlagColorCode = "#4F6D04#0";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "22")
                        {
                            objFlagList.FlagColorCode = "#959692#0";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "23")
                        {
                            objFlagList.FlagColorCode = "#F4772D#0";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "24")
                        {
                            objFlagList.FlagColorCode = "#CC0300#0";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "25")
                        {
                            objFlagList.FlagColorCode = "#9C6069#0";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "26")
                        {
                            // IDs "17" and "26" map to the same string, so flags with these two
                            // image IDs come back with identical color codes.
                            objFlagList.FlagColorCode = "#040404#0";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "27")
                        {
                            objFlagList.FlagColorCode = "#005D00";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "28")
                        {
                            objFlagList.FlagColorCode = "#2D902D";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "29")
                        {
                            objFlagList.FlagColorCode = "#72DF79";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "30")
                        {
                            objFlagList.FlagColorCode = "#83DA3D";
                        }

                        if (dr["FLAGIMAGEID"].ToString() == "31")
                        {
                            objFlagList.FlagColorCode = "#9FC5BA";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "32")
                        {
                            objFlagList.FlagColorCode = "#B4C29A";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "33")
                        {
                            objFlagList.FlagColorCode = "#646464";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "34")
                        {
                            objFlagList.FlagColorCode = "#AEAFAE";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "35")
                        {
                            objFlagList.FlagColorCode = "#E84610";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "36")
                        {
                            objFlagList.FlagColorCode = "#6760C7";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "37")
                        {
                            objFlagList.FlagColorCode = "#9C9AC2";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "38")
                        {
                            objFlagList.FlagColorCode = "#9AAAC2";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "39")
                        {
                            objFlagList.FlagColorCode = "#875EB0";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "40")
                        {
                            objFlagList.FlagColorCode = "#B56ED4";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "41")
                        {
                            objFlagList.FlagColorCode = "#C59FBB";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "42")
                        {
                            objFlagList.FlagColorCode = "#C76062";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "43")
                        {
                            objFlagList.FlagColorCode = "#D56926";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "44")
                        {
                            objFlagList.FlagColorCode = "#E19D7B";
                        }
                        if (dr["FLAGIMAGEID"].ToString() == "45")
                        {
                            objFlagList.FlagColorCode = "#E5BD80";
                        }

                        // Every row is added, including those whose image ID matched no color.
                        objlistFlagList.Add(objFlagList);
                    }

                    // Status "0" with the flag list; FlagDetail is set only here.
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objFlag.Result = getAllResponse(arrResponse);
                    objFlag.FlagDetail = objlistFlagList;
                }
                else
                {
                    // An empty FLAGMASTER still returns status "0", with a no-flags message and
                    // FlagDetail left unset. The other methods in this class return "1" for an
                    // empty result.
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add("No Flags Are Avilable !");
                    objFlag.Result = getAllResponse(arrResponse);
                }
                return objFlag;
            }
            catch (Exception ex)
            {
                // Query or mapping errors end as status "1" with the exception text.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objFlag.Result = getAllResponse(arrResponse);
                return objFlag;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion

        #region File & Folder Version
        /// <summary>
        /// This function will return whether the flag of file or folder requires a version note, based on FFID.
        /// </summary>
        /// <param name="TokenID">Token : Actual Token passed while login.</param>
        /// <param name="FFID">File or Folder ID : FFID passed while in Folder Details or Search</param>
        /// <returns>Returns success if a version note is required.</returns>
        public FileFolders DV_FlagVersion(string TokenID, string FFID)
        {
            // Tells the client whether the flag on a file or folder requires a version note:
            // status "0" when it does, "2" when it does not and "1" for errors.
            FileFolders objFileFolders = new FileFolders();
            try
            {
                if (cacheExist(TokenID) == false)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objFileFolders.Result = getAllResponse(arrResponse);
                    return objFileFolders;
                }

                // Existence is checked with FileFolderExist before the database function is
                // called; "F" ends the call with status "1".
                if (FileFolderExist(FFID) == "F")
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No Such File/Folder Does Not Exists or FFID not Passed !");
                    objFileFolders.Result = getAllResponse(arrResponse);
                    return objFileFolders;
                }
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                object fileVer = null;
                try
                {
                    // The FFID is placed inside a quoted literal in the SQL text with every single
                    // quote doubled, and a null FFID becomes an empty string. The single value
                    // returned by ISFLAGMAINTAINVERSION lands in fileVer.
                    fileVer = DB.cmdExecuteScalar("SELECT DBO.ISFLAGMAINTAINVERSION('" + (FFID ?? "").Replace("'", "''") + "')", false);
                }
                finally
                {
                    DB.closeConnection();
                }

                // The result is compared as text with "True", which is what a .NET bool true gives
                // from ToString. Any other text, including "False" or the empty text of DBNull,
                // leads to status "2".
                if (fileVer.ToString() == "True")
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objFileFolders.Result = getAllResponse(arrResponse);
                    return objFileFolders;
                }
                else
                {
                    // Status "2" is a normal, non-error answer meaning no version note is needed,
                    // so clients must tell it apart from "1".
                    arrResponse = new ArrayList();
                    arrResponse.Add("2");
                    arrResponse.Add("No Require Version note !");
                    objFileFolders.Result = getAllResponse(arrResponse);
                    return objFileFolders;
                }
            }
            catch (Exception ex)
            {
                // Errors from the existence check, the database call or the text conversion come
                // back as status "1".
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objFileFolders.Result = getAllResponse(arrResponse);
                return objFileFolders;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// This function will return Version of file or folder based on FFID.
        /// </summary>
        /// <param name="TokenID">Token : Actual Token passed while login.</param>
        /// <param name="FFID">File or Folder ID : FFID passed while in Folder Details or Search</param>
        /// <returns>Return Version of file or folder based on FFID.</returns>
        public FileFolders DV_GetVersion(string TokenID, string FFID)
        {
            // Lists the stored versions of a file or folder, one FileFolderDetails per returned
            // row, carrying version number, size, date, note, owner, page count and saved
            // extension.
            FileFolders objFileFolders = new FileFolders();
            DataTable dt = new DataTable();
            try
            {
                if (cacheExist(TokenID) == false)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objFileFolders.Result = getAllResponse(arrResponse);
                    return objFileFolders;
                }
                else
                {
                    if (string.IsNullOrEmpty(FFID))
                    {
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("No FFID passed");
                        objFileFolders.Result = getAllResponse(arrResponse);
                        return objFileFolders;
                    }
                }
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                // Only FLAG 5 and FFID are sent; unlike DV_GetInfo no user ID is passed, so the
                // rows do not depend on the token's user.
                arrValue.Add(5);
                arrParam.Add("FFID");
                arrValue.Add(FFID);
                dt = (DataTable)ExecuteStoreProcedureDV_Mobile_All(arrParam, arrValue, "DT");
                if (dt.Rows.Count > 0)
                {
                    List<FileFolderDetails> objlistFileFolderDetails = new List<FileFolderDetails>();
                    for (int i = 0; i < dt.Rows.Count; i++)
                    {
                        FileFolderDetails objFileFolderDetails = new FileFolderDetails();
                        DataRow dr = dt.Rows[i];
                        // VersionID takes the FILEID column, so each version is identified by its
                        // own file ID rather than by the FFID passed in.
                        objFileFolderDetails.VersionID = dr["FILEID"].ToString();
                        objFileFolderDetails.VersionNo = dr["VERSION"].ToString();
                        objFileFolderDetails.VersionSize = dr["FILESIZE"].ToString();
                        // FILECREATEDATE is passed through ToString without the short-date
                        // formatting used in DV_GetInfo, so its text depends on the column type
                        // and the server culture.
                        objFileFolderDetails.VersionDate = dr["FILECREATEDATE"].ToString();
                        objFileFolderDetails.VersionNote = dr["VERSIONNOTE"].ToString();
                        objFileFolderDetails.VersionOwner = dr["USERID"].ToString();
                        objFileFolderDetails.VersionPages = dr["PAGECOUNT"].ToString();
                        objFileFolderDetails.VersionOwnerName = dr["USERNAME"].ToString();
                        objFileFolderDetails.Extension = dr["SAVEASEXTNAME"].ToString();
                        
                        objlistFileFolderDetails.Add(objFileFolderDetails);
                    }
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objFileFolders.Result = getAllResponse(arrResponse);
                    objFileFolders.Detail = objlistFileFolderDetails;
                }
                else
                {
                    // An FFID with no version rows reports "No file or folder found." with status
                    // "1".
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No file or folder found.");
                    objFileFolders.Result = getAllResponse(arrResponse);
                }
                return objFileFolders;
            }
            catch (Exception ex)
            {
                // Errors from the procedure call or a missing column come back as status "1" with
                // the exception message.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objFileFolders.Result = getAllResponse(arrResponse);
                return objFileFolders;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion

        #region FileRelation
        /// <summary>
        /// This function will return file relation of file or folder based on FFID.
        /// </summary>
        /// <param name="TokenID">Token : Actual Token passed while login.</param>
        /// <param name="FFID">File or Folder ID : FFID passed while in Folder Details or Search</param>
        /// <returns>Return related files and folders based on FFID.</returns>
        public FileFolders DV_GetFileRelation(string TokenID, string FFID)
        {
            // Returns the files and folders related to the given FFID through the GETALL
            // procedure, adding a short display name and an icon key for each.
            FileFolders objFileFolders = new FileFolders();
            DataTable dt = new DataTable();
            LoginDetails objLoginDetails = new LoginDetails();
            try
            {
                // A token that is cached but yields no login details is also rejected as invalid.
                if (cacheExist(TokenID) == false || GetLoginDetail(TokenID) == null)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objFileFolders.Result = getAllResponse(arrResponse);
                    return objFileFolders;
                }
                else
                {
                    if (string.IsNullOrEmpty(FFID))
                    {
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("No FFID passed");
                        objFileFolders.Result = getAllResponse(arrResponse);
                        return objFileFolders;
                    }
                }
                // All three names are added first and the values afterwards in the same order, so
                // INTID pairs with 5, FID with the FFID and UID with the user ID; reordering
                // either block would mismatch them.
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("INTID");
                arrParam.Add("FID");
                arrParam.Add("UID");

                // INTID 5 is the value given to GETALL for this request. The FLAG values used by
                // the other methods go through a different helper.
                arrValue.Add(5);
                arrValue.Add(FFID);

                objLoginDetails = GetLoginDetail(TokenID);
                if(objLoginDetails == null)
                    arrValue.Add("UR0001"); 
                else
                    arrValue.Add(objLoginDetails.UserId);
                
                // The connection opened here is closed in the inner finally whether the procedure
                // call succeeds or throws.
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                try
                {
                    dt = DB.storeProcedureDataTable("GETALL", arrParam, arrValue, null);
                }
                finally
                {
                    DB.closeConnection();
                }
                if (dt.Rows.Count > 0)
                {
                    List<FileFolderDetails> objlistFileFolderDetails = new List<FileFolderDetails>();
                    for (int i = 0; i < dt.Rows.Count; i++)
                    {
                        FileFolderDetails objFileFolderDetails = new FileFolderDetails();
                        DataRow dr = dt.Rows[i];
                        // RelationID holds the related item's own FFID, while Name keeps the full
                        // FNAME including any path part.
                        objFileFolderDetails.RelationID = dr["FFID"].ToString();
                        objFileFolderDetails.Name = dr["FNAME"].ToString();

                        // FName keeps only the part after the last backslash:
                        // "Contracts\Legal\Lease.docx" gives "Lease.docx". A name with no
                        // backslash is copied whole.
                        int intLastIndex = dr["FNAME"].ToString().LastIndexOf(@"\");

                        if (intLastIndex != -1)
                        {
                            objFileFolderDetails.FName = dr["FNAME"].ToString().Substring(intLastIndex + 1);
                        }
                        else
                        {
                            objFileFolderDetails.FName = dr["FNAME"].ToString();
                        }

                        objFileFolderDetails.RelationPath = dr["FPATH"].ToString();
                        
                        // IDs beginning with "FD" take the icon from the ICONID column; all other
                        // IDs derive the icon from the file name's extension.
                        if (dr["FFID"].ToString().StartsWith("FD"))
                        {
                            objFileFolderDetails.Icon = dr["ICONID"].ToString();
                        }
                        else
                        {
                            // The name is lowercased before the extension is taken, and the
                            // leading dot is then dropped, so "Lease.DOCX" gives "docx" and a name
                            // with no extension gives "". Path.GetExtension reads only the last
                            // path segment, so a dot in a folder part, as in "v1.2\notes", gives
                            // no extension.
                            string sExtension = Path.GetExtension(dr["FNAME"].ToString().ToLower());
                            if (sExtension == "")
                            {
                                objFileFolderDetails.Icon = "";
                            }
                            else
                            {
                                objFileFolderDetails.Icon = sExtension.Substring(1);
                            }
                        }
                        objlistFileFolderDetails.Add(objFileFolderDetails);
                    }
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objFileFolders.Result = getAllResponse(arrResponse);
                    objFileFolders.Detail = objlistFileFolderDetails;
                }
                else
                {
                    // No related rows gives status "1" and no Detail.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("No file or folder found.");
                    objFileFolders.Result = getAllResponse(arrResponse);
                }
                return objFileFolders;
            }
            catch (Exception ex)
            {
                // Errors from the procedure, the name parsing or the icon logic come back as
                // status "1" with the exception message.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objFileFolders.Result = getAllResponse(arrResponse);
                return objFileFolders;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion
    }
    #endregion
}
