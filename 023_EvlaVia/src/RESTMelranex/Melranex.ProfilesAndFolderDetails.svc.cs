/*
 * Serves the profile and folder-detail operations of the REST service and maps database rows into
 * response objects. Each endpoint checks the token with cacheExist, runs a query or stored
 * procedure through a fresh clsSQLDBOperation held in DB, and builds its Result by filling
 * arrResponse with a code ("0" success, "1" failure) plus a message and passing it to
 * getAllResponse. The folder lookups call ExecuteStoreProcedureFolderDetail with a FLAG value and
 * a "DS" or "DT" shape argument, while ExecuteStoreProcedureFileDetail and
 * fillListofDocumentDetail handle file rows. DB, arrParam, arrValue and arrResponse are members of
 * the partial class that each call reassigns. In every endpoint, a finally block sets the outgoing
 * format from the Format query parameter.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Web;
using System.ServiceModel.Activation;
using DBOperation;
using System.Collections;
using System.Data;
using EvlaVia;

namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        /// <summary>
        /// Runs API_FILEDETAIL with all 18 known parameters, every one sent as DBNull unless the
        /// caller supplies it. arrParameter and arrayValue are parallel lists: the value for
        /// arrParameter[k] must sit at arrayValue[k].
        /// </summary>
        public DataTable ExecuteStoreProcedureFileDetail(ArrayList arrParameter, ArrayList arrayValue = null)
        {
            // Created before the try so that any failure returns this empty table rather than
            // null.
            DataTable dt = new DataTable();
            // Records whether OpenConnection succeeded, so the catch closes the connection only
            // when one was actually opened.
            bool connOpened = false;
            try
            {
                // Declared as locals, these lists hide the class members of the same names that
                // the folder methods use. They are rebuilt on every call.
                ArrayList arrParam = new ArrayList();
                ArrayList arrValue = new ArrayList();
                // The order of these names must match the order of the DBNull entries added below,
                // because a name and its value are paired by index.
                arrParam.Add("FLAG");
                arrParam.Add("FILEID");
                arrParam.Add("FILENAME");
                arrParam.Add("OWNERNAME");
                arrParam.Add("CRDATE");
                arrParam.Add("MODDATE");
                arrParam.Add("ACCDATE");
                arrParam.Add("SIZE");
                arrParam.Add("USERID");
                arrParam.Add("PAGE");
                arrParam.Add("PROFILENAME");
                arrParam.Add("PROFILEID");
                arrParam.Add("EXT");
                arrParam.Add("AUDIT");
                arrParam.Add("PATH");
                arrParam.Add("FILEFLAG");
                arrParam.Add("SUBFOLDER");
                arrParam.Add("DAYS");
                // One DBNull per parameter name above; this count must stay at 18 or the value
                // lookup by index will go out of range.
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);
                arrValue.Add(DBNull.Value);
                // For each known parameter, the first matching caller entry wins and its value is
                // sent as a string. Caller names not in the list are ignored.
                for (int i = 0; i < arrParam.Count; i++)
                {
                    for (int iParam = 0; iParam < arrParameter.Count; iParam++)
                    {
                        // Equals(object, object) compares the values, so for strings the match is
                        // exact and case-sensitive: "fileid" never matches "FILEID". For example,
                        // arrParameter ["USERID", "FLAG"] with arrayValue ["U1", 5] sets
                        // arrValue[8] to "U1" and arrValue[0] to "5".
                        if (Equals(arrParameter[iParam], arrParam[i]))
                        {
                            // A value is only read when a name matches. If arrayValue is left at
                            // its null default, or is shorter than arrParameter, a match throws
                            // here and the catch returns the empty table.
                            arrValue[i] = arrayValue[iParam].ToString(); break;
                        }
                    }
                }
                // The connection is opened and closed per call. If the procedure throws,
                // the catch closes the connection and returns the empty table.
                DB = new clsSQLDBOperation(connStr);
                // DB is replaced with a new clsSQLDBOperation on each call, and connOpened is set
                // only after OpenConnection returns.
                DB.OpenConnection();
                connOpened = true;
                // The procedure always receives the complete list of 18 names, with unmatched ones
                // still DBNull.
                dt = DB.storeProcedureDataTable("API_FILEDETAIL", arrParam, arrValue);
                DB.closeConnection();
                return dt;
            }
            catch (Exception)
            {
                // If storeProcedureDataTable threw, dt is still the empty table created before the
                // try, and that table is what the caller receives.
                if (connOpened) DB.closeConnection();
                return dt;
            }
        }
        /// <summary>
        /// Builds FileDetail objects only for rows whose FILEID the token's user has LIST rights
        /// on. Rows without that right are left out, so an empty list can mean either no rows or no
        /// permitted rows.
        /// </summary>
        public List<FileDetail> fillListofDocumentDetail(DataTable dt, string TokenID, bool profileDetail = false)
        {
            try
            {
                // The token is not validated here; it is only mapped to a user id for the rights
                // test. Callers are expected to have checked it already.
                string UserID = GetUserID(TokenID);
                List<FileDetail> document = new List<FileDetail>();

                // Rows are visited in table order, so the output keeps the order of the permitted
                // rows.
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    DataRow dr = dt.Rows[i];
                    // Makes one rights lookup per row, so the cost of this method grows with the
                    // number of rows in dt.
                    if (Common.APIFileFolderRight(dr["FILEID"].ToString(), RIGHT.LIST, UserID))
                    {
                        FileDetail doc = new FileDetail();
                        // Each column read here must exist in dt. A missing column throws, and the
                        // whole call fails through the rethrow.
                        doc.FileID = dr["FILEID"].ToString();
                        doc.FolderID = dr["FOLDERID"].ToString();
                        doc.OwnerID = dr["OWNERID"].ToString();
                        doc.OwnerName = dr["USERNAME"].ToString();
                        doc.FileName = dr["FILENAME"].ToString();
                        doc.FileDesc = dr["FILEDESC"].ToString();
                        doc.CreateDate = dr["FILECREATEDDATE"].ToString();
                        doc.ModifyDate = dr["FILEMODIFIEDDATE"].ToString();
                        doc.AccessedDate = dr["FILEACCESSEDDATE"].ToString();
                        // FILESIZE must parse as a float. An empty or non-numeric value throws,
                        // and the whole list fails through the rethrow below.
                        doc.FileSize = float.Parse(dr["FILESIZE"].ToString());
                        // An empty CHECKOUTFLG counts as not checked out. Any other value must be
                        // "True" or "False" (case ignored), or Boolean.Parse throws.
                        doc.Checkout = !string.IsNullOrEmpty(dr["CHECKOUTFLG"].ToString()) && Boolean.Parse(dr["CHECKOUTFLG"].ToString());
                        doc.CheckoutBy = dr["CHECKOUTBY"].ToString();
                        doc.VersionOwner = dr["VERSIONOWNER"].ToString();
                        doc.Version = dr["VERSIONS"].ToString();
                        doc.Pages = dr["PAGECOUNT"].ToString();
                        // PROFID and PROFILENAME are read only when asked for, so callers whose
                        // result set lacks those columns must pass false.
                        if (profileDetail)
                        {
                            doc.ProfileID = dr["PROFID"].ToString();
                            doc.ProfileName = dr["PROFILENAME"].ToString();
                        }
                        doc.DocType = dr["DOCUMENTTYPE"].ToString();
                        doc.VersionOwnerName = dr["VERSIONOWNERNAME"].ToString();
                        doc.Location = dr["LOCATION"].ToString();
                        doc.FlagName = dr["FLGNAME"].ToString();
                        doc.ChkOutName = dr["CHKOUTNAME"].ToString();
                        doc.VNote = dr["VERSIONNOTE"].ToString();
                        document.Add(doc);
                    }
                }
                return document;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        public Documents fillDocumentDetail(DataRow dr, bool profileDetail = false, bool addresponse = false)
        {
            return null;
        }

        //IProfile 
        #region IProfile
        public List<Profile> GetAllProfiles(string TokenID)
        {
            // Records whether OpenConnection succeeded, so the catch closes the connection only
            // after a successful open.
            bool connOpened = false;
            try
            {
                // On an invalid token the message goes into the single placeholder item, because
                // this method returns a bare list with no Result envelope.
                if (!cacheExist(TokenID))
                {
                    List<Profile> obj3 = new List<Profile>();
                    Profile objprofile = new Profile();
                    obj3.Add(objprofile);
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    obj3[0].Response = "Invalid Token";
                    return obj3;
                }
                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                connOpened = true;
                // The query has no WHERE clause, so all profiles are returned. An empty table
                // gives an empty list, unlike ProfilesWhere, which adds a blank-data item.
                DataTable dt = DB.cmdDataTable("SELECT PROFILEID, PROFILENAME, PROFILEDESC FROM PROFILE");
                List<Profile> profile = new List<Profile>();
                foreach (DataRow dr in dt.Rows)
                {
                    Profile pro = new Profile();
                    pro.ProfileID = dr["PROFILEID"].ToString();
                    pro.ProfileName = dr["PROFILENAME"].ToString();
                    pro.ProfileDescr = dr["PROFILEDESC"].ToString();
                    profile.Add(pro);
                }
                // The connection is closed before the return. If mapping a row throws first, the
                // catch closes it instead.
                DB.closeConnection();
                return profile;
            }
            catch (Exception ex)
            {
                if (connOpened) DB.closeConnection();
                List<Profile> obj3 = new List<Profile>();
                Profile objprofile = new Profile();
                obj3.Add(objprofile);
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                // Because this method has no Result envelope, the error text goes into Response of
                // a single placeholder item. Callers can only tell this from a real profile by
                // that field.
                obj3[0].Response = common_exception_msg + ex.Message;
                return obj3;
            }
            finally
            {
                // Runs after the return value is fixed in the try or the catch, so the format is
                // also set for the invalid-token and error returns. A missing Format parameter
                // reaches getReturnResponse as null.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];

                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Extended profile list from PROF_GETALLPROFILES. Result is "0" with the success message
        /// on success and "1" with a message on a bad token or error; Detail is set only on
        /// success.
        /// </summary>
        public Profile_extended_data GetAllProfilesO(string TokenID)
        {
            // Created before the try so that every path returns this object. Detail stays unset on
            // every path except success.
            Profile_extended_data objp = new Profile_extended_data();
            bool connOpened = false;
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objp.Result = getAllResponse(arrResponse);

                    return objp;
                }
                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                connOpened = true;
                // PROF_GETALLPROFILES is called with empty name and value lists, so no parameters
                // are sent.
                DataTable dt = DB.storeProcedureDataTable("PROF_GETALLPROFILES", new ArrayList(), new ArrayList());
                List<Profile_extended> profile = new List<Profile_extended>();
                foreach (DataRow dr in dt.Rows)
                {
                    Profile_extended pro = new Profile_extended();
                    pro.ProfileID = dr["PROFILEID"].ToString();
                    pro.ProfileName = dr["PROFILENAME"].ToString();
                    pro.ProfileDescr = dr["PROFILEDESC"].ToString();

                    // Only the exact text "False" gives false. Any other value, including an empty
                    // or null column, is treated as true.
                    if (dr["ISEXTERNAL"].ToString() == "False")
                    {

                        pro.IsExternal = false;
                    }
                    else
                    {

                        pro.IsExternal = true;
                    }
                    // Same rule as ISEXTERNAL: anything but "False" means live.
                    if (dr["ISLIVE"].ToString() == "False")
                    {

                        pro.IsLive = false;
                    }
                    else
                    {

                        pro.IsLive = true;
                    }
                    // Auto naming counts as applied whenever FLNAME has any text; an empty or null
                    // column means not applied.
                    if (dr["FLNAME"].ToString() == "")
                    {

                        pro.IsAutoNamingApplied = false;
                    }
                    else
                    {

                        pro.IsAutoNamingApplied = true;
                    }
                    // Auto filling counts as applied whenever BASLOC has any text.
                    if (dr["BASLOC"].ToString() == "")
                    {

                        pro.IsAutoFillingApplied = false;
                    }
                    else
                    {

                        pro.IsAutoFillingApplied = true;
                    }
                    profile.Add(pro);
                }
                DB.closeConnection();
                // Reset right after closing, so an exception in the remaining lines does not make
                // the catch close a second time.
                connOpened = false;
                // Detail and Result are both filled only after all rows mapped. A parse or column
                // error in any row therefore drops every row.
                objp.Detail = profile;
                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                objp.Result = getAllResponse(arrResponse);
                return objp;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                if (connOpened) DB.closeConnection();
                objp.Result = getAllResponse(arrResponse);
                return objp;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];

                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Lists the field mappings of one profile. An unknown ProfileID gives a success result
        /// with an empty Detail list.
        /// </summary>
        public Profile_mappings_data GetProfileMappingInfo(string TokenID, string ProfileID)
        {
            // Created before the try but never filled; the mapping rows come from dtprofilemap.
            DataTable dt = new DataTable();

            Profile_mappings_data objp = new Profile_mappings_data();
            bool connOpened = false;
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objp.Result = getAllResponse(arrResponse);

                    return objp;
                }
                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                connOpened = true;
                // A null ProfileID is sent as an empty string, and each single quote is doubled so
                // the value stays inside the SQL string literal, e.g. O'Neil becomes O''Neil.
                DataTable dtprofilemap = DB.cmdDataTable("SELECT  PROFILEID, MAPPEDTO, FORMAT, MAPID, LOCKED, FORMATNAME FROM PROFILEPROPMAPPING WHERE PROFILEID='" + (ProfileID ?? string.Empty).Replace("'", "''") + "'");

                List<Profile_mappings> profile = new List<Profile_mappings>();
                foreach (DataRow drmap in dtprofilemap.Rows)
                {
                    Profile_mappings pro = new Profile_mappings();
                    pro.ProfileID = drmap["PROFILEID"].ToString();
                    pro.MappedTo = drmap["MAPPEDTO"].ToString();
                    pro.FormatName = drmap["FORMATNAME"].ToString();
                    pro.Format = drmap["FORMAT"].ToString();
                    pro.MapID = drmap["MAPID"].ToString();
                    // LOCKED must read as "True" or "False"; any other text throws and the call
                    // returns the error result.
                    pro.Locked = Convert.ToBoolean(drmap["LOCKED"].ToString());
                    profile.Add(pro);
                }

                DB.closeConnection();
                // Unlike the other endpoints in this file, this method disposes DB after closing
                // it, and so does its catch.
                DB.Dispose();
                // Reset so that an exception in the following lines does not make the catch close
                // and dispose DB again.
                connOpened = false;
                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                objp.Result = getAllResponse(arrResponse);
                // Result is set before Detail. Both are assigned before the return, so a caller
                // never sees success without the list.
                objp.Detail = profile;
                return objp;
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                if (connOpened) { DB.closeConnection(); DB.Dispose(); }

                objp.Result = getAllResponse(arrResponse);
                return objp;
            }

            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];

                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        #endregion

        //IFolderDetail
        #region IFolderDetail
        public Folders GetFolderDetailsByID(string TokenID, string FolderID)
        {
            // Created before the try so that every path returns it. Detail is assigned only on the
            // success branch.
            Folders objfolder = new Folders();
            DataSet ds = new DataSet();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objfolder.Result = getAllResponse(arrResponse);
                    return objfolder;
                }
                // An empty id is rejected before the rights check, so no lookup runs for it.
                if (string.IsNullOrEmpty(FolderID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid FolderID");
                    objfolder.Result = getAllResponse(arrResponse);
                    return objfolder;
                }
                string UserID = GetUserID(TokenID);
                // The LIST right is checked on FolderID before the query, so a caller without it
                // gets common_security_msg and no stored procedure runs.
                if (!Common.APIFileFolderRight(FolderID, RIGHT.LIST, UserID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    objfolder.Result = getAllResponse(arrResponse);
                    return objfolder;
                }
                // FLAG 1 selects the by-id query. Table 0 holds the folder rows and table 1 the
                // property name/value pairs.
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add(1);

                arrParam.Add("FOLDERID");
                arrValue.Add(FolderID);
                // The cast depends on the "DS" argument producing a DataSet. A null or non-DataSet
                // result fails in the cast or at ds.Tables and ends in the catch.
                ds = (DataSet)ExecuteStoreProcedureFolderDetail(arrParam, arrValue, "DS");
                // Only table 0 is tested. Whenever it has rows, table 1 must also exist, or
                // Tables[1] throws and the catch returns the error result.
                if (ds.Tables[0].Rows.Count > 0)
                {
                    List<FolderDetail> folder = new List<FolderDetail>();
                    for(int i =0;i< ds.Tables[0].Rows.Count;i++)
                    {
                        FolderDetail fol = new FolderDetail();
                        DataRow dr = ds.Tables[0].Rows[i];
                        fol.FolderID = dr["FOLDERID"].ToString();
                        fol.FolderName = dr["FOLDERNAME"].ToString();
                        fol.FolderHeaderID = dr["FOLDERHEADER"].ToString();
                        fol.FolderCrDate = dr["FOLDERCREATEDATE"].ToString();
                        fol.FolderDesc = dr["FOLDERDESC"].ToString();
                        fol.FolderModDate = dr["FOLDERMODIFIEDDATE"].ToString();
                        fol.FolderAccDate = dr["FOLDERACCESSEDDATE"].ToString();
                        fol.OwnerID = dr["OWNERID"].ToString();
                        fol.OwnerName = dr["USERNAME"].ToString();
                        fol.CheckoutBy = dr["CHECKOUTBY"].ToString();
                        // An empty CHECKOUTFLG gives false. Any other text must parse as "True" or
                        // "False" (case ignored), or Boolean.Parse throws.
                        fol.Checkout = !string.IsNullOrEmpty(dr["CHECKOUTFLG"].ToString()) && Boolean.Parse(dr["CHECKOUTFLG"].ToString());
                        // HASCHILD has no empty-value guard, unlike CHECKOUTFLG; it must hold
                        // "True" or "False" or the call returns the error result.
                        fol.Haschild = Boolean.Parse(dr["HASCHILD"].ToString());
                        fol.Notes = dr["NOTES"].ToString();
                        fol.Location = dr["LOCATION"].ToString();
                        fol.ProfileID = dr["PROFID"].ToString();
                        fol.ProfileName = dr["PROFILENAME"].ToString();
                        fol.FlagName = dr["FLGNAME"].ToString();
                        fol.ChkOutName = dr["CHKOUTNAME"].ToString();

                        List<Property> prop = new List<Property>();
                        // Every folder row receives the full property list from table 1;
                        // properties are not filtered per folder.
                        for (int j = 0; j < ds.Tables[1].Rows.Count; j++)
                        {
                            Property pro = new Property();
                            pro.Index = ds.Tables[1].Rows[j]["PROPERTYNAME"].ToString();
                            pro.Value = ds.Tables[1].Rows[j]["PROPERTYVALUE"].ToString();
                            prop.Add(pro);
                        }
                        fol.Index = prop;
                        folder.Add(fol);
                    }
                    // Success is reported only when table 0 had rows. No rows gives code "1" with
                    // blank_data_msg rather than success with an empty list.
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objfolder.Result = getAllResponse(arrResponse);
                    objfolder.Detail = folder;

                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    objfolder.Result = getAllResponse(arrResponse);
                }

                return objfolder;

            }
            catch (Exception ex)
            {
                // Any exception, including a parse failure part way through the loop, discards the
                // folders built so far. Detail stays unset and only the error Result is returned.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);

                objfolder.Result = getAllResponse(arrResponse);
                return objfolder;
            }
            finally
            {
                // Runs on every return path after the response object is chosen, so the format
                // follows the Format query parameter even for rejected calls.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];

                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        /// <summary>
        /// Looks up folders by path with FLAG 2. Rights can only be checked after the query,
        /// because the folder id comes from the result.
        /// </summary>
        public Folders GetFolderDetailsByLocation(string TokenID, string Location)
        {
            Folders objfolder = new Folders();
            DataSet ds = new DataSet();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objfolder.Result = getAllResponse(arrResponse);
                    return objfolder;
                }
                // A null or empty Location is rejected before any stored procedure call.
                if (string.IsNullOrEmpty(Location))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid Location");
                    objfolder.Result = getAllResponse(arrResponse);
                    return objfolder;
                }
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add(2);
                arrParam.Add("PATH");
                arrValue.Add(Location);
                ds = (DataSet)ExecuteStoreProcedureFolderDetail(arrParam, arrValue, "DS");
                if (ds.Tables[0].Rows.Count > 0)
                {
                    // The user id is resolved only when the path matched rows, so an unmatched
                    // path costs no rights lookup.
                    string UserID = GetUserID(TokenID);
                    // The LIST right is checked against the first returned row only. If it fails,
                    // no rows are returned.
                    if (!Common.APIFileFolderRight(ds.Tables[0].Rows[0]["FOLDERID"].ToString(), RIGHT.LIST, UserID))
                    {
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add(common_security_msg);
                        objfolder.Result = getAllResponse(arrResponse);
                        return objfolder;
                    }
                    List<FolderDetail> folder = new List<FolderDetail>();
                    for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                    {
                        FolderDetail fol = new FolderDetail();
                        DataRow dr = ds.Tables[0].Rows[i];
                        fol.FolderID = dr["FOLDERID"].ToString();
                        fol.FolderName = dr["FOLDERNAME"].ToString();
                        fol.FolderHeaderID = dr["FOLDERHEADER"].ToString();
                        fol.FolderCrDate = dr["FOLDERCREATEDATE"].ToString();
                        fol.FolderDesc = dr["FOLDERDESC"].ToString();
                        fol.FolderModDate = dr["FOLDERMODIFIEDDATE"].ToString();
                        fol.FolderAccDate = dr["FOLDERACCESSEDDATE"].ToString();
                        fol.OwnerID = dr["OWNERID"].ToString();
                        fol.OwnerName = dr["USERNAME"].ToString();
                        fol.CheckoutBy = dr["CHECKOUTBY"].ToString();
                        fol.Checkout = !string.IsNullOrEmpty(dr["CHECKOUTFLG"].ToString()) && Boolean.Parse(dr["CHECKOUTFLG"].ToString());
                        // Follows the same rules as GetFolderDetailsByID: CHECKOUTFLG may be
                        // empty, but HASCHILD must be "True" or "False" or the call fails with the
                        // error result.
                        fol.Haschild = Boolean.Parse(dr["HASCHILD"].ToString());
                        fol.Notes = dr["NOTES"].ToString();
                        fol.Location = dr["LOCATION"].ToString();
                        fol.ProfileID = dr["PROFID"].ToString();
                        fol.ProfileName = dr["PROFILENAME"].ToString();
                        fol.FlagName = dr["FLGNAME"].ToString();
                        fol.ChkOutName = dr["CHKOUTNAME"].ToString();

                        List<Property> prop = new List<Property>();
                        // As in the by-id lookup, every folder row gets the whole property list
                        // from table 1, so all rows share identical Index contents.
                        for (int j = 0; j < ds.Tables[1].Rows.Count; j++)
                        {
                            Property pro = new Property();
                            pro.Index = ds.Tables[1].Rows[j]["PROPERTYNAME"].ToString();
                            pro.Value = ds.Tables[1].Rows[j]["PROPERTYVALUE"].ToString();
                            prop.Add(pro);
                        }
                        fol.Index = prop;
                        folder.Add(fol);
                    }
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objfolder.Result = getAllResponse(arrResponse);
                    objfolder.Detail = folder;

                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    objfolder.Result = getAllResponse(arrResponse);
                }

                return objfolder;

            }
            catch (Exception ex)
            {
                // A failure anywhere, including inside the row loop, replaces any partial result
                // with code "1" and the exception message, and Detail stays unset.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);

                objfolder.Result = getAllResponse(arrResponse);
                return objfolder;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];

                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        /// <summary>
        /// Returns the profile data of a folder using FLAG 3. Here the tables are reversed: table 0
        /// holds the profile name and property pairs, and table 1 holds notes and flag rows.
        /// </summary>
        public Folders GetFolderProfile(string TokenID, string FolderID)
        {
            Folders objfolder = new Folders();
            DataSet ds = new DataSet();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objfolder.Result = getAllResponse(arrResponse);
                    return objfolder;
                }
                if (string.IsNullOrEmpty(FolderID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid FolderID");
                    objfolder.Result = getAllResponse(arrResponse);
                    return objfolder;
                }
                string UserID = GetUserID(TokenID);
                // The LIST right is checked on the given FolderID before the query, so
                // unauthorised callers get common_security_msg without a database call.
                if (!Common.APIFileFolderRight(FolderID, RIGHT.LIST, UserID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    objfolder.Result = getAllResponse(arrResponse);
                    return objfolder;
                }
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                // FLAG 3 sends the same FOLDERID parameter as FLAG 1, but the two tables in the
                // DataSet hold different data.
                arrValue.Add(3);
                arrParam.Add("FOLDERID");
                arrValue.Add(FolderID);
                ds = (DataSet)ExecuteStoreProcedureFolderDetail(arrParam, arrValue, "DS");
                // The presence test is on table 0, the property rows, so a folder whose profile
                // has no properties gets the blank-data result even if table 1 has rows.
                if (ds.Tables[0].Rows.Count > 0)
                {

                    List<FolderDetail> folder = new List<FolderDetail>();
                    // One FolderDetail per table 1 row, each sharing the profile name from the
                    // first table 0 row and the same full property list.
                    for (int i = 0; i < ds.Tables[1].Rows.Count; i++)
                    {
                        FolderDetail fol = new FolderDetail();
                        DataRow dr = ds.Tables[1].Rows[i];
                        fol.Notes = dr["NOTES"].ToString();
                        fol.FlagName = dr["FLGNAME"].ToString();
                        // Only ProfileName, Notes, FlagName and Index are filled here. FolderID,
                        // dates, owner and the other fields keep their defaults.
                        fol.ProfileName = ds.Tables[0].Rows[0]["PROFILENAME"].ToString();
                        List<Property> prop = new List<Property>();
                        for (int j = 0; j < ds.Tables[0].Rows.Count; j++)
                        {
                            Property pro = new Property();
                            pro.Index = ds.Tables[0].Rows[j]["PROPERTYNAME"].ToString();
                            pro.Value = ds.Tables[0].Rows[j]["PROPERTYVALUE"].ToString();
                            prop.Add(pro);
                        }
                        fol.Index = prop;
                        folder.Add(fol);
                    }
                    // Success is reported whenever table 0 has rows. If table 1 is empty, the call
                    // still succeeds, but with an empty Detail list.
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objfolder.Result = getAllResponse(arrResponse);
                    objfolder.Detail = folder;

                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    objfolder.Result = getAllResponse(arrResponse);
                }

                return objfolder;

            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);

                // Parse or missing-column errors in either table end here with code "1", and
                // Detail is not assigned.
                objfolder.Result = getAllResponse(arrResponse);
                return objfolder;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];

                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        /// <summary>
        /// Finds folders by name using FLAG 6, returning a single DataTable instead of a DataSet.
        /// Per-folder rights are left to fillListofFolderDetail.
        /// </summary>
        public Folders GetFoldersByName(string TokenID, string FolderName)
        {
            Folders objfolder = new Folders();
            DataTable dt = new DataTable();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objfolder.Result = getAllResponse(arrResponse);
                    return objfolder;
                }
                // A null or empty FolderName is rejected before the stored procedure is called.
                if (string.IsNullOrEmpty(FolderName))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid FolderName");
                    objfolder.Result = getAllResponse(arrResponse);
                    return objfolder;
                }
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add(6);
                arrParam.Add("FOLDERNAME");
                arrValue.Add(FolderName);
                // The "DT" argument asks for a single DataTable, so the cast is to DataTable.
                // Unlike the by-id and profile lookups, no rights check runs before this query.
                dt = (DataTable)ExecuteStoreProcedureFolderDetail(arrParam, arrValue, "DT");
                // Result is set to success as soon as the query returns rows, before rights
                // filtering, so Detail may still end up empty.
                if (dt.Rows.Count > 0)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objfolder.Result = getAllResponse(arrResponse);
                    // If fillListofFolderDetail throws, the success Result set just above is
                    // overwritten by the catch with the error result, and Detail stays unset.
                    objfolder.Detail = fillListofFolderDetail(dt, TokenID, false);
                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    // No matching name gives code "1" with blank_data_msg, the same reply as the
                    // other folder lookups give for an empty result.
                    objfolder.Result = getAllResponse(arrResponse);
                }

                return objfolder;

            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);

                objfolder.Result = getAllResponse(arrResponse);
                // Any exception, from the stored procedure call, the cast or
                // fillListofFolderDetail, is reported as code "1" with the exception message
                // appended to common_exception_msg.
                return objfolder;
            }
            finally
            {
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];

                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion

    }
}
