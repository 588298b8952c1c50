/*
 * Creates a folder from a folder template for a web API request and reports the outcome as a
 * CommonReturn whose Result holds status "0" or "1" and a message. The request is checked in turn
 * for token, name, parent, template, characters and the caller's new-folder right, then for an
 * undeleted sibling with the same trimmed name. The first top-level template row then drives a
 * long list of NEWFOLDER parameters: security, profile and audit ids taken from the template or
 * the parent, property order from the template settings, and profile index values parsed from the
 * request's XML. After NEWFOLDER returns the new id, the folder is linked to its template row,
 * given a restriction when the row has one, and passed with the template id to
 * InsertTemplateSubFolder. The class-level DB connection is opened for the work and closed on
 * every exit from the try, and the finally block sets the response format.
 */
using System;
using System.Xml.Linq;
using System.Data;
using System.Collections;
using System.ServiceModel.Activation;
using System.Web;
using System.Web.UI.WebControls;
using System.ServiceModel;
using System.ServiceModel.Web;
using System.Web.Security;
using System.Linq;
using System.Security.Principal;
using System.Drawing.Imaging;
using System.Web.UI.WebControls.WebParts;
using Newtonsoft.Json;
using GalbeRio;

namespace RESTMelranex
{
    #region REST API FOR MOBILE APP
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        #region ADD

