/*
 * Creates, updates or deletes a user of type "1" for a REST call, answering with a
 * CreateUserReturn whose Result comes from a status/message list passed to getAllResponse. After
 * token and action-type checks it opens the shared DB connection. Deletes go to the DELUSER
 * procedure, while adds and updates pass licence limits, load GETUSERDATA, fill blank update
 * fields from the stored row, build a comma-separated group list and validate the input. The
 * checked values are packed into parallel lists for the UPDATEUSER procedure, whose first output
 * becomes the returned ID, and the finally block closes the connection and sets the response
 * format.
 */
using System;
using System.Data;
using System.ServiceModel;
using System.ServiceModel.Web;
using System.ServiceModel.Activation;
using System.Text.RegularExpressions;
using System.Collections;
using System.Web;
using System.Web.Security;
using System.Linq;
using System.Resources;
using DBOperation;
using JalraVex;
using GalbeRio;
using DevExpress.XtraRichEdit;
using DevExpress.XtraRichEdit.Export;
using DevExpress.XtraRichEdit.Model;
using Svg;
using Newtonsoft.Json;

namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended,IProfile_mappings
    {
        /// <summary>
        /// Every exit builds a fresh CreateUserReturn, and only the path that reaches UPDATEUSER
        /// also sets UserDetail. The first status item is "0" on success and also on several of the
        /// rejections, so the message text is what tells the outcomes apart.
        /// </summary>
        public CreateUserReturn CreateUpdateConcUser(CreateUser obj)
        {
            // UserType is overwritten with "1" whatever the caller sent; iUsertype below is parsed
            // from it and later passed as the USERTYPE parameter.
            obj.UserType = "1";
            // The token check and the action-type check sit outside the try, so their early
            // returns skip the finally block and do not set the outgoing response format.
            if (!cacheExist(obj.TokenID))
            {
                // An unknown token gets status "0" and InvalidTokenResponse without any database
                // work.
                CreateUserReturn _retUn = new CreateUserReturn();
                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(InvalidTokenResponse);
                _retUn.Result = getAllResponse(arrResponse);
                return _retUn;
            }
            // Action types of 0 or greater than SaveAction.Delete are rejected before the
            // connection opens; the remaining values select the Delete, Add or Update branches
            // below.
            if ((obj.ActionType == 0) || (obj.ActionType > (int)SaveAction.Delete))
            {
                CreateUserReturn _retUn = new CreateUserReturn();
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add("Invalid Action Type");
                _retUn.Result = getAllResponse(arrResponse);
                return _retUn;
            }
                
            try
            {
                #region Local variables...
                // Local variable.
                CreateUserReturn _retUn = new CreateUserReturn();
                int iAction = obj.ActionType;
                int iUsertype = Convert.ToInt32(obj.UserType);
                // sUserid becomes "0" for an add or the stored ID for an update and feeds the UID
                // parameter; sEncPassword holds the already encrypted password, or an empty string
                // for non-zero authentication types.
                string sUserid = "", sLoginName = "", sEncPassword = "";
                #endregion

                #region Instantiate object.
                
                // The connection is kept in the shared DB field, so the finally block can close it
                // on every path inside the try, including early returns that do not call
                // closeConnection themselves.
                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();

                #endregion

                // ALLCOUNT is called after the connection is open and before str_NoOfConUsers,
                // dv_blnTrail and the user-limit fields are read below.
                ALLCOUNT();

                // Deletes are handled before the licence checks, so they go through even when the
                // concurrent-user count is 0 or the trial flag is set.
                if (iAction == (int)SaveAction.Delete)
                {
                    if (String.IsNullOrEmpty(obj.UserID))
                    {
                        _retUn = new CreateUserReturn();
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("Enter Valid UserID");
                        _retUn.Result = getAllResponse(arrResponse);
                        DB.closeConnection();
                        return _retUn;
                    }
                    DataTable tb = new DataTable();
                    // Single quotes in the ID are doubled before it is embedded in the SQL text;
                    // the row count then decides between "Invalid UserID" and the delete.
                    tb = DB.cmdDataTable("SELECT * FROM USERMASTER WHERE USERID='" + obj.UserID.Replace("'", "''") + "'");
                    if (tb.Rows.Count > 0)
                    {
                        // The account with ID UR0001 can never be deleted through this call; it is
                        // refused with message A771.
                        if (Convert.ToString(tb.Rows[0]["USERID"]) == "UR0001")
                        {
                            _retUn = new CreateUserReturn();
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add(Resources.messages.A771);
                            _retUn.Result = getAllResponse(arrResponse);
                            DB.closeConnection();
                            return _retUn;
                        }
                        // DELUSER receives the ID to delete as UID and UR0001 as REPLACEUID; the
                        // name at each index of arrParam pairs with the value at the same index of
                        // arrValue, so both lists must be filled in the same order.
                        ArrayList arrParam = new ArrayList();
                        ArrayList arrValue = new ArrayList();
                        arrParam.Add("UID");
                        arrValue.Add(obj.UserID);
                        arrParam.Add("REPLACEUID");
                        arrValue.Add("UR0001");
                        DB.storeProcedureNonQuery("DELUSER", arrParam, arrValue);
                        
                        tb.Dispose();
                        _retUn = new CreateUserReturn();
                        arrResponse = new ArrayList();
                        arrResponse.Add("0");
                        arrResponse.Add(common_success_msg);
                        _retUn.Result = getAllResponse(arrResponse);
                        DB.closeConnection();
                        return _retUn;
                    }
                    else
                    {
                        _retUn = new CreateUserReturn();
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("Invalid UserID");
                        _retUn.Result = getAllResponse(arrResponse);
                        DB.closeConnection();
                        return _retUn;
                    }
                }

                #region ActionTypes 1 and 2

                // Adds and updates are refused with A169 when the concurrent-user count is 0 or
                // the trial flag is set.
                if (str_NoOfConUsers == 0 || dv_blnTrail == true)
                {
                    _retUn = new CreateUserReturn();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(Resources.messages.A169);
                    _retUn.Result = getAllResponse(arrResponse);
                    return _retUn;
                }

                // An update needs a UserID because it keys both the GETUSERDATA call and the
                // USERMASTER lookup below.
                if (iAction == (int)SaveAction.Update && string.IsNullOrEmpty(obj.UserID))
                {
                    _retUn = new CreateUserReturn();
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add("Enter Valid UserID");
                    _retUn.Result = getAllResponse(arrResponse);
                    DB.closeConnection();
                    return _retUn;
                }
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("UID");
                // For an add, GETUSERDATA is called with UID 0; the code then uses Tables[0] as
                // the list of valid groups and, on update, Tables[1] as the user's own row.
                if (iAction == (int)SaveAction.Add)
                {
                    arrValue.Add(0);
                }
                else
                {
                    arrValue.Add(obj.UserID);
                }
                // The same result set serves the group checks and, on update, the flag defaults
                // and the stored name and ID read further down.
                DataSet dsUserInfo = DB.storeProcedureDataset("GETUSERDATA", arrParam, arrValue, null, null, null, null);

                if (iAction == (int)SaveAction.Update)
                {

                    // Only ReadOnlyUser, Active and AllowWebAccess are taken from GETUSERDATA when
                    // blank; the other blank fields are filled from USERMASTER further down.
                    if (dsUserInfo != null && dsUserInfo.Tables[1].Rows.Count > 0)
                    {
                        if (string.IsNullOrEmpty(obj.ReadOnlyUser))
                        {
                            obj.ReadOnlyUser = dsUserInfo.Tables[1].Rows[0]["READONLYUSER"].ToString();
                        }
                        if (string.IsNullOrEmpty(obj.Active))
                        {
                            obj.Active = dsUserInfo.Tables[1].Rows[0]["ACTIVE"].ToString();
                        }
                        if (string.IsNullOrEmpty(obj.AllowWebAccess))
                        {
                            obj.AllowWebAccess = dsUserInfo.Tables[1].Rows[0]["ALLOWWEBACCESS"].ToString();
                        }
                    }
                    
                }
                else
                {
                    // On add, groups are added only through AddGroupID; without it GroupID is
                    // cleared, so a GroupID sent alone on an add is dropped.
                    if (!string.IsNullOrEmpty(obj.AddGroupID))
                    {
                        if (dsUserInfo.Tables[0].Rows.Count > 0)
                        {
                            // Each comma-separated entry is compared case-insensitively but
                            // untrimmed with the GROUPID values in Tables[0], and matches are
                            // appended in the stored casing. For example AddGroupID
                            // "gr0002,GR0009" with only GR0002 stored gives GroupID "GR0002";
                            // GR0009 is skipped, and " GR0002" with a leading space would not
                            // match.
                            string[] arrLocal = obj.AddGroupID.Split(',');
                            if (arrLocal != null && arrLocal.Count() > 0)
                            {
                                Boolean blnGroupExist = false;
                                foreach (string group in arrLocal)
                                {
                                    foreach (DataRow row in dsUserInfo.Tables[0].Rows)
                                    {
                                        if (row["GROUPID"].ToString().ToLower() == group.ToLower())
                                        {
                                            blnGroupExist = true;
                                            obj.GroupID = string.IsNullOrEmpty(obj.GroupID) ? row["GROUPID"].ToString() : obj.GroupID + "," + row["GROUPID"].ToString();
                                        }
                                    }
                                }

                                // The request is rejected only when none of the AddGroupID entries
                                // matched; a single match is enough to continue.
                                if (!blnGroupExist)
                                {
                                    _retUn = new CreateUserReturn();
                                    arrResponse = new ArrayList();
                                    arrResponse.Add("0");
                                    arrResponse.Add("Please enter valid GroupID");
                                    _retUn.Result = getAllResponse(arrResponse);
                                    // Like most rejections after the connection opens, this return
                                    // leaves closing the connection to the finally block.
                                    return _retUn;
                                }
                            }
                        }

                        // GroupID is rebuilt with exact-string duplicates removed, keeping
                        // first-seen order; for example "GR0002,GR0003,GR0002" becomes
                        // "GR0002,GR0003".
                        if (!string.IsNullOrEmpty(obj.GroupID))
                        {
                            string[] arrLocal = obj.GroupID.Split(',');
                            if (arrLocal != null && arrLocal.Count() > 0)
                            {
                                obj.GroupID = string.Empty;
                                foreach (string group in arrLocal.Distinct())
                                {
                                    obj.GroupID = string.IsNullOrEmpty(obj.GroupID) ? group : obj.GroupID + "," + group;
                                }
                            }
                        }
                    }
                    else
                    {
                        obj.GroupID = "";
                    }
                }

                // Adding a read-only user ("true" or "1", any case) is capped by
                // str_NoOfReadOnlyuser: with a limit of 5 and noReadOnlyUserCreated returning 5,
                // the add is refused with GU18.
                if (!string.IsNullOrEmpty(obj.ReadOnlyUser) && (obj.ReadOnlyUser.ToLower() == "true" || obj.ReadOnlyUser.ToLower() == "1") && iAction == (int)SaveAction.Add)
                {
                    if (noReadOnlyUserCreated() >= str_NoOfReadOnlyuser)
                    {
                        _retUn = new CreateUserReturn();
                        arrResponse = new ArrayList();
                        arrResponse.Add("0");
                        arrResponse.Add(Resources.messages.GU18);
                        _retUn.Result = getAllResponse(arrResponse);
                        return _retUn;
                    }
                }
                else
                {
                    if (iUsertype == 0 && iAction == (int)SaveAction.Add && noUserCreated() >= str_NoOfUsers)
                    {
                        _retUn = new CreateUserReturn();
                        arrResponse = new ArrayList();
                        arrResponse.Add("0");
                        arrResponse.Add(Resources.messages.GU18);
                        _retUn.Result = getAllResponse(arrResponse);
                        return _retUn;
                    }

                    if (iUsertype == 0 && iAction == (int)SaveAction.Update && (obj.ReadOnlyUser.ToLower() == "false" || obj.ReadOnlyUser.ToLower() == "0"))
                    {
                        _retUn = new CreateUserReturn();
                        arrResponse = new ArrayList();
                        arrResponse.Add("0");
                        arrResponse.Add(Resources.messages.GU18);
                        _retUn.Result = getAllResponse(arrResponse);
                        return _retUn;
                    }
                }

                // For authentication type 0 an add needs a user name, a password that is not empty
                // and a full name; any other type needs only a user name and stores an empty
                // password.
                if (iAction == (int)SaveAction.Add)
                {
                    if (obj.AuthenticationType == 0)
                    {
                        if (obj.UserName.Trim() == "")
                        {
                            _retUn = new CreateUserReturn();
                            arrResponse = new ArrayList();
                            arrResponse.Add("0");
                            arrResponse.Add(string.Format(Resources.messages.GU11));
                            _retUn.Result = getAllResponse(arrResponse);
                            return _retUn;
                        }

                        string localLoginName = obj.UserName;
                        // A true result from ModMain.Checkstring against the characters \ / : * ?
                        // < > , | and " rejects the name with GU25; the call works on the copy in
                        // localLoginName passed by ref, not on obj.UserName.
                        if (ModMain.Checkstring(ref localLoginName, "\\/:*?<>,|\""))
                        {
                            _retUn = new CreateUserReturn();
                            arrResponse = new ArrayList();
                            arrResponse.Add("0");
                            arrResponse.Add(string.Format(Resources.messages.GU25));
                            _retUn.Result = getAllResponse(arrResponse);
                            return _retUn;
                        }

                        if (obj.Password == "")
                        {
                            _retUn = new CreateUserReturn();
                            arrResponse = new ArrayList();
                            arrResponse.Add("0");
                            arrResponse.Add(string.Format(Resources.messages.GU7));
                            _retUn.Result = getAllResponse(arrResponse);
                            return _retUn;
                        }
                        sLoginName = obj.UserName;
                        // The password is trimmed before ModMain.EncryptString runs with the fixed
                        // key argument, so leading or trailing spaces sent by the caller are not
                        // kept.
                        sEncPassword = ModMain.EncryptString(obj.Password.Trim(), "1m22vvv5");

                        if (obj.FullName.Trim() == "")
                        {
                            _retUn = new CreateUserReturn();
                            arrResponse = new ArrayList();
                            arrResponse.Add("0");
                            arrResponse.Add(string.Format(Resources.messages.GU24));
                            _retUn.Result = getAllResponse(arrResponse);
                            return _retUn;
                        }
                    }
                    else
                    {
                        if (obj.UserName == "")
                        {
                            _retUn = new CreateUserReturn();
                            arrResponse = new ArrayList();
                            arrResponse.Add("0");
                            arrResponse.Add(string.Format(Resources.messages.GU22));
                            _retUn.Result = getAllResponse(arrResponse);
                            return _retUn;
                        }
                        sEncPassword = "";
                        sLoginName = obj.UserName;
                    }

                    // A new user is sent with UID "0"; the stored ID comes back through the UID
                    // output parameter.
                    sUserid = "0";
                    // The login name must be unused, compared upper-cased, among USERMASTER and
                    // EXTERNALUSER rows with DELFLAG '1' and RTNCOUSERLIST rows with DELETEFLAG
                    // '1'. A scalar result whose text is "-1" is treated as no match, and anything
                    // else returns GU61.
                    if ((DB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE UPPER(USERNAME)='" + sLoginName.Trim().ToUpper().Replace("'", "''") + "' AND DELFLAG='1'", false)).ToString() != "-1")
                    {
                        _retUn = new CreateUserReturn();
                        arrResponse = new ArrayList();
                        arrResponse.Add("0");
                        arrResponse.Add(string.Format(Resources.messages.GU61));
                        _retUn.Result = getAllResponse(arrResponse);
                        return _retUn;
                    }
                    if ((DB.cmdExecuteScalar("SELECT USERNAME FROM EXTERNALUSER WHERE UPPER(USERNAME)='" + sLoginName.Trim().ToUpper().Replace("'", "''") + "' AND DELFLAG='1'", false)).ToString() != "-1")
                    {
                        _retUn = new CreateUserReturn();
                        arrResponse = new ArrayList();
                        arrResponse.Add("0");
                        arrResponse.Add(string.Format(Resources.messages.GU61));
                        _retUn.Result = getAllResponse(arrResponse);
                        return _retUn;
                    }
                    if ((DB.cmdExecuteScalar("SELECT COUSERNAME FROM RTNCOUSERLIST WHERE UPPER(COUSERNAME)='" + sLoginName.Trim().ToUpper().Replace("'", "''") + "' AND DELETEFLAG='1'", false)).ToString() != "-1")
                    {
                        _retUn = new CreateUserReturn();
                        arrResponse = new ArrayList();
                        arrResponse.Add("0");
                        arrResponse.Add(string.Format(Resources.messages.GU61));
                        _retUn.Result = getAllResponse(arrResponse);
                        return _retUn;
                    }
                }
                else if (iAction == (int)SaveAction.Update)
                {
                   
                    // The update starts from the stored USERMASTER row and copies its value into
                    // each request field left null or empty, so a caller can send only the fields
                    // that change.
                    DataTable tb = new DataTable();
                    tb = DB.cmdDataTable("SELECT * FROM USERMASTER WHERE USERID='" + obj.UserID.Replace("'", "''") + "'");
                    #region Update existing values
                    if (tb.Rows.Count > 0)
                    {
                        if (string.IsNullOrEmpty(obj.UserName))
                        {
                            // sLoginName holds the final login name, which is compared with the
                            // stored one later to decide whether the uniqueness checks run.
                            sLoginName = obj.UserName = Convert.ToString(tb.Rows[0]["USERNAME"]);
                        }
                        else
                        {
                            sLoginName = obj.UserName;
                        }
                        // An OverrideUser of "false" (any case) becomes null, which is sent to
                        // UPDATEUSER as DBNull; a blank value keeps the stored one.
                        if (string.IsNullOrEmpty(obj.OverrideUser))
                        {
                            obj.OverrideUser = Convert.ToString(tb.Rows[0]["OVERRIDEUSER"]);
                        }
                        else if (obj.OverrideUser.ToString().ToLower() == "false")
                        {
                            obj.OverrideUser = null;
                        }
                        if (string.IsNullOrEmpty(obj.FullName))
                        {
                            obj.FullName = Convert.ToString(tb.Rows[0]["FULLNAME"]);
                        }
                        // With no new password, the stored PASSWARD value, already encrypted, is
                        // reused as is. A new one is encrypted without trimming and written to
                        // USERMASTER at once, before the checks below, so it stays changed even if
                        // a later check returns an error.
                        if (string.IsNullOrEmpty(obj.Password))
                        {
                            obj.Password = Convert.ToString(tb.Rows[0]["PASSWARD"]);
                            sEncPassword = obj.Password;
                        }
                        else
                        {
                            sEncPassword = ModMain.EncryptString(obj.Password, "1m22vvv5");
                            DB.cmdExecuteNonQuery("UPDATE USERMASTER SET PASSWARD='" + sEncPassword + "' WHERE USERID='" + tb.Rows[0]["USERID"].ToString() + "'", null, null);
                        }
                        if (string.IsNullOrEmpty(obj.Description))
                        {
                            obj.Description = Convert.ToString(tb.Rows[0]["USERDESC"]);
                        }
                        if (string.IsNullOrEmpty(obj.EmailId))
                        {
                            obj.EmailId = Convert.ToString(tb.Rows[0]["EMAIL"]);
                        }
                        // APPRIGHT is read as a run of flag characters, one per right in a fixed
                        // order from CreateCabinets at index 0 to CreateEmailReminderJobs at index
                        // 11, where 'y' or 'Y' means granted. A stored value shorter than 12
                        // characters throws when a right past its end is left blank, and the catch
                        // block reports it.
                        char[] chrAppRight = Convert.ToString(tb.Rows[0]["APPRIGHT"]).ToCharArray();

                        if (string.IsNullOrEmpty(obj.DefaultSystemRights.CreateCabinets))
                        {
                            obj.DefaultSystemRights.CreateCabinets = chrAppRight[0].ToString().ToLower() == "y" ? "true" : "false";
                        }
                        if (string.IsNullOrEmpty(obj.DefaultSystemRights.CreateFolderSection))
                        {
                            obj.DefaultSystemRights.CreateFolderSection = chrAppRight[1].ToString().ToLower() == "y" ? "true" : "false";
                        }
                        if (string.IsNullOrEmpty(obj.DefaultSystemRights.CreateProfileIndexes))
                        {
                            obj.DefaultSystemRights.CreateProfileIndexes = chrAppRight[2].ToString().ToLower() == "y" ? "true" : "false";
                        }
                        if (string.IsNullOrEmpty(obj.DefaultSystemRights.EditAuditSettings))
                        {
                            obj.DefaultSystemRights.EditAuditSettings = chrAppRight[3].ToString().ToLower() == "y" ? "true" : "false";
                        }
                        if (string.IsNullOrEmpty(obj.DefaultSystemRights.RunAuditQueries))
                        {
                            obj.DefaultSystemRights.RunAuditQueries = chrAppRight[4].ToString().ToLower() == "y" ? "true" : "false";
                        }
                        if (string.IsNullOrEmpty(obj.DefaultSystemRights.EditDocumentStatusIcons))
                        {
                            obj.DefaultSystemRights.EditDocumentStatusIcons = chrAppRight[5].ToString().ToLower() == "y" ? "true" : "false";
                        }
                        if (string.IsNullOrEmpty(obj.DefaultSystemRights.CreateTemplates))
                        {
                            obj.DefaultSystemRights.CreateTemplates = chrAppRight[6].ToString().ToLower() == "y" ? "true" : "false";
                        }
                        if (string.IsNullOrEmpty(obj.DefaultSystemRights.EmptyRecycleBin))
                        {
                            obj.DefaultSystemRights.EmptyRecycleBin = chrAppRight[7].ToString().ToLower() == "y" ? "true" : "false";
                        }
                        if (string.IsNullOrEmpty(obj.DefaultSystemRights.CreatePublicLink))
                        {
                            obj.DefaultSystemRights.CreatePublicLink = chrAppRight[8].ToString().ToLower() == "y" ? "true" : "false";
                        }
                        if (string.IsNullOrEmpty(obj.DefaultSystemRights.CreateWorkflow))
                        {
                            obj.DefaultSystemRights.CreateWorkflow = chrAppRight[9].ToString().ToLower() == "y" ? "true" : "false";
                        }
                        if (string.IsNullOrEmpty(obj.DefaultSystemRights.CreateEForm))
                        {
                            obj.DefaultSystemRights.CreateEForm = chrAppRight[10].ToString().ToLower() == "y" ? "true" : "false";
                        }
                        if (string.IsNullOrEmpty(obj.DefaultSystemRights.CreateEmailReminderJobs))
                        {
                            obj.DefaultSystemRights.CreateEmailReminderJobs = chrAppRight[11].ToString().ToLower() == "y" ? "true" : "false";
                        }

                        // The user's current groups are read from USERGROUP, leaving out GR0000,
                        // and joined with commas; for example rows GR0000, GR0002 and GR0003 give
                        // "GR0002,GR0003".
                        DataTable tbGroup = new DataTable();
                        string groupIDSTR = string.Empty;
                        tbGroup = DB.cmdDataTable("SELECT * FROM USERGROUP WHERE UPPER(USERID) ='" + obj.UserID.ToUpper().Trim().Replace("'", "''") + "'");
                        if (tbGroup.Rows.Count > 0)
                        {
                            foreach (DataRow row in tbGroup.Rows)
                            {
                                if ( row["GROUPID"].ToString() != "GR0000")
                                {
                                    groupIDSTR = string.IsNullOrEmpty(groupIDSTR) ? row["GROUPID"].ToString()  : groupIDSTR + "," + row["GROUPID"].ToString();
                                }
                            }
                        }
                        // On update the caller's GroupID is replaced by the stored groups.
                        // AddGroupID entries found in Tables[0] are appended to that list, with
                        // the same case-insensitive, untrimmed matching as on add and rejection
                        // only when every entry misses.
                        if (!string.IsNullOrEmpty(obj.AddGroupID))
                        {
                            obj.GroupID = string.IsNullOrEmpty(groupIDSTR) ? string.Empty : groupIDSTR;
                            if (dsUserInfo.Tables[0].Rows.Count > 0)
                            {
                                string[] arrLocal = obj.AddGroupID.Split(',');
                                if (arrLocal != null && arrLocal.Count() > 0)
                                {
                                    Boolean blnGroupExist = false;
                                    foreach (string group in arrLocal)
                                    {
                                        foreach (DataRow row in dsUserInfo.Tables[0].Rows)
                                        {
                                            if (row["GROUPID"].ToString().ToLower() == group.ToLower())
                                            {
                                                blnGroupExist = true;
                                                obj.GroupID = string.IsNullOrEmpty(obj.GroupID) ? row["GROUPID"].ToString() : obj.GroupID + "," + row["GROUPID"].ToString();
                                            }
                                        }
                                    }

                                    if (!blnGroupExist)
                                    {
                                        _retUn = new CreateUserReturn();
                                        arrResponse = new ArrayList();
                                        arrResponse.Add("0");
                                        arrResponse.Add("Please enter valid GroupID");
                                        _retUn.Result = getAllResponse(arrResponse);
                                        return _retUn;
                                    }
                                }
                            }
                        }
                        else
                        {
                            obj.GroupID = groupIDSTR;
                        }
                        // RemoveGroupID entries are removed by exact, case-sensitive match through
                        // Except, which also drops duplicates. For example stored "GR0002,GR0003"
                        // plus AddGroupID "gr0004" gives "GR0002,GR0003,GR0004", and RemoveGroupID
                        // "GR0003" then leaves "GR0002,GR0004"; removing every group leaves an
                        // empty string.
                        if (!string.IsNullOrEmpty(obj.RemoveGroupID))
                        {
                            string[] arrLocal = obj.RemoveGroupID.Split(',');
                            var lstGroup = obj.GroupID.Split(',').Except(arrLocal).ToList();
                            if (lstGroup != null && lstGroup.Count > 0)
                            {
                                obj.GroupID = string.Empty;
                                foreach (string group in lstGroup)
                                {
                                    obj.GroupID = string.IsNullOrEmpty(obj.GroupID) ? group : obj.GroupID + "," + group;
                                }
                            }
                            else {
                                obj.GroupID = "";
                            }
                        }
                        // A final pass drops any remaining exact duplicates, such as an added
                        // group that was already stored.
                        if (!string.IsNullOrEmpty(obj.GroupID))
                        {
                            string[] arrLocal = obj.GroupID.Split(',');
                            if (arrLocal != null && arrLocal.Count() > 0)
                            {
                                obj.GroupID = string.Empty;
                                foreach (string group in arrLocal.Distinct())
                                {
                                    obj.GroupID = string.IsNullOrEmpty(obj.GroupID) ? group : obj.GroupID + "," + group;
                                }
                            }
                        }
                        tb.Clear();
                    }
                    #endregion

                    // The name, password and full-name rules from the add branch apply to the
                    // merged values. Since a blank password was replaced by the stored one above,
                    // the GU7 check only fails when the stored password is empty too.
                    if (obj.AuthenticationType == 0)
                    {
                        if (sLoginName.Trim() == "")
                        {
                            _retUn = new CreateUserReturn();
                            arrResponse = new ArrayList();
                            arrResponse.Add("0");
                            arrResponse.Add(string.Format(Resources.messages.GU11));
                            _retUn.Result = getAllResponse(arrResponse);
                            return _retUn;
                        }

                        string userNameValidator = obj.UserName;
                        if (ModMain.Checkstring(ref userNameValidator, "\\/:*?<>,|\""))
                        {
                            _retUn = new CreateUserReturn();
                            arrResponse = new ArrayList();
                            arrResponse.Add("0");
                            arrResponse.Add(string.Format(Resources.messages.GU25));
                            _retUn.Result = getAllResponse(arrResponse);
                            return _retUn;
                        }

                        if (obj.Password == "")
                        {
                            _retUn = new CreateUserReturn();
                            arrResponse = new ArrayList();
                            arrResponse.Add("0");
                            arrResponse.Add(string.Format(Resources.messages.GU7));
                            _retUn.Result = getAllResponse(arrResponse);
                            return _retUn;
                        }
                        sLoginName = obj.UserName;
                        if (obj.FullName == "")
                        {
                            _retUn = new CreateUserReturn();
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add(string.Format(Resources.messages.GU24));
                            _retUn.Result = getAllResponse(arrResponse);
                            return _retUn;
                        }
                    }
                    else
                    {
                        if (obj.UserName == "")
                        {
                            _retUn = new CreateUserReturn();
                            arrResponse = new ArrayList();
                            arrResponse.Add("0");
                            arrResponse.Add(string.Format(Resources.messages.GU22));
                            _retUn.Result = getAllResponse(arrResponse);
                            return _retUn;
                        }
                        // Non-zero authentication types send an empty UPASS value.
                        sEncPassword = "";
                    }
                    // Tables[1] must hold the user's row here; if GETUSERDATA returned none, this
                    // indexing throws and the catch block answers with the exception message.
                    sUserid = dsUserInfo.Tables[1].Rows[0]["USERID"].ToString();
                    // The uniqueness checks run only when the login name differs from the stored
                    // one, both upper-cased with the Cl_En culture, so keeping the name or only
                    // changing its case does not collide with the user's own row.
                    if (dsUserInfo.Tables[1].Rows[0]["USERNAME"].ToString().Trim().ToUpper(Cl_En) != sLoginName.ToUpper(Cl_En))
                    {
                        if ((DB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE UPPER(USERNAME)='" + sLoginName.Trim().ToUpper().Replace("'", "''") + "' AND DELFLAG='1'", false)).ToString() != "-1")
                        {
                            _retUn = new CreateUserReturn();
                            arrResponse = new ArrayList();
                            arrResponse.Add("0");
                            arrResponse.Add(string.Format(Resources.messages.GU61));
                            _retUn.Result = getAllResponse(arrResponse);
                            return _retUn;
                        }
                        if ((DB.cmdExecuteScalar("SELECT USERNAME FROM EXTERNALUSER WHERE UPPER(USERNAME)='" + sLoginName.Trim().ToUpper().Replace("'", "''") + "' AND DELFLAG='1'", false)).ToString() != "-1")
                        {
                            _retUn = new CreateUserReturn();
                            arrResponse = new ArrayList();
                            arrResponse.Add("0");
                            arrResponse.Add(string.Format(Resources.messages.GU61));
                            _retUn.Result = getAllResponse(arrResponse);
                            return _retUn;
                        }
                        if ((DB.cmdExecuteScalar("SELECT COUSERNAME FROM RTNCOUSERLIST WHERE UPPER(COUSERNAME)='" + sLoginName.Trim().ToUpper().Replace("'", "''") + "' AND DELETEFLAG='1'", false)).ToString() != "-1")
                        {
                            _retUn = new CreateUserReturn();
                            arrResponse = new ArrayList();
                            arrResponse.Add("0");
                            arrResponse.Add(string.Format(Resources.messages.GU61));
                            _retUn.Result = getAllResponse(arrResponse);
                            return _retUn;
                        }
                    }
                }

                #endregion

                // FullName is checked again for every add and update. On update this catches a
                // blank stored name copied in above and a name of only spaces, which the update
                // branch's empty-string check lets through.
                if (obj.FullName.Trim() == "")
                {
                    _retUn = new CreateUserReturn();
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(Resources.messages.GU24);
                    _retUn.Result = getAllResponse(arrResponse);
                    return _retUn;
                }

                Regex regex = new Regex(@"^([\w-]+\.)*?[\w-]+@[\w-]+\.([\w-]+\.)*?[\w]+$");
                Match match = regex.Match(obj.EmailId);
                if (match.Success == false)
                {
                    _retUn = new CreateUserReturn();
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(string.Format(Resources.messages.LC7));
                    _retUn.Result = getAllResponse(arrResponse);
                    return _retUn;
                }

                // The twelve rights are packed into a Y/N string in the same order as the stored
                // APPRIGHT, and only "true" or "1" in any case count as granted. For example
                // CreateCabinets "true", CreateFolderSection "0" and the rest blank give
                // "YNNNNNNNNNNN".
                string r = (!string.IsNullOrEmpty(obj.DefaultSystemRights.CreateCabinets) && (obj.DefaultSystemRights.CreateCabinets.ToLower() == "true" || obj.DefaultSystemRights.CreateCabinets.ToLower() == "1")) ? "Y" : "N";
                r = (!string.IsNullOrEmpty(obj.DefaultSystemRights.CreateFolderSection) && (obj.DefaultSystemRights.CreateFolderSection.ToLower() == "true" || obj.DefaultSystemRights.CreateFolderSection.ToLower() == "1")) ? r + "Y" : r + "N";
                r = (!string.IsNullOrEmpty(obj.DefaultSystemRights.CreateProfileIndexes) && (obj.DefaultSystemRights.CreateProfileIndexes.ToLower() == "true" || obj.DefaultSystemRights.CreateProfileIndexes.ToLower() == "1")) ? r + "Y" : r + "N";
                r = (!string.IsNullOrEmpty(obj.DefaultSystemRights.EditAuditSettings) && (obj.DefaultSystemRights.EditAuditSettings.ToLower() == "true" || obj.DefaultSystemRights.EditAuditSettings.ToLower() == "1")) ? r + "Y" : r + "N";
                r = (!string.IsNullOrEmpty(obj.DefaultSystemRights.RunAuditQueries) && (obj.DefaultSystemRights.RunAuditQueries.ToLower() == "true" || obj.DefaultSystemRights.RunAuditQueries.ToLower() == "1")) ? r + "Y" : r + "N";
                r = (!string.IsNullOrEmpty(obj.DefaultSystemRights.EditDocumentStatusIcons) && (obj.DefaultSystemRights.EditDocumentStatusIcons.ToLower() == "true" || obj.DefaultSystemRights.EditDocumentStatusIcons.ToLower() == "1")) ? r + "Y" : r + "N";
                r = (!string.IsNullOrEmpty(obj.DefaultSystemRights.CreateTemplates) && (obj.DefaultSystemRights.CreateTemplates.ToLower() == "true" || obj.DefaultSystemRights.CreateTemplates.ToLower() == "1")) ? r + "Y" : r + "N";
                r = (!string.IsNullOrEmpty(obj.DefaultSystemRights.EmptyRecycleBin) && (obj.DefaultSystemRights.EmptyRecycleBin.ToLower() == "true" || obj.DefaultSystemRights.EmptyRecycleBin.ToLower() == "1")) ? r + "Y" : r + "N";
                r = (!string.IsNullOrEmpty(obj.DefaultSystemRights.CreatePublicLink) && (obj.DefaultSystemRights.CreatePublicLink.ToLower() == "true" || obj.DefaultSystemRights.CreatePublicLink.ToLower() == "1")) ? r + "Y" : r + "N";
                r = (!string.IsNullOrEmpty(obj.DefaultSystemRights.CreateWorkflow) && (obj.DefaultSystemRights.CreateWorkflow.ToLower() == "true" || obj.DefaultSystemRights.CreateWorkflow.ToLower() == "1")) ? r + "Y" : r + "N";
                r = (!string.IsNullOrEmpty(obj.DefaultSystemRights.CreateEForm) && (obj.DefaultSystemRights.CreateEForm.ToLower() == "true" || obj.DefaultSystemRights.CreateEForm.ToLower() == "1")) ? r + "Y" : r + "N";
                r = (!string.IsNullOrEmpty(obj.DefaultSystemRights.CreateEmailReminderJobs) && (obj.DefaultSystemRights.CreateEmailReminderJobs.ToLower() == "true" || obj.DefaultSystemRights.CreateEmailReminderJobs.ToLower() == "1")) ? r + "Y" : r + "N";

                // The entries below fill five parallel lists, so each parameter adds exactly one
                // name, value, direction, SQL type and size; an item missing from any one list
                // would shift every later parameter.
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrReturn = new ArrayList();
                // INTID passes the action type to UPDATEUSER, which is called for both adds and
                // updates.
                arrParam.Add("INTID");
                arrValue.Add(iAction);
                arrType.Add(Convert.ToInt32(IN_OUT_TYPE.InputType));
                arrDbType.Add(SqlDbType.Int);
                arrSize.Add(1);

                arrParam.Add("AUTHTYPE");
                arrValue.Add(obj.AuthenticationType);
                arrType.Add(Convert.ToInt32(IN_OUT_TYPE.InputType));
                arrDbType.Add(SqlDbType.Bit);
                arrSize.Add(1);

                arrParam.Add("UNAME");
                arrValue.Add(obj.UserName.Trim());
                arrType.Add(Convert.ToInt32(IN_OUT_TYPE.InputType));
                arrDbType.Add(SqlDbType.NVarChar);
                arrSize.Add(obj.UserName.Length);

                arrParam.Add("UPASS");
                arrValue.Add(sEncPassword);
                arrType.Add(Convert.ToInt32(IN_OUT_TYPE.InputType));
                arrDbType.Add(SqlDbType.NVarChar);
                arrSize.Add(sEncPassword.Length);

                arrParam.Add("UFULLNAME");
                arrValue.Add(obj.FullName.Trim());
                arrType.Add(Convert.ToInt32(IN_OUT_TYPE.InputType));
                arrDbType.Add(SqlDbType.NVarChar);
                arrSize.Add(obj.FullName.Trim().Length);

                arrParam.Add("UEMAIL");
                arrValue.Add(obj.EmailId.Trim());
                arrType.Add(Convert.ToInt32(IN_OUT_TYPE.InputType));
                arrDbType.Add(SqlDbType.NVarChar);
                arrSize.Add(obj.EmailId.Trim().Length);

                arrParam.Add("UDESC");
                arrValue.Add(string.IsNullOrEmpty(obj.Description) ? "" : obj.Description.Trim());
                arrType.Add(Convert.ToInt32(IN_OUT_TYPE.InputType));
                arrDbType.Add(SqlDbType.NVarChar);
                arrSize.Add((string.IsNullOrEmpty(obj.Description) ? 0 : obj.Description.Trim().Length));

                arrParam.Add("GID");
                arrValue.Add(obj.GroupID);
                arrType.Add(Convert.ToInt32(IN_OUT_TYPE.InputType));
                arrDbType.Add(SqlDbType.VarChar);
                arrSize.Add((string.IsNullOrEmpty(obj.GroupID) ? 0 : obj.GroupID.Length));

                arrParam.Add("APPRIGHT");
                arrValue.Add(r);
                arrType.Add(Convert.ToInt32(IN_OUT_TYPE.InputType));
                arrDbType.Add(SqlDbType.VarChar);
                arrSize.Add(r.Length);

                // OverrideUser is sent as DBNull when null, which on update includes an explicit
                // "false"; OVERRIDEUSER and UID are both declared as six-character Char
                // parameters.
                arrParam.Add("OVERRIDEUSER");
                if (obj.OverrideUser == null)
                {
                    arrValue.Add(System.DBNull.Value);
                }
                else
                {
                    arrValue.Add(obj.OverrideUser);
                }
                arrType.Add(Convert.ToInt32(IN_OUT_TYPE.InputType));
                arrDbType.Add(SqlDbType.Char);
                arrSize.Add(6);

                arrParam.Add("ACTIVE");
                // These flags are sent as booleans: only "true" or "1", in any case, give true,
                // and anything else, including a blank value, gives false.
                arrValue.Add((!string.IsNullOrEmpty(obj.Active) && (obj.Active.ToLower() == "true" || obj.Active.ToLower() == "1") ? 1 : 0) == 1);
                arrType.Add(Convert.ToInt32(IN_OUT_TYPE.InputType));
                arrDbType.Add(SqlDbType.Bit);
                arrSize.Add(1);

                // UID is the only output parameter; its input value is "0" on add or the existing
                // ID on update.
                arrParam.Add("UID");
                arrValue.Add(sUserid);
                arrType.Add(Convert.ToInt32(IN_OUT_TYPE.OutputType));
                arrDbType.Add(SqlDbType.Char);
                arrSize.Add(6);

                arrParam.Add("READONLYUSER");
                arrValue.Add((!string.IsNullOrEmpty(obj.ReadOnlyUser) && (obj.ReadOnlyUser.ToLower() == "true" || obj.ReadOnlyUser.ToLower() == "1") ? 1 : 0) == 1);
                arrType.Add(Convert.ToInt32(IN_OUT_TYPE.InputType));
                arrDbType.Add(SqlDbType.Bit);
                arrSize.Add(1);

                arrParam.Add("ALLOWWEBACCESS");
                arrValue.Add((!string.IsNullOrEmpty(obj.AllowWebAccess) && (obj.AllowWebAccess.ToLower() == "true" || obj.AllowWebAccess.ToLower() == "1") ? 1 : 0) == 1);
                arrType.Add(Convert.ToInt32(IN_OUT_TYPE.InputType));
                arrDbType.Add(SqlDbType.Bit);
                arrSize.Add(1);

                arrParam.Add("USERTYPE");
                arrValue.Add(iUsertype);
                arrType.Add(Convert.ToInt32(IN_OUT_TYPE.InputType));
                arrDbType.Add(SqlDbType.TinyInt);
                arrSize.Add(1);

                // arrReturn is passed by ref and filled by the call; its first item becomes the
                // returned user ID.
                DB.storeProcedureNonQuery("UPDATEUSER", arrParam, arrValue, arrType, ref arrReturn, arrDbType, arrSize);

                dsUserInfo.AcceptChanges();
                arrResponse = new ArrayList();
                CreateUserDetail CUDetail = new CreateUserDetail();
                // An empty arrReturn is reported as a failure with common_exception_msg and an
                // empty ID.
                if (arrReturn.Count > 0)
                {
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    _retUn.Result = getAllResponse(arrResponse);
                    CUDetail.ID = arrReturn[0].ToString();
                }
                else
                {
                    arrResponse.Add("1");
                    arrResponse.Add(common_exception_msg);
                    _retUn.Result = getAllResponse(arrResponse);
                    CUDetail.ID = "";
                }
               
                dsUserInfo.Dispose();
                DB.closeConnection();
                _retUn.UserDetail = CUDetail;
                return _retUn;
            }
            catch (Exception ex)
            {
                // Any exception inside the try, such as a null request field or a short APPRIGHT
                // value, ends here with status "0" and common_exception_msg followed by the
                // exception text; UserDetail stays unset.
                CreateUserReturn _retUn = new CreateUserReturn();
                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(common_exception_msg + ex.Message);
                _retUn.Result = getAllResponse(arrResponse);
                return _retUn;
            }
            finally
            {
                // Runs on every exit from the try, so the connection is closed even after early
                // returns that skipped closeConnection; on paths that already closed it,
                // closeConnection is called a second time.
                if (DB != null)
                    DB.closeConnection();
                // The Format query parameter of the current request is kept in ResponseFormat and
                // mapped by getReturnResponse to the outgoing response format.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

    }
}
