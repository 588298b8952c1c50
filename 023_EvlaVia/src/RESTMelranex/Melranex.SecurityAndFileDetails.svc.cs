/*
 * Serves three REST operations and a rights helper for a document store: changing who may access a
 * file or folder, and reading file metadata by file ID or by storage location. Each operation
 * first checks the caller's token through the cache, then sends a long, position-matched list of
 * parameter names and values to a stored procedure through a freshly opened DB connection. Results
 * and errors go back as a two-item response list, a status of "0" or "1" and a message, built by
 * getAllResponse. The DB connection, arrResponse, ResponseFormat and, in the detail methods,
 * arrParam and arrValue are class-level fields shared with the rest of the partial class. Each
 * finally block closes any connection it opened and sets the outgoing format from the request's
 * "Format" query parameter.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Web.Services;
using System.Data;
using DevExpress.XtraPrintingLinks;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using System.Collections;
using System.ServiceModel.Activation;
using EvlaVia;

namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        /// <summary>
        /// Changes the security of one file or folder (obj.FFID) in one of two ways. If ActionType
        /// is 0, it edits the item's per-user and per-group rights table and sends it to the
        /// database as two comma-separated strings. Otherwise it applies the security template
        /// named by SEID. Only an admin may call it, and every rejection returns status "1" with a
        /// message and writes nothing.
        /// </summary>
        public CreateUserReturn UpdateSecurity(CreateSecutiryFolder obj)
        {
            // The outer try/finally exists so that the connection is closed and the response
            // format is set after any return or caught exception from the inner block.
            try
            {
                CreateUserReturn UserReturn = new CreateUserReturn(); 
                try
                {

                    UserReturn = new CreateUserReturn();

                    // This is a field shared with the other methods of this partial class. The
                    // finally block below closes and disposes whatever instance it holds when the
                    // method ends.
                    DB = new DBOperation.clsSQLDBOperation(connStr);
                    DB.OpenConnection();

                    // The token must be live in the cache before anything else runs. The user ID
                    // is read from the token only after this check passes.
                    if (cacheExist(obj.TokenID) == false)
                    {
                        
                        UserReturn = new CreateUserReturn();
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add(InvalidTokenResponse);
                        UserReturn.Result = getAllResponse(arrResponse);
                        return UserReturn;
                    }

                    if (string.IsNullOrEmpty(obj.FFID) == true)
                    {
                        
                        UserReturn = new CreateUserReturn();
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("Invalid File/Folder ID");
                        UserReturn.Result = getAllResponse(arrResponse);
                        return UserReturn;
                    }

                    string UID = GetUserID(obj.TokenID);

                    // Only administrators may change security. A non-admin caller gets
                    // common_security_msg and nothing is written.
                    if (EvlaVia.Common.IsAdmin(UID) == false)
                    {
                        UserReturn = new CreateUserReturn();
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add(common_security_msg);
                        UserReturn.Result = getAllResponse(arrResponse);
                        return UserReturn;
                    }

                    DataTable dt = new DataTable();

                    // These are locals, so they hide the class-level arrParam and arrValue used by
                    // the detail methods. Each name added below must stay at the same index as its
                    // value, because the stored procedure call pairs the two lists by position.
                    ArrayList arrParam = null;
                    ArrayList arrValue = null;

                    arrParam = new ArrayList();
                    arrValue = new ArrayList();
                    arrParam.Add("UID");
                    arrValue.Add(UID);

                    arrParam.Add("FFCOLLECTION");
                    // The procedure takes a comma-terminated list of item IDs. Here it holds
                    // exactly one, e.g. an ID X is sent as "X,".
                    arrValue.Add(obj.FFID + ",");

                    
                    // Parameters unrelated to security are filled with DBNull or fixed values so
                    // that UPDATE_FOLDER_FILE_DRAWER receives its full parameter set.
                    arrParam.Add("PFID");
                    arrValue.Add(System.DBNull.Value);

                    
                    arrParam.Add("PROFILEVALUE");
                    arrValue.Add(System.DBNull.Value);
                    arrParam.Add("DEFAULTVALUE");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("PROFILEID");
                    arrValue.Add(System.DBNull.Value);


                    arrParam.Add("PROPERTYIDS");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("PROPERTYVALS");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("ATID");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("AUDITVALUE");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("COLUMNPROPERTYVALUES");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("COLUMNORDERINDEX");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("ANAME");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("ALERTVALUE");
                    arrValue.Add(System.DBNull.Value);


                    arrParam.Add("FREQTYPE");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("FREQDAY");
                    // FREQDAY is the one parameter in this group sent as an empty string rather
                    // than DBNull.
                    arrValue.Add("");

                    arrParam.Add("FREQTIME");
                    arrValue.Add(System.DBNull.Value);


                    arrParam.Add("TABSEQUENCE");
                    // TABSEQUENCE is always "3" in this method. It is the value the procedure
                    // receives for every security update made here.
                    arrValue.Add("3");

                    arrParam.Add("TABRECURSIVE");

                    // Gives "1" only when all three hold: the flag is non-empty, the item ID
                    // starts with "FD", and the flag reads "true" or "1" in any letter case. Any
                    // other item ID, including one not starting with "FD", gets "0" even if the
                    // flag is set.
                    string StrSubFolderValue = ((!string.IsNullOrEmpty(obj.APPLYTOSUBFOLDERFILES) && obj.FFID.StartsWith("FD") == true) && (obj.APPLYTOSUBFOLDERFILES.ToLower() == "true" || obj.APPLYTOSUBFOLDERFILES.ToLower() == "1")) ? "1" : "0";
                    arrValue.Add(StrSubFolderValue);

                    

                    arrParam.Add("ICONID");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("DESC");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("NAME");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("VNOTE");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("REOCR");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("SECTIONID");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("SECTIONNAME");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("SECTIONDESC");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("SECTIONCOLOR");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("SECTIONMODE");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("SECORDID");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("SECTYPE");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("SECVALUEID");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("AUDITINHERIT");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("EMAILALERTID");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("COLSHOWTOALL");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("DEFAULTSECTION");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("WFID");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("FTEMPID");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("RESTICONID");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("DISPLAYPROFILE");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("USEREMAIL");
                    arrValue.Add(System.DBNull.Value);

                    arrParam.Add("INDEXDECISION");
                    arrValue.Add(System.DBNull.Value);



                    // ActionType 0 edits the explicit user and group list. Any other value, not
                    // just 1, takes the template branch further down.
                    if (obj.ActionType == 0) // Secure By User
                    {
                        EvlaVia.ClsSecurity objSec = new EvlaVia.ClsSecurity();

                        DataTable dtTmpTable = new DataTable();

                        // Loads the item's current security rows. Columns are read by name
                        // ("GUID", "USER") and by position 2 to 13, where each of those twelve
                        // columns holds "Y" or "N".
                        dtTmpTable = objSec.Fill_Security(obj.FFID);

                        dtTmpTable.TableName = "Security";

                        string strTmpRight = "";
                        string strRight = "";

                        string strTmpUser = "";

                        // SEID is sent as DBNull here, because explicit rights and a template are
                        // mutually exclusive in this call.
                        arrParam.Add("SEID");
                        arrValue.Add(System.DBNull.Value);

                        DataRow dr = null;
                        // A null rights list is rejected. An empty list passes this check, and the
                        // existing rights are then sent back unchanged.
                        if (obj.ListOfRights == null)
                        {
                            
                            UserReturn = new CreateUserReturn();
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add("Invalid Rights");
                            UserReturn.Result = getAllResponse(arrResponse);
                            return UserReturn;
                        }

                        // Items are applied in order against the in-memory table. An early return
                        // part way through stops before the stored procedure runs, so nothing from
                        // the earlier items reaches the database.
                        foreach (DefaultSystemRightsList item in obj.ListOfRights)
                        {
                            // The match is an exact, case-sensitive comparison of the GUID column
                            // with item.ID. The database lookups below, by contrast, ignore case.
                            DataRow FindRow = dtTmpTable.AsEnumerable().FirstOrDefault(
                                              myRow => myRow.Field<string>("GUID") == item.ID);

                            // Action "0" adds a user or group, or updates one already present.
                            // Action "1" removes one. Any other Action value leaves the table as
                            // it is.
                            if (item.Action == "0")
                            {
                                if (FindRow == null)
                                {
                                    // Only the length of this array (12) is read. It bounds the
                                    // rights loop to columns 2 through 10 (12 - 2).
                                    char[] intColor = new char[12];

                                    dr = dtTmpTable.NewRow();

                                    DataTable dtUserGroup = new DataTable();

                                    string strUserGroup = string.Empty;

                                    // IDs starting with "UR" are looked up in USERMASTER. Every
                                    // other ID is treated as a group and looked up in GROUPMASTER.
                                    // The display name found goes into the USER column.
                                    if (item.ID.StartsWith("UR") == true)
                                    {
                                        // Both sides are upper-cased and trimmed, and single
                                        // quotes are doubled before the ID is placed inside the
                                        // quoted SQL literal.
                                        dtUserGroup = DB.cmdDataTable("SELECT * FROM USERMASTER WHERE UPPER(USERID) ='" + item.ID.ToUpper().Trim().Replace("'", "''") + "'");

                                        if (dtUserGroup.Rows.Count > 0)
                                        {
                                            dr["USER"] = dtUserGroup.Rows[0]["USERNAME"].ToString();
                                            
                                        }
                                        else
                                        {
                                            UserReturn = new CreateUserReturn();
                                            arrResponse = new ArrayList();
                                            arrResponse.Add("1");
                                            arrResponse.Add("Invalid User ID");
                                            UserReturn.Result = getAllResponse(arrResponse);
                                            return UserReturn;
                                        }
                                    }
                                    else
                                    {
                                        dtUserGroup = DB.cmdDataTable("SELECT * FROM GROUPMASTER WHERE UPPER(GROUPID) ='" + item.ID.ToUpper().Trim().Replace("'", "''") + "'");

                                        if (dtUserGroup.Rows.Count > 0)
                                        {
                                            dr["USER"] = dtUserGroup.Rows[0]["GROUPNAME"].ToString();
                                            
                                        }
                                        else
                                        {
                                            UserReturn = new CreateUserReturn();
                                            arrResponse = new ArrayList();
                                            arrResponse.Add("1");
                                            arrResponse.Add("Invalid Group ID");
                                            UserReturn.Result = getAllResponse(arrResponse);
                                            return UserReturn;
                                        }

                                    }

                                    dr["GUID"] = item.ID;

                                    if (!string.IsNullOrEmpty(item.SecurityRights))
                                    {
                                        // The rights level is a threshold on column position. For
                                        // example, SecurityRights "3" gives intRights 5, so
                                        // columns 2 to 5 become "Y" and columns 6 to 10 become
                                        // "N". "0" sets only column 2, and a negative level sets
                                        // none. A non-numeric value throws and ends up in the
                                        // catch block.
                                        int intRights = Convert.ToInt32(item.SecurityRights) + 2;
                                        for (int i = 2; i <= intColor.Length - 2; i++)
                                        {
                                            dr[i] = i <= intRights ? "Y" : "N";
                                        }//for
                                    }
                                    else
                                    {
                                        // A new entry with no SecurityRights gets "N" in every
                                        // threshold column, 2 through 10.
                                        for (int i = 2; i <= intColor.Length - 2; i++)
                                        {
                                            dr[i] = "N";
                                        }//for
                                    }

                                    // Columns 11, 12 and 13 are independent yes/no flags, not part
                                    // of the threshold. For a new entry, a missing flag means "N",
                                    // and only "true" or "1" in any letter case means "Y".
                                    if (string.IsNullOrEmpty(item.NewFolder))
                                    {
                                        dr[11] = "N";
                                    }
                                    else
                                        dr[11] = (!string.IsNullOrEmpty(item.NewFolder) && (item.NewFolder.ToLower() == "true" || item.NewFolder.ToLower() == "1")) ? "Y" : "N";

                                    if (string.IsNullOrEmpty(item.Export))
                                    {
                                        dr[12] = "N";
                                    }
                                    else
                                        dr[12] = (!string.IsNullOrEmpty(item.Export) && (item.Export.ToLower() == "true" || item.Export.ToLower() == "1")) ? "Y" : "N";

                                    if (string.IsNullOrEmpty(item.SetAvailableProfiles))
                                    {
                                        dr[13] = "N";
                                    }
                                    else
                                        dr[13] = (!string.IsNullOrEmpty(item.SetAvailableProfiles) && (item.SetAvailableProfiles.ToLower() == "true" || item.SetAvailableProfiles.ToLower() == "1")) ? "Y" : "N";

                                    dtTmpTable.Rows.Add(dr);

                                }// if
                                else if (FindRow != null)
                                {
                                    // Updates the existing row in place. Unlike adding, an empty
                                    // SecurityRights, NewFolder, Export or SetAvailableProfiles
                                    // leaves that part of the stored rights unchanged rather than
                                    // resetting it to "N".
                                    for (int RowCount = 0; RowCount <= dtTmpTable.Rows.Count - 1; RowCount++)
                                    {
                                        if (dtTmpTable.Rows[RowCount]["GUID"].ToString() == item.ID)
                                        {
                                            char[] intColor = new char[12];
                                            if (!string.IsNullOrEmpty(item.SecurityRights))
                                            {
                                                int intRights = Convert.ToInt32(item.SecurityRights) + 2;
                                                for (int i = 2; i <= intColor.Length - 2; i++)
                                                {
                                                    dtTmpTable.Rows[RowCount][i] = i <= intRights ? "Y" : "N";
                                                }//for
                                            }

                                            if (!string.IsNullOrEmpty(item.NewFolder))
                                            {
                                                dtTmpTable.Rows[RowCount][11] = (!string.IsNullOrEmpty(item.NewFolder) && (item.NewFolder.ToLower() == "true" || item.NewFolder.ToLower() == "1")) ? "Y" : "N";
                                            }

                                            if (!string.IsNullOrEmpty(item.Export))
                                            {
                                                dtTmpTable.Rows[RowCount][12] = (!string.IsNullOrEmpty(item.Export) && (item.Export.ToLower() == "true" || item.Export.ToLower() == "1")) ? "Y" : "N";
                                            }

                                            // The break here only skips the column 13 update when
                                            // no value was given. Either way the loop ends at the
                                            // first matching row.
                                            if (string.IsNullOrEmpty(item.SetAvailableProfiles))
                                            {
                                                break;
                                            }
                                            dtTmpTable.Rows[RowCount][13] = (!string.IsNullOrEmpty(item.SetAvailableProfiles) && (item.SetAvailableProfiles.ToLower() == "true" || item.SetAvailableProfiles.ToLower() == "1")) ? "Y" : "N";

                                            break;
                                        }
                                    }
                                }
                            }
                            else if (item.Action == "1")
                            {
                                // Removing an ID that is not in the current security fails the
                                // whole request and names the offending ID.
                                if (FindRow == null)
                                {
                                    UserReturn = new CreateUserReturn();
                                    arrResponse = new ArrayList();
                                    arrResponse.Add("1");
                                    arrResponse.Add("User/Group ID: " + item.ID + " was not found in current security for this item.");
                                    UserReturn.Result = getAllResponse(arrResponse);
                                    return UserReturn;
                                }

                                foreach (DataRow row in dtTmpTable.Rows)
                                {
                                    if (row["GUID"].ToString() == item.ID)
                                    {
                                        row.Delete();
                                        break;
                                    }
                                }
                                // AcceptChanges commits the Delete, so the row actually leaves
                                // Rows. Without it the row would remain with a Deleted state, and
                                // reading its fields in the serialization loop below would throw.
                                dtTmpTable.AcceptChanges();
                            }

                            dtTmpTable.AcceptChanges();
                        }


                        // Flattens the table into two parallel lists that skip every row whose
                        // first column is "GR0001". strTmpUser gets the IDs, and strTmpRight gets
                        // one twelve-character Y/N string per row, taken from columns 2 to 13.
                        for (int i = 0; i <= dtTmpTable.Rows.Count - 1; i++)
                        {
                            if (dtTmpTable.Rows[i][0].ToString() != "GR0001")
                            {
                                // An empty strTmpRight marks the first row to be included. After
                                // that, each ID and each rights string is appended after a comma.
                                if (string.IsNullOrEmpty(strTmpRight.Trim()))
                                {
                                    strTmpUser = dtTmpTable.Rows[i]["GUID"].ToString();
                                }
                                else
                                {
                                    strTmpUser = strTmpUser + "," + dtTmpTable.Rows[i]["GUID"]?.ToString();
                                }

                                if (string.IsNullOrEmpty(strTmpRight.Trim()))
                                {
                                    for (int s = 2; s <= 13; s++)
                                    {
                                        strTmpRight += dtTmpTable.Rows[i][s]?.ToString();
                                    }
                                }
                                else
                                {
                                    for (int s = 2; s <= 13; s++)
                                    {
                                        strRight += dtTmpTable.Rows[i][s]?.ToString();
                                    }

                                    strTmpRight = strTmpRight + "," + strRight;
                                    strRight = "";
                                }
                            }
                        }

                        // Both lists end with a trailing comma in the same format as FFCOLLECTION.
                        // For example, two rows give "UR1,GR2," and "YYYYNNNNNYNN,YYNNNNNNNNNN,".
                        arrParam.Add("USERVALUE");
                        arrValue.Add(strTmpUser + ",");

                        arrParam.Add("RIGHTVALUE");
                        arrValue.Add(strTmpRight + ",");
                    }
                    else
                    {
                        // The template path needs a non-empty SEID, and that ID must exist in
                        // SECURITYTEMPLATE.
                        if (string.IsNullOrEmpty(obj.SEID) == true)
                        {
                            
                            UserReturn = new CreateUserReturn();
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add("Invalid Security Template ID");
                            UserReturn.Result = getAllResponse(arrResponse);
                            return UserReturn;
                        }


                        // Matching ignores case and quotes are doubled. The code treats a scalar
                        // result of "-1" as meaning no matching template.
                        if ((DB.cmdExecuteScalar("SELECT SECURITYID FROM SECURITYTEMPLATE WHERE UPPER(SECURITYID) ='" + obj.SEID.ToUpper().Trim().Replace("'", "''") + "'", false)).ToString() == "-1")
                        {
                            
                            UserReturn = new CreateUserReturn();
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add("Invalid Security Template ID");
                            UserReturn.Result = getAllResponse(arrResponse);
                            return UserReturn;
                        }

                        arrParam.Add("SEID");
                        arrValue.Add(obj.SEID);

                        // With a template, the explicit user and rights lists are sent as DBNull,
                        // so the procedure receives only the template ID for security.
                        arrParam.Add("USERVALUE");
                        arrValue.Add(System.DBNull.Value);

                        arrParam.Add("RIGHTVALUE");
                        arrValue.Add(System.DBNull.Value);

                    }


                    // This single call writes the change. Every validation failure above returns
                    // before reaching it.
                    DB.storeProcedureNonQuery("UPDATE_FOLDER_FILE_DRAWER", arrParam, arrValue);


                    arrResponse = new ArrayList();

                    // A new, empty user detail object is attached to the successful response. No
                    // fields are filled in.
                    CreateUserDetail Detail = new CreateUserDetail();


                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);

                    UserReturn.Result = getAllResponse(arrResponse);

                    UserReturn.UserDetail = Detail;

                    return UserReturn;
                    

                }
                catch (Exception ex)
                {
                    // Any exception, from parsing, lookups or the procedure, returns status "1"
                    // with the exception message appended to common_exception_msg.
                    UserReturn = new CreateUserReturn();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_exception_msg + ex.Message);
                    UserReturn.Result = getAllResponse(arrResponse);
                    return UserReturn;
                }
                
            }
            finally
            {
                if (DB != null)
                {
                    DB.closeConnection();
                    DB.Dispose();
                }
                // This runs after the return value is fixed. It reads the "Format" query parameter
                // of the current request and uses it to choose the serialization of the outgoing
                // response.
                ResponseFormat = System.ServiceModel.Web.WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Returns true if the token belongs to an administrator, or if the token's own user ID
        /// equals UserID. It returns false when no login detail is found for the token, and on any
        /// exception.
        /// </summary>
        public bool hasRights(string TokenID, string UserID)
        {
            LoginDetails CheckUser = new LoginDetails();
            try
            {
                CheckUser = GetLoginDetail(TokenID);

                if (CheckUser != null)
                {
                    if (EvlaVia.Common.IsAdmin(CheckUser.UserId))
                    {
                        return true;
                    }
                    else if (CheckUser.UserId == UserID)
                    {
                        return true;
                    }
                    return false;
                }
                return false;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Returns metadata and index properties for one file. The caller's token must be valid and
        /// its user must hold the LIST right on FileID. The check happens before any query, so an
        /// unauthorised caller never reaches the database.
        /// </summary>
        public Documents GetFileDetailsByID(string TokenID, string FileID)
        {
            Documents DetailInfo = new Documents();

            DataSet DS = new DataSet();
            try
            {
                if (cacheExist(TokenID) == false)
                {
                    
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    DetailInfo.Result = getAllResponse(arrResponse);
                    return DetailInfo;
                }

                if (string.IsNullOrEmpty(FileID) == true)
                {
                    
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid FileID");
                    DetailInfo.Result = getAllResponse(arrResponse);
                    return DetailInfo;
                }

                string UID = GetUserID(TokenID);

                // LIST is the right checked here, so a user who may list the file may read all of
                // its metadata.
                bool ApplyRight = EvlaVia.Common.APIFileFolderRight(FileID, EvlaVia.RIGHT.LIST, UID);

                if (ApplyRight == false)
                {
                    
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    DetailInfo.Result = getAllResponse(arrResponse);
                    return DetailInfo;
                }

                // These are the class-level lists. The 18 names and the 18 values below must line
                // up one to one in the same order, so FLAG gets 1, FILEID gets FileID and every
                // other slot gets DBNull.
                arrParam = new ArrayList();
                arrValue = new ArrayList();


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

                // FLAG 1 selects a lookup by FILEID in API_FILEDETAIL. GetFileDetailsByLocation
                // uses FLAG 15 with PATH instead.
                arrValue.Add(1);
                arrValue.Add(FileID);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);

                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();

                // The connection is closed right after the query, even if the query throws. The
                // DataSet is then read with no open connection.
                try
                {
                    DS = DB.storeProcedureDataset("API_FILEDETAIL", arrParam, arrValue);
                }
                finally
                {
                    DB.closeConnection();
                    DB.Dispose();
                }

                // Table 0 holds the file rows and table 1 holds property name/value pairs. An
                // empty table 0 gives status "1" with blnak_data_msg.
                if (DS.Tables[0].Rows.Count > 0)
                {
                    List<FileDetail> DetailTable = new List<FileDetail>();

                    for (int iRow = 0; iRow < DS.Tables[0].Rows.Count; iRow++)
                    {
                        FileDetail FInfo = new FileDetail();

                        DataRow row = DS.Tables[0].Rows[iRow];

                        FInfo.FileID = row["FILEID"].ToString();
                        FInfo.FolderID = row["FOLDERID"].ToString();
                        FInfo.OwnerID = row["OWNERID"].ToString();
                        FInfo.OwnerName = row["USERNAME"].ToString();
                        FInfo.FileName = row["FILENAME"].ToString();
                        FInfo.FileDesc = row["FILEDESC"].ToString();
                        FInfo.CreateDate = row["FILECREATEDDATE"].ToString();
                        FInfo.ModifyDate = row["FILEMODIFIEDDATE"].ToString();
                        FInfo.AccessedDate = row["FILEACCESSEDDATE"].ToString();
                        // These parses throw on text they cannot read, for example an empty
                        // FILESIZE. bool.Parse accepts "True" or "False" in any letter case. A
                        // failure goes to the catch block, so the whole call fails rather than
                        // skipping the row.
                        FInfo.FileSize = float.Parse(row["FILESIZE"].ToString());
                        FInfo.Checkout = bool.Parse(row["CHECKOUTFLG"].ToString());
                        FInfo.CheckoutBy = row["CHECKOUTBY"].ToString();
                        FInfo.VersionOwner = row["VERSIONOWNER"].ToString();
                        FInfo.Version = row["VERSIONS"].ToString();
                        FInfo.Pages = row["PAGECOUNT"].ToString();
                        FInfo.ProfileID = row["PROFID"].ToString();
                        FInfo.ProfileName = row["PROFILENAME"].ToString();
                        FInfo.DocType = row["DOCUMENTTYPE"].ToString();
                        FInfo.Notes = row["NOTES"].ToString();
                        FInfo.VersionOwnerName = row["VERSIONOWNERNAME"].ToString();
                        FInfo.Location = row["LOCATION"].ToString();
                        FInfo.FlagName = row["FLGNAME"].ToString();
                        FInfo.ChkOutName = row["CHKOUTNAME"].ToString();
                        FInfo.VNote = row["VERSIONNOTE"].ToString();

                        List<Property> FInfoIndex = new List<Property> { };

                        // The full property list from table 1 is attached to each file row. It is
                        // not filtered per file, so if table 0 returned several rows, each would
                        // carry the same properties.
                        for (int IRow = 0; IRow < DS.Tables[1].Rows.Count; IRow++)
                        {
                            Property PInfo = new Property();
                            PInfo.Index = DS.Tables[1].Rows[IRow]["PROPERTYNAME"].ToString();
                            PInfo.Value = DS.Tables[1].Rows[IRow]["PROPERTYVALUE"].ToString();
                            FInfoIndex.Add(PInfo);
                        }

                        FInfo.Index = FInfoIndex;

                        DetailTable.Add(FInfo);
                    }

                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    DetailInfo.Result = getAllResponse(arrResponse);
                    DetailInfo.Detail = DetailTable;
                }
                else
                {

                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    DetailInfo.Result = getAllResponse(arrResponse);
                }

                // On both success and no-data, DetailInfo comes back with its Result set. Detail
                // is set only when rows were found.
                return DetailInfo;

            }
            catch (Exception ex)
            {
                
                // Exceptions from the query or the field parsing become status "1" with the
                // exception message.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);

                DetailInfo.Result = getAllResponse(arrResponse);
                return DetailInfo;
            }
            finally
            {
                // The format is set here as in UpdateSecurity. This finally holds no DB cleanup,
                // because the inner finally already closed the connection.
                ResponseFormat = System.ServiceModel.Web.WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        

        /// <summary>
        /// Returns metadata and index properties for the file stored at a given location. The order
        /// differs from the ID lookup: it queries first and checks the LIST right afterwards,
        /// because the file ID is known only once the location has been resolved.
        /// </summary>
        public Documents GetFileDetailsByLocation(string TokenID, string Location)
        {
            Documents DetailInfo = new Documents();

            DataSet DS = new DataSet();

            try
            {
                if (cacheExist(TokenID) == false)
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    DetailInfo.Result = getAllResponse(arrResponse);
                    return DetailInfo;
                }

                // Only null or empty locations are rejected here. A location that matches nothing
                // becomes the no-data response further down.
                if (string.IsNullOrEmpty(Location) == true)
                {

                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid Location");
                    DetailInfo.Result = getAllResponse(arrResponse);
                    return DetailInfo;
                }

                arrParam = new ArrayList();
                arrValue = new ArrayList();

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

                // FLAG 15 selects a lookup by PATH. All other slots are DBNull, including FILEID.
                arrValue.Add(15);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                // Each pair of backslash characters becomes a single backslash before the path is
                // sent. For example, "Share\\Docs\\a.pdf" is sent as "Share\Docs\a.pdf".
                arrValue.Add(Location.Replace("\\\\", "\\"));
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);
                arrValue.Add(System.DBNull.Value);

                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();

                try
                {
                    DS = DB.storeProcedureDataset("API_FILEDETAIL", arrParam, arrValue);
                }
                finally
                {
                    DB.closeConnection();
                    DB.Dispose();
                }

                if (DS.Tables[0].Rows.Count > 0)
                {
                    // The user ID is resolved only when the location matched at least one row.
                    string UID = GetUserID(TokenID);

                    // The LIST right is checked against the FILEID of the first returned row only.
                    // Any further rows are returned under that single check.
                    bool ApplyRight = EvlaVia.Common.APIFileFolderRight(DS.Tables[0].Rows[0]["FILEID"].ToString(), EvlaVia.RIGHT.LIST, UID);

                    if (ApplyRight == false)
                    {
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add(common_security_msg);
                        DetailInfo.Result = getAllResponse(arrResponse);
                        return DetailInfo;
                    }

                    // Builds each row in the same way as GetFileDetailsByID, so a change to the
                    // FileDetail mapping should be made in both methods.
                    List<FileDetail> DetailTable = new List<FileDetail>();

                    for (int iRow = 0; iRow < DS.Tables[0].Rows.Count; iRow++)
                    {
                        FileDetail FInfo = new FileDetail();

                        DataRow row = DS.Tables[0].Rows[iRow];

                        FInfo.FileID = row["FILEID"].ToString();
                        FInfo.FolderID = row["FOLDERID"].ToString();
                        FInfo.OwnerID = row["OWNERID"].ToString();
                        FInfo.OwnerName = row["USERNAME"].ToString();
                        FInfo.FileName = row["FILENAME"].ToString();
                        FInfo.FileDesc = row["FILEDESC"].ToString();
                        FInfo.CreateDate = row["FILECREATEDDATE"].ToString();
                        FInfo.ModifyDate = row["FILEMODIFIEDDATE"].ToString();
                        FInfo.AccessedDate = row["FILEACCESSEDDATE"].ToString();
                        FInfo.FileSize = float.Parse(row["FILESIZE"].ToString());
                        FInfo.Checkout = bool.Parse(row["CHECKOUTFLG"].ToString());
                        FInfo.CheckoutBy = row["CHECKOUTBY"].ToString();
                        FInfo.VersionOwner = row["VERSIONOWNER"].ToString();
                        FInfo.Version = row["VERSIONS"].ToString();
                        FInfo.Pages = row["PAGECOUNT"].ToString();
                        FInfo.ProfileID = row["PROFID"].ToString();
                        FInfo.ProfileName = row["PROFILENAME"].ToString();
                        FInfo.DocType = row["DOCUMENTTYPE"].ToString();
                        FInfo.Notes = row["NOTES"].ToString();
                        FInfo.VersionOwnerName = row["VERSIONOWNERNAME"].ToString();
                        FInfo.Location = row["LOCATION"].ToString();
                        FInfo.FlagName = row["FLGNAME"].ToString();
                        FInfo.ChkOutName = row["CHKOUTNAME"].ToString();
                        FInfo.VNote = row["VERSIONNOTE"].ToString();

                        List<Property> FInfoIndex = new List<Property> { };

                        // Every file row again receives the whole of table 1 as its property list.
                        for (int IRow = 0; IRow < DS.Tables[1].Rows.Count; IRow++)
                        {
                            Property PInfo = new Property();
                            PInfo.Index = DS.Tables[1].Rows[IRow]["PROPERTYNAME"].ToString();
                            PInfo.Value = DS.Tables[1].Rows[IRow]["PROPERTYVALUE"].ToString();
                            FInfoIndex.Add(PInfo);
                        }

                        FInfo.Index = FInfoIndex;

                        DetailTable.Add(FInfo);
                    }

                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    DetailInfo.Result = getAllResponse(arrResponse);
                    DetailInfo.Detail = DetailTable;

                    
                }
                else
                {

                    // A location with no matching file returns status "1" with blnak_data_msg, and
                    // no rights check is made.
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    DetailInfo.Result = getAllResponse(arrResponse);

                    
                }

                return DetailInfo;

            }
            catch (Exception ex)
            {

                // Parse or query failures are returned as status "1" together with the exception
                // text.
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);

                DetailInfo.Result = getAllResponse(arrResponse);
                
                return DetailInfo;
            }
            finally
            {
                // Sets the response format from the request's "Format" parameter on every exit
                // path, including the early token and location rejections.
                ResponseFormat = System.ServiceModel.Web.WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
    }
}