        #region  ADD NEW FOLDER FROM TEMPLATE 
        /// <summary>
        /// On success ReturnClass carries the new folder's id. Validation stops at the first failed
        /// check, so a request with several problems reports only one of them.
        /// </summary>
        public CommonReturn NewFolderTemplate(clsSetMethod objNewFolder)
        {
            DataTable dtProperty;
            CommonDetailReturn CommonDetail_return;
            CommonReturn Common_return = new CommonReturn();

            dtProperty = new DataTable();
            Upload oFolderNew = new Upload();
            DataTable dtData = new DataTable();
            // strProfileIDs and strProfileValues are filled together, each entry followed by
            // strProfile_Sep, so the nth id pairs with the nth value.
            string strProfileId, strProfileIDs = "",strProfileValues="";
            // iCounter stays 0 unless API_POSTVALUES runs, so both an unknown profile name and one
            // the parent does not list end up clearing strProfileId.
            int iCounter = 0;
            // strSectionId uses "-1" to mean no section, and that value is sent as NULL for
            // SECTIONID.
            string strSectionId = "", str = "";
            LoginDetails objLogin = new LoginDetails();

            try
            {
                DataTable dtDetail = new DataTable();
                ArrayList arrfields;
                ArrayList arrValues;

                // Nothing else runs for an unknown token, and the user id used later for the
                // rights check and the UID parameters comes from this same token.
                if (!cacheExist(objNewFolder.TokenID))
                {
                    // arrResponse is a class-level field rebuilt for each reply: "1" marks a
                    // failure and the second entry is the message that getAllResponse turns into
                    // Result. Every early exit below follows this shape.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    Common_return.Result = getAllResponse(arrResponse);
                    return Common_return;
                }

                // Rejects a null or empty name before Name is dereferenced by StartsWith, Trim and
                // ToUpper below.
                if (string.IsNullOrEmpty(objNewFolder.Name))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Folder Name cannot be blank");
                    Common_return.Result = getAllResponse(arrResponse);
                    return Common_return;
                }
                // The two existence checks test different results of FileFolderExist: the parent
                // fails only on "F", the template only on an empty string.
                if (FileFolderExist(objNewFolder.ParentID) == "F")
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid parent folder ID");
                    Common_return.Result = getAllResponse(arrResponse);
                    return Common_return;
                }
                if (FileFolderExist(objNewFolder.FolderTemplateID) == "")
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid folder TemplateId");
                    Common_return.Result = getAllResponse(arrResponse);
                    return Common_return;
                }

                // Checkstring gets the copy in str by ref, so whatever it does to str leaves
                // objNewFolder.Name untouched; names beginning with a dot are refused too.
                str = objNewFolder.Name;
                if (Checkstring(ref str, "\\/:*?<>|\"\"") == true || objNewFolder.Name.StartsWith("."))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid characters in name");
                    Common_return.Result = getAllResponse(arrResponse);
                    return Common_return;
                }
                // This user id feeds the right check, both UID parameters, and
                // InsertTemplateSubFolder.
                string olduserid = GetUserID(objNewFolder.TokenID);

                // The NEWFOLDER right is checked against the parent folder, not the template.
                if (EvlaVia.Common.APIFileFolderRight(objNewFolder.ParentID, EvlaVia.RIGHT.NEWFOLDER, olduserid) == false)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    Common_return.Result = getAllResponse(arrResponse);
                    return Common_return;
                }


                // From here the class-level DB connection is open; each return inside the try
                // closes it, and the catch closes it when a call throws.
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();

                string strSQL = "";
                // Sibling names are compared case-insensitively after trimming, deleted folders
                // are ignored, and an empty ParentID matches root folders through IS NULL.
                // Example: Name " Reports " under parent P1 yields UPPER(FOLDERNAME) = 'REPORTS'
                // AND FOLDERHEADER = 'P1', and O'Neil is sent as 'O''NEIL'.
                strSQL = "SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE UPPER(FOLDERNAME) = '" + objNewFolder.Name.Trim().ToUpper().Replace("'", "''") + "' AND FOLDERHEADER  " + ((objNewFolder.ParentID == "") ? " IS NULL" : " = '" + objNewFolder.ParentID.Replace("'", "''") + "'") + " AND FOLDERDELETEFLAG <> 'Y'";
                if (Convert.ToInt32(DB.cmdExecuteScalar(strSQL)) > 0)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    // The message wraps the trimmed name between two text lookups; the connection
                    // is closed here because this return leaves before the end of the try.
                    arrResponse.Add(EvlaVia.Common.GetMessage("A23") + " " + objNewFolder.Name.Trim() + " " + EvlaVia.Common.GetMessage("A7"));
                    Common_return.Result = getAllResponse(arrResponse);
                    DB.closeConnection();
                    return Common_return;
                }

                // Only the template's top-level rows are read (FOLDERHEADER IS NULL);
                // InsertTemplateSubFolder later receives the chosen row's FILEFOLDERID.
                strSQL = "SELECT * FROM FOLDERTEMPLATESTRUCTURE WHERE FTID ='" + (objNewFolder.FolderTemplateID ?? "").Replace("'", "''") + "' AND FOLDERHEADER IS NULL";
                dtData = DB.cmdDataTable(strSQL);

                // dtParentFolder stays null unless an apply-parent flag is set, and it is read
                // only under those same flags.
                DataTable dtProps = null, dtParentFolder = null;

                // These lists describe stored procedure parameters by position: name, value, a
                // marker in arrVal, SQL type and size, while arrOutput receives returned values.
                // Each parameter adds one entry to all five input lists, so one missed Add shifts
                // every later parameter out of place.
                arrfields = new ArrayList();
                arrValues = new ArrayList();
                ArrayList arrOutput = new ArrayList();
                ArrayList arrVal = new ArrayList();
                ArrayList arrType = new ArrayList();
                ArrayList arrSize = new ArrayList();

                // Each pass builds and runs a full folder creation, but the body ends in return,
                // so only the first top-level template row is ever used.
                for (int i = 0; i <= dtData.Rows.Count - 1; i++)
                {
                    // OPERATION and FOLDER_STATUS are fixed strings here, and SRCFID is NULL.
                    arrfields.Add("OPERATION");
                    arrValues.Add("IMPORT");

                    arrVal.Add(1);
                    arrType.Add(SqlDbType.VarChar);
                    arrSize.Add(10);

                    arrfields.Add("FOLDER_STATUS");
                    arrValues.Add("NEWFOLDER");

                    arrVal.Add(1);
                    arrType.Add(SqlDbType.VarChar);
                    arrSize.Add(10);

                    arrfields.Add("SRCFID");
                    arrValues.Add(System.DBNull.Value);

                    arrVal.Add(1);
                    arrType.Add(SqlDbType.Char);
                    arrSize.Add(10);

                    arrfields.Add("UID");
                    arrValues.Add(olduserid);

                    arrVal.Add(1);
                    arrType.Add(SqlDbType.Char);
                    arrSize.Add(6);

                    // An empty ParentID goes as NULL for FHEAD, matching the IS NULL form of the
                    // duplicate check.
                    arrfields.Add("FHEAD");
                    if (objNewFolder.ParentID == "")
                    {
                        arrValues.Add(System.DBNull.Value);
                    }
                    else
                    {
                        arrValues.Add(objNewFolder.ParentID);
                    }
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.Char);
                    arrSize.Add(10);

                    arrfields.Add("FNAME");
                    arrValues.Add(objNewFolder.Name);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.NVarChar);
                    arrSize.Add(250);

                    arrfields.Add("FDESC");
                    arrValues.Add(objNewFolder.Desc);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.NVarChar);
                    arrSize.Add(500);

                    // With a section name, GET_SECTIONIDBYNAME looks the section up within the
                    // parent folder; without one, strSectionId takes the "-1" marker.
                    if (!string.IsNullOrEmpty(objNewFolder.Section))
                    {
                        ArrayList arrNames = new ArrayList();
                        ArrayList arrValue = new ArrayList();
                        ArrayList arrSizes = new ArrayList();
                        ArrayList arrOP = new ArrayList();
                        ArrayList arrSTypes = new ArrayList();

                        // By position these lists line up with the NEWFOLDER call below: arrSizes
                        // fills the slot arrVal fills there, so SECTIONID, marked 2, is the value
                        // read back from arrOutput[0], and arrOP fills the size slot with 10 for
                        // each parameter.
                        arrNames.Add("SECTIONNAME");
                        arrValue.Add(objNewFolder.Section);
                        arrSTypes.Add(SqlDbType.NVarChar);
                        arrSizes.Add(1);
                        arrOP.Add(10);

                        arrNames.Add("FOLDERID");
                        arrValue.Add(objNewFolder.ParentID);
                        arrSTypes.Add(SqlDbType.Char);
                        arrSizes.Add(1);
                        arrOP.Add(10);

                        arrNames.Add("SECTIONID");
                        arrValue.Add(System.DBNull.Value);
                        arrSTypes.Add(SqlDbType.Char);
                        arrSizes.Add(2);
                        arrOP.Add(10);

                        DB.storeProcedureNonQuery("GET_SECTIONIDBYNAME", arrNames, arrValue, arrSizes, ref arrOutput, arrSTypes, arrOP);
                        // arrOutput is the same list that NEWFOLDER later receives, and it is only
                        // cleared after that call.
                        strSectionId = arrOutput[0].ToString();
                    }
                    else
                    {
                        strSectionId = "-1";
                    }

                    #region NEW_FOLDER CODE

                    arrfields.Add("SECTIONID");
                    // A "-1" from either branch, including one returned by the lookup, becomes
                    // NULL; any other id is sent unchanged.
                    arrValues.Add((strSectionId != "-1") ? (object)strSectionId : System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.Char);
                    arrSize.Add(10);

                    // These columns are cast straight to bool, so a NULL in any of them throws
                    // InvalidCastException and the request ends in the outer catch.
                    if ((bool)dtData.Rows[i]["APPLYPARENTPROFILE"] || (bool)dtData.Rows[i]["APPLYPARENTSECURITY"] || (bool)dtData.Rows[i]["APPLYPARENTAUDIT"])
                    {
                        dtParentFolder = DB.cmdDataTable("SELECT SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" + (objNewFolder.ParentID ?? "").Replace("'", "''") + "'");
                    }

                    // SEID, PFID and ATID each come from the parent folder when the matching
                    // APPLYPARENT flag is set and from the template row otherwise.
                    arrfields.Add("SEID");
                    if ((bool)dtData.Rows[i]["APPLYPARENTSECURITY"])
                    {
                        arrValues.Add(dtParentFolder.Rows[0]["SECURITYID"].ToString());
                    }
                    else
                    {
                        arrValues.Add(dtData.Rows[i]["SECURITYID"].ToString());
                    }
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.Char);
                    arrSize.Add(10);

                    // SEFLAG, PFFLAG and ATFLAG go as true, while RIGHTVALUE, USERVALUE,
                    // PROFILEVALUE, DEFAULTVALUE and AUDITVALUE go as NULL.
                    arrfields.Add("SEFLAG");
                    arrValues.Add(true);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.Bit);
                    arrSize.Add(1);

                    arrfields.Add("RIGHTVALUE");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.VarChar);
                    arrSize.Add(1000);

                    arrfields.Add("USERVALUE");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.VarChar);
                    arrSize.Add(1000);

                    arrfields.Add("PFID");
                    if ((bool)dtData.Rows[i]["APPLYPARENTPROFILE"])
                    {
                        arrValues.Add(dtParentFolder.Rows[0]["PROFILEID"].ToString());
                    }
                    else
                    {
                        arrValues.Add(dtData.Rows[i]["PROFILEID"].ToString());
                    }
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.Char);
                    arrSize.Add(10);

                    arrfields.Add("PROFILEVALUE");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.VarChar);
                    arrSize.Add(1000);

                    arrfields.Add("DEFAULTVALUE");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.VarChar);
                    arrSize.Add(1000);

                    arrfields.Add("PFFLAG");
                    arrValues.Add(true);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.Bit);
                    arrSize.Add(1);

                    arrfields.Add("ATID");
                    if ((bool)dtData.Rows[i]["APPLYPARENTAUDIT"])
                    {
                        arrValues.Add(dtParentFolder.Rows[0]["AUDITID"].ToString());
                    }
                    else
                    {
                        // This branch reads row 0 rather than row i; because the loop returns
                        // during its first pass, i is 0 and both name the same row.
                        arrValues.Add(dtData.Rows[0]["AUDITID"].ToString());
                    }
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.Char);
                    arrSize.Add(10);

                    arrfields.Add("ATFLAG");
                    arrValues.Add(true);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.Bit);
                    arrSize.Add(1);

                    arrfields.Add("AUDITVALUE");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.VarChar);
                    arrSize.Add(1000);

                    // Loads the property settings of the current template row by joining
                    // FOLDERTEMPLATESETTING to FOLDERTEMPLATESTRUCTURE on the template folder id.
                    dtProps = DB.cmdDataTable("SELECT  FS.FOLDERID AS FOLTEMPLATEID,PROPERTYID,ORDERID,USERID FROM FOLDERTEMPLATESETTING  FS,FOLDERTEMPLATESTRUCTURE FF WHERE FF.FILEFOLDERID = FS.FOLDERID AND FF.FILEFOLDERID ='" + dtData.Rows[i]["FILEFOLDERID"].ToString() + "'");
                    string strPropertyValues = "", strOrderIndex = "";

                    // Builds two comma-terminated lists in step. Example: rows (P1, 1) and (P2, 2)
                    // give "P1,P2," and "1,2,". A DBNull cell converts to an empty entry, so later
                    // positions stay aligned.
                    for (int j = 0; j <= dtProps.Rows.Count - 1; j++)
                    {
                        if (strPropertyValues == "")
                        {
                            strPropertyValues = dtProps.Rows[j]["PROPERTYID"]?.ToString() + ",";
                            strOrderIndex = dtProps.Rows[j]["ORDERID"]?.ToString() + ",";
                        }
                        else
                        {
                            strPropertyValues = strPropertyValues + dtProps.Rows[j]["PROPERTYID"]?.ToString() + ",";
                            strOrderIndex = strOrderIndex + dtProps.Rows[j]["ORDERID"]?.ToString() + ",";
                        }
                    }

                    arrfields.Add("PROPERTYVALUES");
                    // With no settings rows both strings stay empty, and each is then sent as
                    // NULL.
                    arrValues.Add((!string.IsNullOrEmpty(strPropertyValues)) ? (object)strPropertyValues : System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.VarChar);
                    arrSize.Add(1000);

                    arrfields.Add("ORDERINDEX");
                    arrValues.Add((!string.IsNullOrEmpty(strOrderIndex)) ? (object)strOrderIndex : System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.VarChar);
                    arrSize.Add(1000);

                    #region Get profile ID
                    // A null profile name is sent as an empty string, and a result of "-1" is
                    // treated as not found.
                    strProfileId = DB.cmdExecuteScalar("SELECT DBO.GETPROFILEBYNAME('" + (objNewFolder.Profile ?? "").Replace("'", "''") + "')").ToString();
                    if (strProfileId != "-1")
                    {
                        // API_POSTVALUES runs with FLAG 7 and the parent folder id, the other
                        // parameters being NULL; the profile is kept only if its result contains a
                        // row with this PROFILEID.
                        ArrayList arrParams = new ArrayList();
                        ArrayList arrVals = new ArrayList();
                        arrParams.Add("FLAG");
                        arrParams.Add("FFID");
                        arrParams.Add("FLGNAME");
                        arrParams.Add("DESCR");
                        arrParams.Add("NOTES");
                        arrParams.Add("PRONAME");
                        arrParams.Add("SECNAME");
                        arrParams.Add("NEWNAME");
                        arrParams.Add("RETURN");
                        arrParams.Add("UID");
                        arrVals.Add(7);
                        arrVals.Add(objNewFolder.ParentID);
                        arrVals.Add(System.DBNull.Value);
                        arrVals.Add(System.DBNull.Value);
                        arrVals.Add(System.DBNull.Value);
                        arrVals.Add(System.DBNull.Value);
                        arrVals.Add(System.DBNull.Value);
                        arrVals.Add(System.DBNull.Value);
                        arrVals.Add(System.DBNull.Value);
                        // When GetUserID gave null, a fixed user id is sent in its place.
                        if (olduserid == null)
                        {
                            arrVals.Add("UR0001");
                        }
                        else
                        {
                            arrVals.Add(olduserid);
                        }
                        // The DataView filter keeps rows whose PROFILEID equals the resolved id,
                        // and Count is the number of matches.
                        iCounter = new DataView(DB.storeProcedureDataTable("API_POSTVALUES", arrParams, arrVals), "PROFILEID = '" + strProfileId + "'", "PROFILEID", DataViewRowState.CurrentRows).Count;

                    }

                    if (strProfileId == "-1" || iCounter == 0)
                    {
                        strProfileId = "";
                    }


                    #region FOLDER PROFILE

                    // FOLDERSTRUCTURE must hold a row for ParentID here, since Rows[0] is read
                    // without a check, and AUDITINHERIT must convert to bool; otherwise the outer
                    // catch reports the error.
                    DataTable dtManageProfile = DB.cmdDataTable("SELECT SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" + (objNewFolder.ParentID ?? "").Replace("'", "''") + "'");
                    string manage_SEID = dtManageProfile.Rows[0]["SECURITYID"].ToString();
                    string manage_ATID = dtManageProfile.Rows[0]["AUDITID"].ToString();
                    string manage_PFID = dtManageProfile.Rows[0]["PROFILEID"].ToString();
                    bool manage_AUDITINHERIT = Convert.ToBoolean(dtManageProfile.Rows[0]["AUDITINHERIT"]);
                    if (strProfileId == "")
                    {

                        // Without a profile, PROFILEID, PROPERTYIDS and PROPERTYVALS are all NULL,
                        // so no index values from the request are stored.
                        arrfields.Add("PROFILEID");
                        arrValues.Add(System.DBNull.Value);
                        arrVal.Add(1);
                        arrType.Add(SqlDbType.Char);
                        arrSize.Add(6);

                        arrfields.Add("PROPERTYIDS");
                        arrValues.Add(System.DBNull.Value);
                        arrVal.Add(1);
                        arrType.Add(SqlDbType.VarChar);
                        arrSize.Add(1000);

                        arrfields.Add("PROPERTYVALS");
                        arrValues.Add(System.DBNull.Value);
                        arrVal.Add(1);
                        arrType.Add(SqlDbType.NVarChar);
                        arrSize.Add(1000);
                    }
                    else
                    {
                        //FOLDER PROFILE USING TEMPLATE

                        ArrayList arrParams = new ArrayList();
                        ArrayList arrVals = new ArrayList();
                        arrParams.Add("FLAG");
                        arrParams.Add("PFID");
                        // FLAG 8 with the profile id fetches the profile's properties; the cast
                        // needs the "DT" result to be a DataTable with PROPERTYNAME and PROPERTYID
                        // columns.
                        arrVals.Add(8);
                        arrVals.Add(strProfileId);

                        // The connection stays closed until just before NEWFOLDER, so any DB call
                        // added between here and there must reopen it first.
                        DB.closeConnection();

                        dtProperty = (DataTable)ExecuteStoreProcedureDV_Mobile_All(arrParams, arrVals, "DT");
                        try
                        {
                            // IndexValues is XML. Parsing a null or empty string throws, and the
                            // catch below turns that into an empty index list; malformed values
                            // fail the request.
                            XDocument xd = XDocument.Parse(objNewFolder.IndexValues);
                            // ReadXml infers tables from the XML, and their number picks the
                            // branch below; any other count leaves both lists as they were.
                            DataSet ds = new DataSet();
                            ds.ReadXml(xd.CreateReader());

                            switch (ds.Tables.Count)
                            {
                                // One table: each row's Index is matched to a PROPERTYNAME, and a
                                // non-empty IndexValue appends that PROPERTYID and the value.
                                // Example: Index=Amount, IndexValue=42 with property Amount having
                                // id P3 adds P3 and 42, each followed by strProfile_Sep.
                                case 1:
                                    for (int x = 0; x <= ds.Tables[0].Rows.Count - 1; x++)
                                    {
                                        for (int y = 0; y <= dtProperty.Rows.Count - 1; y++)
                                        {
                                            if (ds.Tables[0].Rows[x]["Index"].ToString() == dtProperty.Rows[y]["PROPERTYNAME"].ToString() && !string.IsNullOrEmpty(ds.Tables[0].Rows[x]["IndexValue"].ToString()))
                                            {
                                                if (strProfileIDs == "")
                                                {
                                                    strProfileIDs = dtProperty.Rows[y]["PROPERTYID"].ToString() + strProfile_Sep;
                                                }
                                                else
                                                {
                                                    strProfileIDs = strProfileIDs + dtProperty.Rows[y]["PROPERTYID"].ToString() + strProfile_Sep;
                                                }
                                                if (strProfileValues == "")
                                                {
                                                    strProfileValues = ds.Tables[0].Rows[x]["IndexValue"].ToString() + strProfile_Sep;
                                                }
                                                else
                                                {
                                                    strProfileValues = strProfileValues + ds.Tables[0].Rows[x]["IndexValue"].ToString() + strProfile_Sep;
                                                }
                                            }
                                        }
                                    }

                                    break;
                                // Two tables: index rows carry ID and value rows DV_ID, joined
                                // after conversion to int, so one index can carry several values.
                                // Each non-empty value appends the PROPERTYID again, keeping ids
                                // and values paired. Field<decimal> needs both columns to hold
                                // decimals.
                                case 2:
                                    for (int x = 0; x <= ds.Tables[0].Rows.Count - 1; x++)
                                    {
                                        for (var j = 0; j <= dtProperty.Rows.Count - 1; j++)
                                        {
                                            if (ds.Tables[0].Rows[x]["Index"].ToString() == dtProperty.Rows[j]["PROPERTYNAME"].ToString())
                                            {
                                                foreach (var h in from t1 in ds.Tables[0].AsEnumerable() join t2 in ds.Tables[1].AsEnumerable() on (int)t1.Field<decimal>("ID") equals (int)t2.Field<decimal>("DV_ID") where t1.Field<string>("Index") == dtProperty.Rows[j]["PROPERTYNAME"].ToString() select new { IndexValue = t2.Field<string>("IndexValue").ToString() })
                                                {
                                                    if (!string.IsNullOrEmpty(h.IndexValue.ToString()))
                                                    {
                                                        if (strProfileIDs == "")
                                                        {
                                                            strProfileIDs = dtProperty.Rows[j]["PROPERTYID"].ToString() + strProfile_Sep;
                                                        }
                                                        else
                                                        {
                                                            strProfileIDs = strProfileIDs + dtProperty.Rows[j]["PROPERTYID"].ToString() + strProfile_Sep;
                                                        }
                                                        if (strProfileValues == "")
                                                        {
                                                            strProfileValues = h.IndexValue.ToString() + strProfile_Sep;
                                                        }
                                                        else
                                                        {
                                                            strProfileValues = strProfileValues + h.IndexValue.ToString() + strProfile_Sep;
                                                        }

                                                    }
                                                }
                                            }
                                        }
                                    }
                                    break;

                            }

                        }
                        catch (Exception)
                        {
                            // throw; passes the original exception to the outer catch, which
                            // returns it as an error reply.
                            if (!string.IsNullOrEmpty(objNewFolder.IndexValues))
                                throw;
                            // No values clears both lists together, so they never get out of
                            // step.
                            strProfileIDs = "";
                            strProfileValues = "";
                        }


                        arrfields.Add("PROFILEID");
                        arrValues.Add(strProfileId);
                        arrVal.Add(1);
                        arrType.Add(SqlDbType.Char);
                        arrSize.Add(6);

                        arrfields.Add("PROPERTYIDS");
                        // Empty id or value lists go as NULL rather than empty strings.
                        arrValues.Add((strProfileIDs != "") ? (object)strProfileIDs : System.DBNull.Value);
                        arrVal.Add(1);
                        arrType.Add(SqlDbType.VarChar);
                        arrSize.Add(1000);

                        arrfields.Add("PROPERTYVALS");
                        arrValues.Add((strProfileValues != "") ? (object)strProfileValues : System.DBNull.Value);
                        arrVal.Add(1);
                        arrType.Add(SqlDbType.NVarChar);
                        // The PROPERTYVALS size follows the built string's length, 0 when it is
                        // empty and NULL is sent.
                        arrSize.Add(strProfileValues.Length);
                    }
                    #endregion

                    #endregion

                    // The three dates are sent as NULL; this method sets none of them.
                    arrfields.Add("CREATEDDATE");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.DateTime);
                    arrSize.Add(8);

                    arrfields.Add("MODIFIEDDATE");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.DateTime);
                    arrSize.Add(8);

                    arrfields.Add("ACCESSEDDATE");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.DateTime);
                    arrSize.Add(8);

                    // FOLDERID is the one parameter marked 2 in arrVal, and after the call its
                    // value is read from arrOutput[0] as the new folder's id.
                    arrfields.Add("FOLDERID");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(2);
                    arrType.Add(SqlDbType.Char);
                    arrSize.Add(10);

                    arrfields.Add("ICONID");
                    arrValues.Add(1);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.Int);
                    arrSize.Add(2);

                    arrfields.Add("ALERTFLAG");
                    arrValues.Add(false);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.Bit);
                    arrSize.Add(1);

                    arrfields.Add("ALERTNAME");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.NVarChar);
                    arrSize.Add(250);

                    arrfields.Add("ALERTVALUE");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.VarChar);
                    arrSize.Add(1000);

                    arrfields.Add("FREQTYPE");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.VarChar);
                    arrSize.Add(20);

                    arrfields.Add("FREQDAY");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.VarChar);
                    arrSize.Add(10);

                    arrfields.Add("FREQTIME");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.VarChar);
                    arrSize.Add(10);

                    arrfields.Add("AUDITINHERIT");
                    arrValues.Add(System.DBNull.Value);

                    arrVal.Add(1);
                    arrType.Add(SqlDbType.Bit);
                    arrSize.Add(1);

                    arrfields.Add("NOTES");
                    arrValues.Add((!string.IsNullOrEmpty(objNewFolder.DocNotes)) ? (object)objNewFolder.DocNotes : System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.NVarChar);
                    // The NOTES size follows the notes' length, 0 when no notes are given and NULL
                    // is sent.
                    arrSize.Add((!string.IsNullOrEmpty(objNewFolder.DocNotes)) ? objNewFolder.DocNotes.Length : 0);

                    arrfields.Add("COLSHOWTOALL");
                    arrValues.Add(1);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.Bit);
                    arrSize.Add(1);

                    arrfields.Add("FLAGID");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.Int);
                    arrSize.Add(4);

                    arrfields.Add("WFID");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.Char);
                    arrSize.Add(10);

                    arrfields.Add("DISPLAYPROFILE");
                    arrValues.Add(0);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.Bit);
                    arrSize.Add(1);

                    arrfields.Add("STARTFROM");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.VarChar);
                    arrSize.Add(1);

                    arrfields.Add("DOCID");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.NVarChar);
                    arrSize.Add(1);

                    arrfields.Add("USEREMAIL");
                    arrValues.Add(System.DBNull.Value);
                    arrVal.Add(1);
                    arrType.Add(SqlDbType.NVarChar);
                    arrSize.Add(1);

                    #endregion
                    // Opens the connection again, since the profile branch closed it, before
                    // NEWFOLDER runs.
                    DB.OpenConnection();

                    DB.storeProcedureNonQuery("NEWFOLDER", arrfields, arrValues, arrVal, ref arrOutput, arrType, arrSize);

                    // The new folder id is needed by the template link, the restriction and
                    // InsertTemplateSubFolder below.
                    string strRetID = arrOutput[0].ToString();

                    // The lists are emptied so they can carry the shorter parameter sets below;
                    // old entries would push the new ones out of position.
                    arrfields.Clear();
                    arrValues.Clear();
                    arrVal.Clear();
                    arrOutput.Clear();
                    arrType.Clear();
                    arrSize.Clear();

                    arrfields.Add("FILEFOLDERID");
                    arrValues.Add(strRetID);
                    arrfields.Add("FILEFOLDERTEMPLATEID");
                    arrValues.Add(dtData.Rows[i]["FILEFOLDERID"].ToString());

                    // Records which template row the new folder came from, using the overload that
                    // takes only names and values.
                    DB.storeProcedureNonQuery("NEW_FOLDERTEMPLATEASSIGN", arrfields, arrValues);

                    arrfields.Clear();
                    arrValues.Clear();

                    // A DBNull RESTRICTIONID converts to an empty string, so only rows with a
                    // restriction id call ADDCABINETRESTRICTION, passing the row's
                    // RESTRICTIONICONID along.
                    if (!string.IsNullOrEmpty(dtData.Rows[i]["RESTRICTIONID"].ToString()))
                    {
                        arrfields.Add("FOLDERID");
                        arrValues.Add(strRetID);
                        arrfields.Add("TEMPLATEID");
                        arrValues.Add(dtData.Rows[i]["RESTRICTIONID"]);
                        arrfields.Add("ICONID");
                        arrValues.Add(dtData.Rows[i]["RESTRICTIONICONID"]);

                        DB.storeProcedureNonQuery("ADDCABINETRESTRICTION", arrfields, arrValues);

                        arrfields.Clear();
                        arrValues.Clear();
                    }

                    // Runs after the top folder exists, since it needs strRetID along with the
                    // template row id, the user id and the request.
                    InsertTemplateSubFolder(dtData.Rows[i]["FILEFOLDERID"].ToString(), strRetID, olduserid, objNewFolder);


                    // Success is reported with status "0", and the new id goes in ReturnClass.ID.
                    CommonDetail_return = new CommonDetailReturn();
                    CommonDetail_return.ID = strRetID;
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    Common_return.Result = getAllResponse(arrResponse);
                    Common_return.ReturnClass = CommonDetail_return;
                    DB.closeConnection();
                    return Common_return;
                }

                // Reached only when the template has no top-level rows; Common_return then comes
                // back with Result never set.
                DB.closeConnection();
                return Common_return;

            }
            catch (Exception ex)
            {
                // Closes the connection for any exception thrown after it was opened, including
                // rethrown index XML errors.
                DB.closeConnection();

                arrResponse = new ArrayList();
                arrResponse.Add("1");
                // Concatenating ex calls Exception.ToString, so the reply includes the exception
                // type, message and stack trace after common_exception_msg.
                arrResponse.Add(common_exception_msg + ex);
                Common_return.Result = getAllResponse(arrResponse);
                return Common_return;
            }
            finally
            {
                // Runs after every return above, early validation failures included: the Format
                // query parameter picks the outgoing format through getReturnResponse. It reads
                // WebOperationContext.Current, so the method expects to run inside a WCF web
                // request.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion
        #endregion
    }
    #endregion
}
