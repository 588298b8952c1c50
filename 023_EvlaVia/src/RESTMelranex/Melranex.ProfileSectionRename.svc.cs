/*
 * Implements profile assignment, section setting and renaming of files and folders for the
 * Melranex REST service, plus the checks before folder creation. Each method returns an Upload
 * whose Result is built by getAllResponse from a two-item list: a code ("0" success, "1" failure)
 * and a message. Each method first checks the token with cacheExist, then the target or parent ID
 * with FileFolderExist (a result of "F" rejects it) and a required name; all but SetProfile_old
 * also check a right with Common.APIFileFolderRight. Writes go through
 * ExecuteStoreProcedurePostMethod with a FLAG value (4 profile, 5 section, 6 rename), using the
 * caller's user ID or "UR0001" when none is found. The methods share the instance fields arrParam,
 * arrValue, arrResponse, DB and ResponseFormat, and rebuild them on each call.
 */
using System;
using System.Collections;
using System.Linq;
using System.IO;
using DBOperation;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using System.Data.SqlClient;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.Security;
using System.Web.UI.WebControls.WebParts;
using System.Web.SessionState;
using System.Data;
using Newtonsoft.Json;
using EvlaVia;

namespace RESTMelranex
{
public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
{
    /// <summary>
    /// Assigns a profile by name to a file or folder with FLAG 4, with no rights check and no check
    /// that the profile is allowed; SetProfile makes the same FLAG 4 call only after both checks.
    /// </summary>
    public Upload SetProfile_old(clsSetMethod objSetProfile)
    {
        Upload objUpload = new Upload();

        DataTable dt = new DataTable();

        try
        {
            // A token not found by cacheExist ends the call here with InvalidTokenResponse, before
            // any database work.
            if (!this.cacheExist(objSetProfile.TokenID))
            {
                // arrResponse is an instance field shared with the other methods, so each return
                // path builds a new list rather than adding to an old one.
                arrResponse = new ArrayList();

                arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
                arrResponse.Add(InvalidTokenResponse);

                objUpload.Result = getAllResponse(arrResponse);

                return objUpload;
            }
            // FileFolderExist reports "F" for an ID it rejects; any other result lets the call go
            // on.
            if (this.FileFolderExist(objSetProfile.FFID) == "F")
            {
                arrResponse = new ArrayList();

                arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
                arrResponse.Add("Invalid ID");

                objUpload.Result = getAllResponse(arrResponse);

                return objUpload;
            }
            if (string.IsNullOrEmpty(objSetProfile.ProfileName))
            {
                arrResponse = new ArrayList();

                arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
                arrResponse.Add("Invalid profile name");

                objUpload.Result = getAllResponse(arrResponse);

                return objUpload;
            }

            // GetUserID can give null here; the UID value below then falls back to "UR0001".
            string USERID = GetUserID(objSetProfile.TokenID);

            // arrParam and arrValue are parallel lists: the n-th name pairs with the n-th value,
            // so the Add calls in both lists must stay in the same order.
            arrParam = new ArrayList();
            arrValue = new ArrayList();

            arrParam.Add("FLAG");
            arrParam.Add("FFID");
            arrParam.Add("PRONAME");
            arrParam.Add("UID");

            // FLAG 4 is the same value SetProfile sends for its profile assignment, so both
            // methods reach the same write.
            arrValue.Add(4);
            arrValue.Add(objSetProfile.FFID);
            arrValue.Add(objSetProfile.ProfileName);

            if (USERID == null)
                arrValue.Add("UR0001");                
            else
                arrValue.Add(USERID);

            this.ExecuteStoreProcedurePostMethod(arrParam, arrValue);

            // Success is reported only when ExecuteStoreProcedurePostMethod returns without
            // throwing; a throw becomes the failure response in the catch.
            arrResponse = new ArrayList();

            arrResponse.Add("0"); //(int)ResponseCode.Success
            arrResponse.Add(common_success_msg);

            objUpload.Result = getAllResponse(arrResponse);

            return objUpload;
        }
        catch (Exception ex)
        {
            // Any exception in the try, database errors included, becomes a "1" response whose
            // message is common_exception_msg followed by the exception text.
            arrResponse = new ArrayList();

            arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
            arrResponse.Add(common_exception_msg + ex.Message);

            objUpload.Result = getAllResponse(arrResponse);

            return objUpload;
        }
        finally
        {
            // Runs on every return path, early validation returns included, so the outgoing format
            // follows the request's Format query parameter; it reads WebOperationContext.Current,
            // which is set only while a web request is being served.
            ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];

            WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
        }
    }

