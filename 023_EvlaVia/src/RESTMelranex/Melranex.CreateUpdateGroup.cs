/*
 * Handles one REST request that creates, updates or deletes a user group and returns a
 * CreateUserReturn whose Result comes from getAllResponse. After the token is checked in the
 * cache, ActionType 2 deletes the GROUPMASTER row, ActionType 1 fills blank request fields from
 * the stored row and merges member changes, and any other value takes the create path after a name
 * check. Create and update both encode the rights as Y/N strings and call the UPDATEGROUP
 * procedure. They do this through class fields shared with other methods, such as DB and the
 * parallel parameter lists. The finally block closes the connection and sets the response format
 * on every exit.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using System.Security.Cryptography;
using System.Net.Mail;
using System.Data;
using System.Data.SqlClient;
using System.Collections;
using System.Web;
using System.Web.UI;
using ICSharpCode.SharpZipLib.Zip;
namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        /// <summary>
        /// Status "0" is sent both for success and for validation failures such as an unknown
        /// GroupID, so a caller has to read the message as well. Status "1" is sent only from the
        /// two catch blocks.
        /// </summary>
        public CreateUserReturn CreateUpdateGroup(CreateGroup obj)
        {
            CreateUserReturn oRes = new CreateUserReturn();
            try
            {
                oRes = new CreateUserReturn();
                // DB is an instance field, so it is replaced on each call and is closed and
                // disposed in the finally block. The connection must be open before any query
                // below runs.
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                string GroupId = "";
                string ValStr = "";
                string ColumnValues = "";
                // A token missing from the cache sets the invalid-token response and skips
                // everything else. This is the one path that leaves the try without a return and
                // reaches the final return statement.
                if (!cacheExist(obj.TokenID))
                {
                    oRes = new CreateUserReturn();
                    arrResponse = new ArrayList();
                    //Invalid token
                    arrResponse.Add("0");
                    arrResponse.Add(this.InvalidTokenResponse);
                    oRes.Result = getAllResponse(arrResponse);
                }
                else
                {
                    // GETGROUPDATA gets a single GUID parameter: 0 when creating, otherwise the
                    // requested GroupID. The dataset is fetched for every action, but its first
                    // table is read only in the create branch, to find which requested user IDs
                    // exist.
                    arrParam = new ArrayList();
                    arrValue = new ArrayList();
                    arrParam.Add("GUID");
                    if (obj.ActionType == 0)
                    {
                        arrValue.Add(0);
                    }
                    else
                    {
                        arrValue.Add(obj.GroupID);
                    }
                    DataSet dsGroupData = new DataSet();
                    dsGroupData = DB.storeProcedureDataset("GETGROUPDATA", arrParam, arrValue, null, null, null, null);
                    // Delete path: every outcome returns from inside this block. Its own catch
                    // turns an exception into status "1" before the outer catch sees it.
                    if (obj.ActionType == 2)
                    {
                        try
                        {
                            // Delete Group
                            if (string.IsNullOrEmpty(obj.GroupID))
                            {
                                oRes = new CreateUserReturn();
                                arrResponse = new ArrayList();
                                arrResponse.Add("0");
                                arrResponse.Add("Enter Valid GroupID");
                                oRes.Result = getAllResponse(arrResponse);
                                DB.closeConnection();
                                return oRes;
                            }
                            else
                            {
                                GroupId = obj.GroupID;
                                DataTable dtDeleteGroup = new DataTable();
                                // The lookup upper-cases and trims the GroupID and doubles single
                                // quotes so the value stays inside the SQL string literal. Zero
                                // rows means the ID is reported as invalid.
                                dtDeleteGroup = DB.cmdDataTable("SELECT * FROM GROUPMASTER WHERE UPPER(GROUPID) ='" + obj.GroupID.ToUpper().Trim().Replace("'", "''") + "'");
                                if (dtDeleteGroup.Rows.Count > 0)
                                {
                                    // The DELETE matches GroupId as received, with only quote
                                    // doubling applied.
                                    DB.cmdExecuteNonQuery("DELETE FROM GROUPMASTER WHERE GROUPID='" + GroupId.Replace("'", "''") + "'", null, null, null, null);
                                    arrResponse = new ArrayList();
                                    // The reply carries an empty CreateUserDetail with no ID set,
                                    // unlike the create and update replies.
                                    CreateUserDetail oUserDelete = new CreateUserDetail();
                                    arrResponse.Add("0");
                                    arrResponse.Add(common_success_msg);
                                    oRes.Result = getAllResponse(arrResponse);
                                    DB.closeConnection();
                                    DB.Dispose();
                                    oRes.UserDetail = oUserDelete;
                                    return oRes;
                                }
                                else
                                {
                                    oRes = new CreateUserReturn();
                                    arrResponse = new ArrayList();
                                    arrResponse.Add("0");
                                    arrResponse.Add("Enter Valid GroupID");
                                    oRes.Result = getAllResponse(arrResponse);
                                    DB.closeConnection();
                                    return oRes;
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            oRes = new CreateUserReturn();
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add(common_exception_msg + ex.Message);
                            oRes.Result = getAllResponse(arrResponse);
                            return oRes;
                        }
                    }
                    else
                    {
                        // Update path: a missing GroupID returns early; otherwise GroupId is kept
                        // for the GID procedure parameter. On create, GroupId stays an empty
                        // string.
                        if (obj.ActionType == 1)
                        {
                            //Update group
                            if (string.IsNullOrEmpty(obj.GroupID))
                            {
                                oRes = new CreateUserReturn();
                                arrResponse = new ArrayList();
                                arrResponse.Add("0");
                                arrResponse.Add("Enter Valid GroupID");
                                oRes.Result = getAllResponse(arrResponse);
                                DB.closeConnection();
                                return oRes;
                            }
                            else
                            {
                                GroupId = obj.GroupID;
                                DataTable dtUpdateGroup = new DataTable();
                                dtUpdateGroup = DB.cmdDataTable("SELECT * FROM GROUPMASTER WHERE UPPER(GROUPID) ='" + obj.GroupID.ToUpper().Trim().Replace("'", "''") + "'");
                                // When the group exists, each request field left null or empty is
                                // taken from the stored row, so a partial update keeps current
                                // values. When no row matches, the request values are used as sent
                                // and the update still goes ahead.
                                if (dtUpdateGroup.Rows.Count > 0)
                                {
                                    if (string.IsNullOrEmpty(obj.Description)) { obj.Description = Convert.ToString(dtUpdateGroup.Rows[0]["GROUPDESC"]); }
                                    if (string.IsNullOrEmpty(obj.GroupName)) { obj.GroupName = Convert.ToString(dtUpdateGroup.Rows[0]["GROUPNAME"]); }
                                    // GROUPRIGHT is read in the layout the encoder below writes:
                                    // positions 0 to 8 are the security level ladder, 9 is
                                    // NewFolder, 10 Export and 11 SetAvailableProfiles. Each read
                                    // needs that position to exist in the stored string.
                                    char[] chrSearchRistts = Convert.ToString(dtUpdateGroup.Rows[0]["GROUPRIGHT"]).ToCharArray();
                                    if (string.IsNullOrEmpty(obj.DefaultSecurity))
                                    {
                                        // The level is recovered as one less than the first 'n'
                                        // among positions 0 to 8. For "YYYYNNNNN" the first 'n' is
                                        // at 4, giving "3", which the encoder turns back into the
                                        // same nine characters. With no 'n', the fallback "8"
                                        // means all nine are set.
                                        for (int i = 0; i <= 8; i++)
                                        {
                                            if (chrSearchRistts[i].ToString().ToLower() == "n")
                                            {
                                                obj.DefaultSecurity = (i - 1).ToString();
                                                break;
                                            }
                                        }
                                        if (string.IsNullOrEmpty(obj.DefaultSecurity)) { obj.DefaultSecurity = "8"; }
                                    }
                                    // Stored flags become the strings "true" or "false", the forms
                                    // the encoder below accepts, so unchanged values survive the
                                    // round trip.
                                    if (string.IsNullOrEmpty(obj.NewFolder)) { obj.NewFolder = chrSearchRistts[9].ToString().ToLower() == "y" ? "true" : "false"; }
                                    if (string.IsNullOrEmpty(obj.Export)) { obj.Export = chrSearchRistts[10].ToString().ToLower() == "y" ? "true" : "false"; }
                                    if (string.IsNullOrEmpty(obj.SetAvailableProfiles)) { obj.SetAvailableProfiles = chrSearchRistts[11].ToString().ToLower() == "y" ? "true" : "false"; }
                                    // GROUPAPPRIGHT holds twelve system rights in the same order
                                    // ValStr is built below, from CreateCabinets at 0 to
                                    // CreateEmailReminderJobs at 11.
                                    char[] chrAppRistts = Convert.ToString(dtUpdateGroup.Rows[0]["GROUPAPPRIGHT"]).ToCharArray();
                                    if (string.IsNullOrEmpty(obj.DefaultSystemRights.CreateCabinets)) { obj.DefaultSystemRights.CreateCabinets = chrAppRistts[0].ToString().ToLower() == "y" ? "true" : "false"; }
                                    if (string.IsNullOrEmpty(obj.DefaultSystemRights.CreateFolderSection)) { obj.DefaultSystemRights.CreateFolderSection = chrAppRistts[1].ToString().ToLower() == "y" ? "true" : "false"; }
                                    if (string.IsNullOrEmpty(obj.DefaultSystemRights.CreateProfileIndexes)) { obj.DefaultSystemRights.CreateProfileIndexes = chrAppRistts[2].ToString().ToLower() == "y" ? "true" : "false"; }
                                    if (string.IsNullOrEmpty(obj.DefaultSystemRights.EditAuditSettings)) { obj.DefaultSystemRights.EditAuditSettings = chrAppRistts[3].ToString().ToLower() == "y" ? "true" : "false"; }
                                    if (string.IsNullOrEmpty(obj.DefaultSystemRights.RunAuditQueries)) { obj.DefaultSystemRights.RunAuditQueries = chrAppRistts[4].ToString().ToLower() == "y" ? "true" : "false"; }
                                    if (string.IsNullOrEmpty(obj.DefaultSystemRights.EditDocumentStatusIcons)) { obj.DefaultSystemRights.EditDocumentStatusIcons = chrAppRistts[5].ToString().ToLower() == "y" ? "true" : "false"; }
                                    if (string.IsNullOrEmpty(obj.DefaultSystemRights.CreateTemplates)) { obj.DefaultSystemRights.CreateTemplates = chrAppRistts[6].ToString().ToLower() == "y" ? "true" : "false"; }
                                    if (string.IsNullOrEmpty(obj.DefaultSystemRights.EmptyRecycleBin)) { obj.DefaultSystemRights.EmptyRecycleBin = chrAppRistts[7].ToString().ToLower() == "y" ? "true" : "false"; }
                                    if (string.IsNullOrEmpty(obj.DefaultSystemRights.CreatePublicLink)) { obj.DefaultSystemRights.CreatePublicLink = chrAppRistts[8].ToString().ToLower() == "y" ? "true" : "false"; }
                                    if (string.IsNullOrEmpty(obj.DefaultSystemRights.CreateWorkflow)) { obj.DefaultSystemRights.CreateWorkflow = chrAppRistts[9].ToString().ToLower() == "y" ? "true" : "false"; }
                                    if (string.IsNullOrEmpty(obj.DefaultSystemRights.CreateEForm)) { obj.DefaultSystemRights.CreateEForm = chrAppRistts[10].ToString().ToLower() == "y" ? "true" : "false"; }
                                    if (string.IsNullOrEmpty(obj.DefaultSystemRights.CreateEmailReminderJobs)) { obj.DefaultSystemRights.CreateEmailReminderJobs = chrAppRistts[11].ToString().ToLower() == "y" ? "true" : "false"; }
                                }
                                DataTable dt1 = new DataTable();
                                string AppendUserId = string.Empty;
                                // Current members come from USERGROUP, matched case-insensitively
                                // on GroupID, and are joined into a comma list in row order.
                                dt1 = DB.cmdDataTable("SELECT * FROM USERGROUP WHERE UPPER(GROUPID) ='" + obj.GroupID.ToUpper().Trim().Replace("'", "''") + "'");
                                if (dt1.Rows.Count > 0)
                                {
                                    foreach (DataRow row in dt1.Rows)
                                    {
                                        AppendUserId = string.IsNullOrEmpty(AppendUserId) ? row["USERID"].ToString() : AppendUserId + "," + row["USERID"].ToString();
                                    }
                                }
                                // Added IDs are upper-cased and appended after the current
                                // members, and duplicates are removed further down. With no
                                // current members the result starts with a comma, e.g. ",U3". The
                                // joins below drop that leading empty entry.
                                if (!string.IsNullOrEmpty(obj.AddUserID))
                                { obj.UserID = AppendUserId + "," + obj.AddUserID.ToUpper(); }
                                else
                                {
                                    obj.UserID = AppendUserId;
                                }
                                // Removal compares IDs exactly, case included, after splitting on
                                // commas, and Except also drops repeated IDs. For example,
                                // "U1,U2,U3" minus "U2" gives "U1,U3".
                                if (!string.IsNullOrEmpty(obj.RemoveUserID))
                                {
                                    string[] sFullRemoveUserID = obj.RemoveUserID.Split(',');
                                    List<string> lstObtainUserID = obj.UserID.Split(',').Except(sFullRemoveUserID).ToList();
                                    // If removal would leave no IDs at all, UserID keeps its value
                                    // from before the removal.
                                    if (lstObtainUserID != null && lstObtainUserID.Count > 0)
                                    {
                                        obj.UserID = string.Empty;
                                        foreach (var item in lstObtainUserID)
                                        {
                                            obj.UserID = string.IsNullOrEmpty(obj.UserID) ? item : obj.UserID + "," + item;
                                        }
                                    }
                                }
                                // Distinct keeps the first occurrence of each ID in order, so
                                // "U1,U3,U1" becomes "U1,U3". A leading empty entry vanishes
                                // because the join adds a comma only once UserID is non-empty.
                                if (!string.IsNullOrEmpty(obj.UserID))
                                {
                                    string[] sArrUserID = obj.UserID.Split(',');
                                    if (sArrUserID != null && sArrUserID.Count() > 0)
                                    {
                                        obj.UserID = string.Empty;
                                        foreach (string str in sArrUserID.Distinct())
                                        {
                                            obj.UserID = string.IsNullOrEmpty(obj.UserID) ? str : obj.UserID + "," + str;
                                        }
                                    }
                                }
                            }
                        }
                        else
                        {
                            // Create path: a scalar result other than "-1" is taken to mean the
                            // name is already used, matched case-insensitively after trimming.
                            // These early returns leave closing the connection to the finally
                            // block.
                            if (DB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE UPPER(GROUPNAME) ='" + obj.GroupName.ToUpper().Trim().Replace("'", "''") + "'", false).ToString() != "-1")
                            {
                                oRes = new CreateUserReturn();
                                arrResponse = new ArrayList();
                                arrResponse.Add("0");
                                arrResponse.Add(Resources.messages.GU5);
                                oRes.Result = getAllResponse(arrResponse);
                                return oRes;
                            }
                            else if (obj.GroupName.Trim() == "")
                            {
                                // A name made only of spaces is rejected here. GroupName must be
                                // non-null, since the lookup above already dereferences it.
                                oRes = new CreateUserReturn();
                                arrResponse = new ArrayList();
                                arrResponse.Add("0");
                                arrResponse.Add(Resources.messages.A50);
                                oRes.Result = getAllResponse(arrResponse);
                                return oRes;
                            }
                            else
                            {
                                if (!string.IsNullOrEmpty(obj.AddUserID))
                                {
                                    // Membership always starts with UR0001. Each requested ID
                                    // found in the GETGROUPDATA rows is then appended, and
                                    // requested IDs with no matching row are dropped without any
                                    // message.
                                    obj.UserID = "UR0001";
                                    if (dsGroupData.Tables[0].Rows.Count > 0)
                                    {
                                        string[] FullAddUserDetail = obj.AddUserID.Split(',');
                                        if (FullAddUserDetail != null && FullAddUserDetail.Count() > 0)
                                        {
                                            foreach (string AddUser in FullAddUserDetail)
                                            {
                                                foreach (DataRow dr in dsGroupData.Tables[0].Rows)
                                                {
                                                    // Matching ignores case and appends the stored
                                                    // spelling: a requested "ur0002" that matches a
                                                    // stored "UR0002" gives "UR0001,UR0002".
                                                    if (dr["USERID"].ToString().ToLower() == AddUser.ToLower())
                                                    { obj.UserID = obj.UserID + "," + dr["USERID"].ToString(); }
                                                }
                                            }
                                        }
                                    }
                                }
                                else { obj.UserID = "UR0001"; } //default admin 
                            }
                        }
                        int A = 0;
                        // DefaultSecurity must parse as an integer. Empty means 0, so only
                        // position 0 is set.
                        A = !string.IsNullOrEmpty(obj.DefaultSecurity) ? Convert.ToInt32(obj.DefaultSecurity) : 0;
                        // Positions 0 to 8 are 'Y' up to and including level A and 'N' after it. A
                        // = 3 gives "YYYYNNNNN", A = 8 or more gives nine 'Y', and a negative A
                        // gives nine 'N'.
                        for (int i = 0; i <= 8; i++)
                        {
                            ColumnValues = ColumnValues + (i <= A ? "Y" : "N");
                        }
                        // Each flag adds one character: 'Y' for "true" or "1" in any case, and 'N'
                        // for anything else, including empty. GROUPRIGHT therefore ends up twelve
                        // characters long, e.g. "YYYYNNNNN" + "YNY".
                        ColumnValues = !string.IsNullOrEmpty(obj.NewFolder) && (obj.NewFolder.ToLower() == "true" || obj.NewFolder.ToLower() == "1") ? ColumnValues + "Y" : ColumnValues + "N";
                        ColumnValues = !string.IsNullOrEmpty(obj.Export) && (obj.Export.ToLower() == "true" || obj.Export.ToLower() == "1") ? ColumnValues + "Y" : ColumnValues + "N";
                        ColumnValues = !string.IsNullOrEmpty(obj.SetAvailableProfiles) && (obj.SetAvailableProfiles.ToLower() == "true" || obj.SetAvailableProfiles.ToLower() == "1") ? ColumnValues + "Y" : ColumnValues + "N";
                        // ValStr gets the twelve system-right characters by the same rule.
                        // DefaultSystemRights must be non-null on every path that reaches here.
                        ValStr = !string.IsNullOrEmpty(obj.DefaultSystemRights.CreateCabinets) && (obj.DefaultSystemRights.CreateCabinets.ToLower() == "true" || obj.DefaultSystemRights.CreateCabinets.ToLower() == "1") ? "Y" : "N";
                        ValStr = !string.IsNullOrEmpty(obj.DefaultSystemRights.CreateFolderSection) && (obj.DefaultSystemRights.CreateFolderSection.ToLower() == "true" || obj.DefaultSystemRights.CreateFolderSection.ToLower() == "1") ? ValStr + "Y" : ValStr + "N";
                        ValStr = !string.IsNullOrEmpty(obj.DefaultSystemRights.CreateProfileIndexes) && (obj.DefaultSystemRights.CreateProfileIndexes.ToLower() == "true" || obj.DefaultSystemRights.CreateProfileIndexes.ToLower() == "1") ? ValStr + "Y" : ValStr + "N";
                        ValStr = !string.IsNullOrEmpty(obj.DefaultSystemRights.EditAuditSettings) && (obj.DefaultSystemRights.EditAuditSettings.ToLower() == "true" || obj.DefaultSystemRights.EditAuditSettings.ToLower() == "1") ? ValStr + "Y" : ValStr + "N";
                        ValStr = !string.IsNullOrEmpty(obj.DefaultSystemRights.RunAuditQueries) && (obj.DefaultSystemRights.RunAuditQueries.ToLower() == "true" || obj.DefaultSystemRights.RunAuditQueries.ToLower() == "1") ? ValStr + "Y" : ValStr + "N";
                        ValStr = !string.IsNullOrEmpty(obj.DefaultSystemRights.EditDocumentStatusIcons) && (obj.DefaultSystemRights.EditDocumentStatusIcons.ToLower() == "true" || obj.DefaultSystemRights.EditDocumentStatusIcons.ToLower() == "1") ? ValStr + "Y" : ValStr + "N";
                        ValStr = !string.IsNullOrEmpty(obj.DefaultSystemRights.CreateTemplates) && (obj.DefaultSystemRights.CreateTemplates.ToLower() == "true" || obj.DefaultSystemRights.CreateTemplates.ToLower() == "1") ? ValStr + "Y" : ValStr + "N";
                        ValStr = !string.IsNullOrEmpty(obj.DefaultSystemRights.EmptyRecycleBin) && (obj.DefaultSystemRights.EmptyRecycleBin.ToLower() == "true" || obj.DefaultSystemRights.EmptyRecycleBin.ToLower() == "1") ? ValStr + "Y" : ValStr + "N";
                        ValStr = !string.IsNullOrEmpty(obj.DefaultSystemRights.CreatePublicLink) && (obj.DefaultSystemRights.CreatePublicLink.ToLower() == "true" || obj.DefaultSystemRights.CreatePublicLink.ToLower() == "1") ? ValStr + "Y" : ValStr + "N";
                        ValStr = !string.IsNullOrEmpty(obj.DefaultSystemRights.CreateWorkflow) && (obj.DefaultSystemRights.CreateWorkflow.ToLower() == "true" || obj.DefaultSystemRights.CreateWorkflow.ToLower() == "1") ? ValStr + "Y" : ValStr + "N";
                        ValStr = !string.IsNullOrEmpty(obj.DefaultSystemRights.CreateEForm) && (obj.DefaultSystemRights.CreateEForm.ToLower() == "true" || obj.DefaultSystemRights.CreateEForm.ToLower() == "1") ? ValStr + "Y" : ValStr + "N";
                        ValStr = !string.IsNullOrEmpty(obj.DefaultSystemRights.CreateEmailReminderJobs) && (obj.DefaultSystemRights.CreateEmailReminderJobs.ToLower() == "true" || obj.DefaultSystemRights.CreateEmailReminderJobs.ToLower() == "1") ? ValStr + "Y" : ValStr + "N";
                        arrParam = new ArrayList();
                        arrValue = new ArrayList();
                        // The five lists are parallel: entry n in each describes the same
                        // procedure parameter, as the index comments show. INTID is 1 for create
                        // and 2 for update.
                        arrParam.Add("INTID"); //0
                        if (obj.ActionType == 0)
                        {
                            arrValue.Add(1);
                        }
                        else if (obj.ActionType == 1)
                        {
                            arrValue.Add(2);
                        }
                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.Int);
                        arrSize.Add(1);
                        arrParam.Add("GNAME"); //1
                        arrValue.Add(obj.GroupName.Trim());
                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.NVarChar);
                        // Text sizes follow the trimmed lengths, so each string parameter is
                        // declared exactly as long as its value.
                        arrSize.Add(obj.GroupName.Trim().Length);
                        arrParam.Add("GDESC"); //2
                        arrValue.Add((obj.Description ?? string.Empty).Trim());
                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.NVarChar);
                        arrSize.Add((obj.Description ?? string.Empty).Trim().Length);
                        arrParam.Add("UID"); //3
                        arrValue.Add(obj.UserID);
                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.VarChar);
                        // UserID is the comma list built above; a null value is given size 0.
                        arrSize.Add(null == obj.UserID ? 0 : obj.UserID.Length);
                        arrParam.Add("GRIGHT"); //4
                        arrValue.Add(ColumnValues);
                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.VarChar);
                        arrSize.Add(ColumnValues.Length);
                        arrParam.Add("APPRIGHT"); //5
                        arrValue.Add(ValStr);
                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.VarChar);
                        arrSize.Add(ValStr.Length);
                        // APPLYALL and READONLYGROUP are both always sent as 0.
                        arrParam.Add("APPLYALL"); //6
                        arrValue.Add(0);
                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.Bit);
                        arrSize.Add(1);
                        arrParam.Add("GID"); //7
                        arrValue.Add(GroupId);
                        // GID is the one parameter with type 3 and a fixed size of 6. It carries
                        // GroupId on update and an empty string on create.
                        arrType.Add(3);
                        arrDbType.Add(SqlDbType.VarChar);
                        arrSize.Add(6);
                        arrParam.Add("READONLYGROUP");//8
                        arrValue.Add(0);
                        arrType.Add(1);
                        arrDbType.Add(SqlDbType.Bit);
                        arrSize.Add(1);
                        DB.storeProcedureNonQuery("UPDATEGROUP", arrParam, arrValue, arrType, ref arrReturn, arrDbType, arrSize);
                        arrResponse = new ArrayList();
                        CreateUserDetail oUser = new CreateUserDetail(); arrResponse.Add("0");
                        arrResponse.Add(common_success_msg);
                        oRes.Result = getAllResponse(arrResponse);
                        // The first entry of arrReturn after UPDATEGROUP becomes the ID returned
                        // to the caller, for both create and update.
                        oUser.ID = arrReturn[0].ToString();
                        DB.closeConnection();
                        DB.Dispose();
                        oRes.UserDetail = oUser;
                        return oRes;
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception outside the delete branch, such as a DefaultSecurity value that is
                // not an integer, becomes status "1" with the exception message appended.
                oRes = new CreateUserReturn();
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                oRes.Result = getAllResponse(arrResponse);
                return oRes;
            }
            finally
            {
                // This runs after every return above, so the connection is closed and disposed on
                // early exits too.
                if (DB != null) { DB.closeConnection(); DB.Dispose(); }
                // The reply format comes from the request's Format query parameter through
                // getReturnResponse. WebOperationContext.Current must be set here, as it is during
                // a WCF web call.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
            // Reached only by the invalid-token path, which sets oRes without returning.
            return oRes;
        }
    }
}