    /// <summary>
    /// Sets a section name on a file or folder with FLAG 5, after checking the CREATEVERSION right
    /// and refusing IDs whose parent lookup returns an empty value or "-1".
    /// </summary>
    public Upload SetSection(clsSetMethod objSetSection)
    {
        Upload objUpload = new Upload();

        try
        {
            DataTable dt = new DataTable();

            if (!this.cacheExist(objSetSection.TokenID))
            {
                arrResponse = new ArrayList();

                arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
                arrResponse.Add(InvalidTokenResponse);

                objUpload.Result = getAllResponse(arrResponse);

                return objUpload;
            }
            if (this.FileFolderExist(objSetSection.FFID) == "F")
            {
                arrResponse = new ArrayList();

                arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
                arrResponse.Add("No such File/Folder exists or blank FFID passed");

                objUpload.Result = getAllResponse(arrResponse);

                return objUpload;
            }
            if (string.IsNullOrEmpty(objSetSection.SectionName))
            {
                arrResponse = new ArrayList();

                arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
                arrResponse.Add("Invalid or no SectionName passed");

                objUpload.Result = getAllResponse(arrResponse);

                return objUpload;
            }

            string USERID = GetUserID(objSetSection.TokenID);

            // The CREATEVERSION right on the target is required; a denial returns
            // common_security_msg with code "1".
            if (!Common.APIFileFolderRight(objSetSection.FFID, RIGHT.CREATEVERSION, USERID))
            {
                arrResponse = new ArrayList();

                arrResponse.Add("1");
                arrResponse.Add(common_security_msg);

                objUpload.Result = getAllResponse(arrResponse);

                return objUpload;
            }

            // This connection serves only the parent lookup and is closed on every path out of it:
            // in the inner catch before rethrowing, on the cabinet rejection, and before the
            // write.
            DB = new clsSQLDBOperation(connStr);
            DB.OpenConnection();

            string strcabid;
            try
            {
                // The FFID is put into the SQL text with single quotes doubled, so O'X is sent as
                // 'O''X', and a null FFID is sent as an empty string.
                strcabid = DB.cmdExecuteScalar("SELECT dbo.GETPARENTID('" + (objSetSection.FFID ?? "").Replace("'", "''") + "')", false).ToString();
            }
            catch
            {
                DB.closeConnection();
                // A bare throw keeps the original exception, so the outer catch reports its
                // message.
                throw;
            }

            // An empty or "-1" parent ID marks the target as a cabinet, and the section is
            // refused.
            if (string.IsNullOrEmpty(strcabid) || strcabid == "-1")
            {
                DB.closeConnection();
                arrResponse = new ArrayList();

                arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
                arrResponse.Add("Sections cannot be set on Cabinets");

                objUpload.Result = getAllResponse(arrResponse);

                return objUpload;
            }

            DB.closeConnection();

            arrParam = new ArrayList();
            arrValue = new ArrayList();

            arrParam.Add("FLAG");
            arrParam.Add("FFID");
            arrParam.Add("SECNAME");
            arrParam.Add("UID");

            // FLAG 5 pairs with the SECNAME parameter for the section write.
            arrValue.Add(5);
            arrValue.Add(objSetSection.FFID);
            arrValue.Add(objSetSection.SectionName);

            if (USERID == null)
                arrValue.Add("UR0001");                
            else
                arrValue.Add(USERID);

            this.ExecuteStoreProcedurePostMethod(arrParam, arrValue);

            arrResponse = new ArrayList();

            arrResponse.Add("0"); //(int)ResponseCode.Success
            arrResponse.Add(common_success_msg);

            objUpload.Result = getAllResponse(arrResponse);

            return objUpload;
        }
        catch (Exception ex)
        {
            arrResponse = new ArrayList();

            arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
            arrResponse.Add(common_exception_msg + ex.Message);

            objUpload.Result = getAllResponse(arrResponse);

            return objUpload;
        }
        finally
        {
            ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];

            WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
        }
    }

    /// <summary>
    /// Renames a file or folder with FLAG 6 and requires the OVERWRITEANDDELETE right; for files
    /// the stored extension is kept, so the caller passes only the base name.
    /// </summary>
    public Upload Rename(clsSetMethod objRename)
    {
        Upload objUpload = new Upload();
        LoginDetails objUser = new LoginDetails();

        try
        {
            DataTable dt = new DataTable();

            if (!this.cacheExist(objRename.TokenID))
            {
                arrResponse = new ArrayList();

                arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
                arrResponse.Add(InvalidTokenResponse);

                objUpload.Result = getAllResponse(arrResponse);

                return objUpload;
            }
            if (this.FileFolderExist(objRename.FFID) == "F")
            {
                arrResponse = new ArrayList();

                arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
                arrResponse.Add("No such File/Folder exists or blank FFID passed");

                objUpload.Result = getAllResponse(arrResponse);

                return objUpload;
            }
            // The emptiness check trims a copy, so a name of only spaces is refused, while the
            // value written later is NewName as passed, without trimming.
            if (string.IsNullOrEmpty((objRename.NewName ?? "").Trim()))
            {
                arrResponse = new ArrayList();

                arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
                arrResponse.Add("No NewName passed");

                objUpload.Result = getAllResponse(arrResponse);

                return objUpload;
            }

            // Checkstring takes its argument by ref, so it gets a copy and NewName itself is not
            // passed to it.
            string temp = objRename.NewName;

            // The second argument lists the forbidden characters: backslash, slash, colon,
            // asterisk, question mark, angle brackets, pipe and double quote. A name that
            // Checkstring flags, or that starts with a dot, is refused.
            if (Checkstring(ref temp, "\\/:*?<>|\"\"") || temp.StartsWith("."))
            {
                arrResponse = new ArrayList();

                arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
                arrResponse.Add("Invalid characters in name passed");

                objUpload.Result = getAllResponse(arrResponse);

                return objUpload;
            }

            string USERID = GetUserID(objRename.TokenID);

            if (!Common.APIFileFolderRight(objRename.FFID, RIGHT.OVERWRITEANDDELETE, USERID))
            {
                arrResponse = new ArrayList();

                arrResponse.Add("1");
                arrResponse.Add(common_security_msg);

                objUpload.Result = getAllResponse(arrResponse);

                return objUpload;
            }

            // This connection is used only to read the current file name and is closed on both
            // branches.
            DB = new clsSQLDBOperation(connStr);
            DB.OpenConnection();
            
            // IDs starting with "FL" are handled as files; any other ID is a folder, and NewName
            // stays as given.
            if (objRename.FFID.ToString().StartsWith("FL"))
            {
                // The stored name's extension is appended: NewName "report" with FILENAME
                // "draft.pdf" becomes "report.pdf". A stored name without an extension adds
                // nothing.
                objRename.NewName = objRename.NewName + Path.GetExtension(DB.cmdExecuteScalar("SELECT FILENAME FROM CONTAINER WHERE FILEID='" + objRename.FFID.Replace("'", "''") + "'", false).ToString());
                this.DB.closeConnection();
            }
            else
            {
                this.DB.closeConnection();
            }


            arrParam = new ArrayList();
            arrValue = new ArrayList();

            arrParam.Add("FLAG");
            arrParam.Add("FFID");
            arrParam.Add("NEWNAME");
            arrParam.Add("UID");

            arrValue.Add(6);
            arrValue.Add(objRename.FFID);
            arrValue.Add(objRename.NewName);

            // Here the UID comes from GetLoginDetail rather than GetUserID, and falls back to
            // "UR0001" when GetLoginDetail returns null.
            objUser = GetLoginDetail(objRename.TokenID);

            if (objUser == null)
                arrValue.Add("UR0001");                
            else
                arrValue.Add(objUser.UserId);

            this.ExecuteStoreProcedurePostMethod(arrParam, arrValue);

            arrResponse = new ArrayList();

            arrResponse.Add("0"); //(int)ResponseCode.Success
            arrResponse.Add(common_success_msg);

            objUpload.Result = getAllResponse(arrResponse);

            return objUpload;
        }
        catch (Exception ex)
        {
            arrResponse = new ArrayList();

            arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
            arrResponse.Add(common_exception_msg + ex.Message);

            objUpload.Result = getAllResponse(arrResponse);

            return objUpload;
        }
        finally
        {
            ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];

            WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
        }
    }

    /// <summary>
    /// Assigns a profile to a file or folder and, when IndexValues XML is supplied, writes its
    /// index values. The steps run in order: token, ID and CREATEVERSION checks; profile ID lookup
    /// by name; a FLAG 7 query for the profiles the target accepts; the FLAG 4 assignment; then XML
    /// parsing and the property write.
    /// </summary>
    public Upload SetProfile(clsSetMethod objSetProfile)
    {
        Upload objUpload = new Upload();

        string id;

        DataTable dt = new DataTable();

        Upload objUploadOut = new Upload();

        #region addnewindex

        DataTable dtadd = new DataTable();

        // strbaseproperty and strbasevalue grow as matching lists, each entry followed by
        // strProfile_Sep; blnEmptyData stays true until at least one value is matched.
        string strbaseproperty = "";
        string strbasevalue = "";

        bool blnEmptyData = true;

        #endregion addnewindex

        LoginDetails objUser = new LoginDetails();

        try
        {
            DataTable dtTest = new DataTable();

            if (!this.cacheExist(objSetProfile.TokenID))
            {
                arrResponse = new ArrayList();

                arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
                arrResponse.Add(InvalidTokenResponse);

                objUpload.Result = getAllResponse(arrResponse);
                return objUpload;
            }

            if (this.FileFolderExist(objSetProfile.FFID) == "F")
            {
                arrResponse = new ArrayList();

                arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
                arrResponse.Add("No such File/Folder exists or blank FFID passed");

                objUpload.Result = getAllResponse(arrResponse);
                return objUpload;
            }

            string USERID = GetUserID(objSetProfile.TokenID);

            if (!Common.APIFileFolderRight(objSetProfile.FFID, RIGHT.CREATEVERSION, USERID))
            {
                arrResponse = new ArrayList();

                arrResponse.Add("1");
                arrResponse.Add(common_security_msg);

                objUpload.Result = getAllResponse(arrResponse);
                return objUpload;
            }

            // get profileid
            if (!string.IsNullOrEmpty(objSetProfile.ProfileName))
            {
                // The connection opened here stays open for the FLAG 7 query below; it is closed
                // either on the rejection or just before the FLAG 4 write.
                this.DB = new clsSQLDBOperation(connStr);
                this.DB.OpenConnection();
                // The profile name goes into the SQL text with single quotes doubled; the returned
                // ID is kept as text in id for the allowed-profile filter and the property write.
                id = this.DB.cmdExecuteScalar("SELECT DBO.GETPROFILEBYNAME('" + objSetProfile.ProfileName.Replace("'", "''") + "')", false).ToString();
            }
            else
            {
                arrResponse = new ArrayList();

                arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
                arrResponse.Add("No such profile exists");

                objUpload.Result = getAllResponse(arrResponse);
                return objUpload;
            }

            // set profile on the file/folder
            arrParam = new ArrayList();
            arrValue = new ArrayList();

            // FLAG 7 sends every other field as DBNull and returns rows with a PROFILEID column;
            // this call runs API_POSTVALUES directly on the open DB rather than through
            // ExecuteStoreProcedurePostMethod.
            arrParam.Add("FLAG");
            arrParam.Add("FFID");
            arrParam.Add("FLGNAME");
            arrParam.Add("DESCR");
            arrParam.Add("NOTES");
            arrParam.Add("PRONAME");
            arrParam.Add("SECNAME");
            arrParam.Add("NEWNAME");
            arrParam.Add("RETURN");
            arrParam.Add("UID");

            arrValue.Add(7);
            arrValue.Add(objSetProfile.FFID);
            arrValue.Add(System.DBNull.Value);
            arrValue.Add(System.DBNull.Value);
            arrValue.Add(System.DBNull.Value);
            arrValue.Add(System.DBNull.Value);
            arrValue.Add(System.DBNull.Value);
            arrValue.Add(System.DBNull.Value);
            arrValue.Add(System.DBNull.Value);

            if (USERID == null)
                arrValue.Add("UR0001");
            else
                arrValue.Add(USERID);

            // to check profile is allowed on that file/folder
            if (new System.Data.DataView(this.DB.storeProcedureDataTable("API_POSTVALUES", arrParam, arrValue), "PROFILEID = '" + id + "'", "PROFILEID", DataViewRowState.CurrentRows).Count == 0)
            {
                this.DB.closeConnection();
                arrResponse = new ArrayList();

                arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
                arrResponse.Add("The passed profile is not allowed on specified file/folder");

                objUpload.Result = getAllResponse(arrResponse);
                return objUpload;
            }

            // The FLAG 4 assignment runs only after the allowed check passes; it is the same call
            // SetProfile_old makes.
            arrParam = new ArrayList();
            arrValue = new ArrayList();

            arrParam.Add("FLAG");
            arrParam.Add("FFID");
            arrParam.Add("PRONAME");
            arrParam.Add("UID");

            arrValue.Add(4);
            arrValue.Add(objSetProfile.FFID);
            arrValue.Add(objSetProfile.ProfileName);

            if (USERID == null)
                arrValue.Add("UR0001");
            else
                arrValue.Add(USERID);

            // the post method puts a connection of its own into this.DB
            this.DB.closeConnection();

            this.ExecuteStoreProcedurePostMethod(arrParam, arrValue);

            // Without IndexValues the call ends here with success: the profile is assigned and no
            // properties are touched.
            if (string.IsNullOrEmpty(objSetProfile.IndexValues))
            {
                arrResponse = new ArrayList();

                arrResponse.Add("0"); //(int)ResponseCode.Success
                arrResponse.Add(common_success_msg);

                objUpload.Result = getAllResponse(arrResponse);
                return objUpload;
            }

            // GETALL takes INTID, FID and UID and runs on this.DB as left by
            // ExecuteStoreProcedurePostMethod; dt then holds the PROPERTYNAME and PROPERTYID rows
            // used for matching against the XML.
            arrParam = new ArrayList();
            arrValue = new ArrayList();

            arrParam.Add("INTID");
            arrParam.Add("FID");
            arrParam.Add("UID");

            arrValue.Add(3); // FETCH ALL THE INDEX FOR A FILE ALONG WITH IT'S PROPERTIES INFORMATION
            arrValue.Add(objSetProfile.FFID);

            objUser = GetLoginDetail(objSetProfile.TokenID);

            if (objUser == null)
                arrValue.Add("UR0001");
            else
                arrValue.Add(objUser.UserId);

            dt = this.DB.storeProcedureDataTable("GETALL", arrParam, arrValue);

            this.DB.closeConnection();

            // Malformed XML throws here and the catch reports it, but the profile has already been
            // assigned by then.
            System.Xml.Linq.XDocument xmldoc = System.Xml.Linq.XDocument.Parse(objSetProfile.IndexValues);

            System.Data.DataSet dtDataSet = new System.Data.DataSet();

            // ReadXml infers tables from the XML: a flat list of Index and IndexValue elements
            // gives one table, while index elements with nested value lists give a parent and a
            // child table linked by an Indexes_Id column.
            dtDataSet.ReadXml(xmldoc.CreateReader());

            // The table count picks the format: 1 for one value per index, 2 for several values
            // per index, and any other count is refused.
            switch (dtDataSet.Tables.Count)
            {
                case 1:

                    // Every XML row is compared with every dt row; names match case-insensitively,
                    // empty values are skipped, and one pair is appended for each matching dt row.
                    for (int i = 0; i <= dtDataSet.Tables[0].Rows.Count - 1; i++)
                    {
                        for (int j = 0; j <= dt.Rows.Count - 1; j++)
                        {
                            if (dtDataSet.Tables[0].Rows[i]["Index"].ToString().ToUpper() == dt.Rows[j]["PROPERTYNAME"].ToString().ToUpper() && !string.IsNullOrEmpty(dtDataSet.Tables[0].Rows[i]["IndexValue"].ToString()))
                            {
                                // Example: writing strProfile_Sep as S, Title=A matched to
                                // PROPERTYID 11 and Year=2020 matched to 12 give strbaseproperty
                                // "11S12S" and strbasevalue "AS2020S".
                                if (strbaseproperty == "")
                                    strbaseproperty = dt.Rows[j]["PROPERTYID"].ToString() + strProfile_Sep;
                                else
                                    strbaseproperty = strbaseproperty + dt.Rows[j]["PROPERTYID"].ToString() + strProfile_Sep;

                                if (strbasevalue == "")
                                    strbasevalue = dtDataSet.Tables[0].Rows[i]["IndexValue"].ToString() + strProfile_Sep;
                                else
                                    strbasevalue = strbasevalue + dtDataSet.Tables[0].Rows[i]["IndexValue"].ToString() + strProfile_Sep;

                                blnEmptyData = false;
                            }
                        }
                    }

                    // The property write takes PROPERTYID, PROPERTYVALUE, FILEID and PROFILEID in
                    // this order, with USERID added last, matching the order of the values.
                    arrParam = new ArrayList();
                    arrValue = new ArrayList();

                    arrParam.Add("PROPERTYID");
                    arrParam.Add("PROPERTYVALUE");
                    arrParam.Add("FILEID");
                    arrParam.Add("PROFILEID");
                    arrValue.Add(strbaseproperty);
                    arrValue.Add(strbasevalue);
                    arrValue.Add(objSetProfile.FFID);
                    arrValue.Add(id);

                    arrParam.Add("USERID");

                    objUser = GetLoginDetail(objSetProfile.TokenID);

                    if (objUser == null)
                        arrValue.Add("UR0001");
                    else
                        arrValue.Add(objUser.UserId);

                    // DB is reopened on the same instance GETALL used and is closed right after
                    // the write.
                    DB.OpenConnection();

                    // With no matched values, only the profile column is set directly: in
                    // CONTAINER for "FL" IDs and in FOLDERSTRUCTURE for any other ID.
                    if (blnEmptyData)
                    {
                        if (objSetProfile.FFID.StartsWith("FL"))
                        {
                            string res = this.DB.cmdExecuteScalar("UPDATE CONTAINER SET PROFID = '" + id.Replace("'", "''") + "' WHERE FILEID = '" + objSetProfile.FFID.Replace("'", "''") + "'", false).ToString();
                        }
                        else
                        {
                            // to handle folders
                            string res = this.DB.cmdExecuteScalar("UPDATE FOLDERSTRUCTURE SET PROFID = '" + id.Replace("'", "''") + "' WHERE FOLDERID = '" + objSetProfile.FFID.Replace("'", "''") + "'", false).ToString();
                        }
                    }
                    else
                    {
                        // With at least one matched value, UPDATEFILEFOLDERPROPERTY receives both
                        // separator-joined lists together with the file and profile IDs.
                        this.DB.storeProcedureNonQuery("UPDATEFILEFOLDERPROPERTY", arrParam, arrValue);
                    }

                    DB.closeConnection();
                    break;

                case 2:

                    // ToTable(true, ...) keeps each PROPERTYNAME and PROPERTYID pair once, so a
                    // property listed on several dt rows matches only once here, unlike in the
                    // single-table case.
                    DataView view = new DataView(dt);
                    DataTable distincttable = view.ToTable(true, "PROPERTYNAME", "PROPERTYID");

                    DataTable dtProperty = new DataTable();

                    dtProperty.Columns.Add("PID");
                    dtProperty.Columns.Add("PNAME");
                    dtProperty.Columns.Add("PVAL");

                    for (int i = 0; i <= dtDataSet.Tables[0].Rows.Count - 1; i++)
                    {
                        for (int j = 0; j <= distincttable.Rows.Count - 1; j++)
                        {
                            // Names match case-sensitively here, and the child value rows are
                            // found through the parent row's Indexes_Id.
                            if (dtDataSet.Tables[0].Rows[i]["Index"].ToString() == distincttable.Rows[j]["PROPERTYNAME"].ToString())
                            {
                                // Each child row holds one value of that index; the filter text
                                // reads Indexes_Id=n for the parent row's key n.
                                DataRow[] dr = dtDataSet.Tables[1].Select("Indexes_Id=" + dtDataSet.Tables[0].Rows[i]["Indexes_Id"].ToString());

                                // One dtProperty row is added per value, so an index with values X
                                // and Y under PROPERTYID 11 gives two rows, both with PID 11.
                                for (int k = 0; k < dr.Length; k++)
                                {
                                    DataRow drprop = dtProperty.NewRow();

                                    drprop[0] = distincttable.Rows[j]["PROPERTYID"];
                                    drprop[1] = dtDataSet.Tables[0].Rows[i]["Index"];
                                    drprop[2] = dr[k]["IndexValue_Text"];

                                    dtProperty.Rows.Add(drprop);
                                }
                            }
                        }
                    }

                    // The rows are joined as in the single-table case: the X and Y example becomes
                    // "11S11S" and "XSYS".
                    for (int i = 0; i < dtProperty.Rows.Count; i++)
                    {
                        if (strbaseproperty == "")
                            strbaseproperty = dtProperty.Rows[i]["PID"].ToString() + strProfile_Sep;
                        else
                            strbaseproperty = strbaseproperty + dtProperty.Rows[i]["PID"].ToString() + strProfile_Sep;

                        if (strbasevalue == "")
                            strbasevalue = dtProperty.Rows[i]["PVAL"].ToString() + strProfile_Sep;
                        else
                            strbasevalue = strbasevalue + dtProperty.Rows[i]["PVAL"].ToString() + strProfile_Sep;

                        blnEmptyData = false;
                    }

                    arrParam = new ArrayList();
                    arrValue = new ArrayList();

                    arrParam.Add("PROPERTYID");
                    arrParam.Add("PROPERTYVALUE");
                    arrParam.Add("FILEID");
                    arrParam.Add("PROFILEID");
                    arrValue.Add(strbaseproperty);
                    arrValue.Add(strbasevalue);
                    arrValue.Add(objSetProfile.FFID);
                    arrValue.Add(id);

                    arrParam.Add("USERID");

                    objUser = GetLoginDetail(objSetProfile.TokenID);

                    if (objUser == null)
                        arrValue.Add("UR0001");
                    else
                        arrValue.Add(objUser.UserId);

                    // This is the same write as in the single-table case, and blnEmptyData again
                    // picks between the direct update and the stored procedure.
                    DB.OpenConnection();

                    if (blnEmptyData)
                    {
                        if (objSetProfile.FFID.StartsWith("FL"))
                        {
                            string res = this.DB.cmdExecuteScalar("UPDATE CONTAINER SET PROFID = '" + id.Replace("'", "''") + "' WHERE FILEID = '" + objSetProfile.FFID.Replace("'", "''") + "'", false).ToString();
                        }
                        else
                        {
                            string res = this.DB.cmdExecuteScalar("UPDATE FOLDERSTRUCTURE SET PROFID = '" + id.Replace("'", "''") + "' WHERE FOLDERID = '" + objSetProfile.FFID.Replace("'", "''") + "'", false).ToString();
                        }
                    }
                    else
                    {
                        this.DB.storeProcedureNonQuery("UPDATEFILEFOLDERPROPERTY", arrParam, arrValue);
                    }

                    DB.closeConnection();
                    break;

                // Zero tables, or more than two, end in a failure response, while the profile
                // assignment made above stays in place.
                default:

                    arrResponse = new ArrayList();

                    arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
                    arrResponse.Add("Invalid index format or name");

                    objUpload.Result = getAllResponse(arrResponse);
                    return objUpload;
            }

            arrResponse = new ArrayList();

            arrResponse.Add("0"); //(int)ResponseCode.Success
            arrResponse.Add(common_success_msg);

            objUpload.Result = getAllResponse(arrResponse);
            return objUpload;
        }
        catch (Exception ex)
        {
            arrResponse = new ArrayList();

            arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
            arrResponse.Add(common_exception_msg + ex.Message);

            objUpload.Result = getAllResponse(arrResponse);
            // DB is closed here when set, because several steps above can throw while a connection
            // is still open.
            if (this.DB != null)
                this.DB.closeConnection();
            return objUpload;
        }
        finally
        {
            ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];

            WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
        }
    }

    /// <summary>
    /// Checks a new folder name and its parent, requires the NEWFOLDER right on the parent and asks
    /// ISCABINETRESTRICTED about it. It has no try or finally, so exceptions reach the caller and
    /// the Format query parameter is not applied to its responses.
    /// </summary>
    public Upload CreateFolderPath(clsSetMethod objNewFolder)
    {
        Upload objUpload = new Upload();

        if (!this.cacheExist(objNewFolder.TokenID))
        {
            arrResponse = new ArrayList();

            arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
            arrResponse.Add(InvalidTokenResponse);

            objUpload.Result = getAllResponse(arrResponse);

            return objUpload;
        }
        // The name is checked before the parent, so a blank name is reported even when the parent
        // ID is also invalid.
        if (string.IsNullOrEmpty(objNewFolder.Name))
        {
            arrResponse = new ArrayList();

            arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
            arrResponse.Add("Folder Name cannot be blank");

            objUpload.Result = getAllResponse(arrResponse);

            return objUpload;
        }
        if (this.FileFolderExist(objNewFolder.ParentID) == "F")
        {
            arrResponse = new ArrayList();

            arrResponse.Add("1"); //(int)ResponseCode.InvalidSuccess
            arrResponse.Add("Invalid parent folder ID");

            objUpload.Result = getAllResponse(arrResponse);

            return objUpload;
        }

        string temp = objNewFolder.Name;

        // Same forbidden-character rule as Rename, but the leading-dot test reads Name directly
        // rather than the checked copy.
        if (Checkstring(ref temp, "\\/:*?<>|\"\"") || objNewFolder.Name.StartsWith("."))
        {
            arrResponse = new ArrayList();
            arrResponse.Add("1");
            arrResponse.Add("Invalid characters in name");

            objUpload.Result = getAllResponse(arrResponse);
            return objUpload;
        }

        string USERID = GetUserID(objNewFolder.TokenID);

        if (!Common.APIFileFolderRight(objNewFolder.ParentID, RIGHT.NEWFOLDER, USERID))
        {
            arrResponse = new ArrayList();

            arrResponse.Add("1");
            arrResponse.Add(common_security_msg);

            objUpload.Result = getAllResponse(arrResponse);
            return objUpload;
        }

        this.DB = new clsSQLDBOperation(connStr);
        this.DB.OpenConnection();

        // The scalar result is turned into text and compared with "True", so only a result whose
        // text is exactly True sets Restricted; a null ParentID is sent as an empty string.
        bool Restricted = this.DB.cmdExecuteScalar("SELECT DBO.ISCABINETRESTRICTED('" + (objNewFolder.ParentID ?? "").Replace("'", "''") + "')", false).ToString() == "True" ? true : false;

        this.DB.closeConnection();

        arrResponse = new ArrayList();

        arrResponse.Add("1");
        arrResponse.Add("New files/folders cannot be created directly under this cabinet due to 'Folder Template' restrictions set by your administrator.");

        objUpload.Result = getAllResponse(arrResponse);
        return objUpload;
    }
}
}
