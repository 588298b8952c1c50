/*
 * Exposes REST operations that return a user's groups, the list of connected users and a combined
 * list of users and groups. Each public operation validates the token from TokenID first, then
 * gathers rows from the API_USERDETAIL stored procedure or a direct SQL query and maps them into
 * response objects. A status pair is built in the class-level arrResponse, status "0" with the
 * success message or "1" with an error message, and turned into the Result through getAllResponse.
 * The class-level fields arrResponse, arrParam, arrValue and DB are reassigned on each call rather
 * than declared locally. Every operation's finally block then sets the outgoing response format
 * from the request's Format query parameter.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Web;
using System.Data;
using DBOperation;

namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        #region User Detail

        /// <summary>
        /// Returns the groups of UserID. Three checks run in order before any database work: a
        /// cached token, a non-empty UserID, and an administrator as the caller. The first failing
        /// check returns status "1" with its own message.
        /// </summary>
        public UserGroup GetUserGroup(string TokenID, string UserID)
        {
            UserGroup UGResult = new UserGroup();

            DataTable dt = new DataTable();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    UGResult.Result = getAllResponse(arrResponse);
                    return UGResult;
                }
                if (string.IsNullOrEmpty(UserID))
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid UserID");
                    UGResult.Result = getAllResponse(arrResponse);
                    return UGResult;
                }
                // The admin test applies to the caller resolved from the token, not to the UserID
                // being queried.
                if (!EvlaVia.Common.IsAdmin(GetUserID(TokenID)))
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(common_security_msg);
                    UGResult.Result = getAllResponse(arrResponse);
                    return UGResult;
                }
                // With FLAG 7 and USERID, the stored-procedure helper sends FLAG and USERID to
                // API_USERDETAIL and passes DBNull for USERNAME, CONNECTEDUSER and EMAILID.
                arrParam = new System.Collections.ArrayList();
                arrValue = new System.Collections.ArrayList();

                arrParam.Add("FLAG");
                arrValue.Add(7);
                arrParam.Add("USERID");
                arrValue.Add(UserID);
                dt = ExecuteStoreProcedureUserDetail(arrParam, arrValue);

                // Zero rows gives status "1" with the blank-data message. A failed procedure call
                // also reaches this branch, because the helper then returns an empty table.
                if (dt.Rows.Count > 0)
                {
                    var userDataMembers = new List<UserDatamember>();
                    for (int i = 0; i < dt.Rows.Count; i++)
                    {
                        var ud = new UserDatamember();
                        ud.GroupId = dt.Rows[i]["GROUPID"].ToString();
                        ud.GroupName = dt.Rows[i]["GROUPNAME"].ToString();
                        ud.GroupDescription = dt.Rows[i]["GROUPDESC"].ToString();
                        userDataMembers.Add(ud);
                    }
                    UGResult.Detail = userDataMembers;
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    UGResult.Result = getAllResponse(arrResponse);
                }
                else
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    UGResult.Result = getAllResponse(arrResponse);
                }
                return UGResult;
            }
            catch (Exception ex)
            {
                arrResponse = new System.Collections.ArrayList();
                arrResponse.Add("1");
                // The exception's message is returned to the caller, without its stack trace.
                arrResponse.Add(common_exception_msg + ex.Message);
                UGResult.Result = getAllResponse(arrResponse);
                return UGResult;
            }
            finally
            {
                // This runs on every path, including early token failures and exceptions, so each
                // response gets the format named by the Format query parameter.
                ResponseFormat = System.ServiceModel.Web.WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }

        }


        /// <summary>
        /// Lists connected users using FLAG 3 and no other parameters. There is no admin gate here;
        /// fillListofUserDetails filters the rows by the caller's rights instead.
        /// </summary>
        public UserDataMember GetConnectedUsers(string TokenID)
        {
            UserDataMember UGResult = new UserDataMember();

            DataTable dt = new DataTable();
            try
            {
                if (!cacheExist(TokenID))
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    UGResult.Result = getAllResponse(arrResponse);
                    return UGResult;
                }
                arrParam = new System.Collections.ArrayList();
                arrValue = new System.Collections.ArrayList();

                arrParam.Add("FLAG");
                arrValue.Add(3);
                dt = ExecuteStoreProcedureUserDetail(arrParam, arrValue);

                // The check counts raw procedure rows before filtering. A non-admin caller who is
                // not among them still gets status "0" with an empty Detail list.
                if (dt.Rows.Count > 0)
                {
                    UGResult.Detail = fillListofUserDetails(dt, TokenID, true);
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    UGResult.Result = getAllResponse(arrResponse);
                }
                else
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    UGResult.Result = getAllResponse(arrResponse);
                }
                return UGResult;
            }
            catch (Exception ex)
            {
                arrResponse = new System.Collections.ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                UGResult.Result = getAllResponse(arrResponse);
                return UGResult;
            }
            finally
            {
                ResponseFormat = System.ServiceModel.Web.WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }

        }
        /// <summary>
        /// Maps caller-supplied parameter names onto the fixed set of five procedure tags. Any name
        /// outside that set is ignored.
        /// </summary>
        public DataTable ExecuteStoreProcedureUserDetail(ArrayList arrParameter, ArrayList arrayValue = null)
        {
            DataTable dt = new DataTable();
            try
            {
                ArrayList arrTagName = new ArrayList();
                ArrayList arrTagValue = new ArrayList();

                arrTagName.Add("FLAG");
                arrTagName.Add("USERNAME");
                arrTagName.Add("USERID");
                arrTagName.Add("CONNECTEDUSER");
                arrTagName.Add("EMAILID");

                // Every tag starts as DBNull, so a tag the caller does not name reaches the
                // procedure as a database null.
                arrTagValue.Add(DBNull.Value);
                arrTagValue.Add(DBNull.Value);
                arrTagValue.Add(DBNull.Value);
                arrTagValue.Add(DBNull.Value);
                arrTagValue.Add(DBNull.Value);

                // Matching uses object.Equals on the names, so the name must be the exact,
                // case-sensitive string. If a name appears twice, the break keeps the first value.
                // For example, names {"FLAG","USERID"} with values {7,"u1"} give tag values {"7",
                // DBNull, "u1", DBNull, DBNull}.
                for (int i = 0; i < arrTagName.Count; i++)
                {
                    for (int j = 0; j < arrParameter.Count; j++)
                    {
                        if (Equals(arrParameter[j], arrTagName[i]))
                        {
                            // The value is sent as its string form, so the integer flag 7 is
                            // passed as "7".
                            arrTagValue[i] = arrayValue[j].ToString();
                            break;
                        }
                    }
                }

                // Each call opens its own connection into the class-level DB field.
                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                // The connection is closed whether or not the call succeeds.
                try
                {
                    dt = DB.storeProcedureDataTable("API_USERDETAIL", arrTagName, arrTagValue, null);
                }
                finally
                {
                    DB.closeConnection();
                }
                return dt;
            }
            catch (Exception ex)
            {
                // On failure the table is returned as it stood. If the procedure call itself
                // threw, that is the empty table created at entry.
                return dt;
            }
        }

        /// <summary>
        /// Returns a new, otherwise empty member. It carries a success Result only when addresponse
        /// is true.
        /// </summary>
        public UserDataMember fillUserDetail(DataRow dr, bool addresponse = false)
        {
            UserDataMember UDResult = new UserDataMember();
            try
            {
                if (addresponse)
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    UDResult.Result = getAllResponse(arrResponse);
                }
                return UDResult;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Turns procedure rows into UserDetails objects. Rows are filtered by the caller's rights:
        /// an administrator gets every row, and anyone else gets only the row whose USERID equals
        /// their own ID.
        /// </summary>
        public List<UserDetails> fillListofUserDetails(DataTable dt, string TokenID, bool connectedUser = false)
        {
            var einvDetails = new List<UserDetails>();
            string currentuser;
            bool isadmin = false;
            try
            {
                currentuser = GetUserID(TokenID);
                // The caller's identity and admin status are resolved once, before the loop,
                // rather than per row.
                isadmin = EvlaVia.Common.IsAdmin(currentuser);

                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    var dr = dt.Rows[i];
                    if (isadmin || currentuser == dr["USERID"].ToString())
                    {
                        UserDetails UG = new UserDetails();
                        UG.UserId = dr["USERID"].ToString();
                        UG.UserName = dr["USERNAME"].ToString();
                        UG.Authentication = dr["AUTHENTICATION"].ToString();
                        UG.UserEmail = dr["EMAIL"].ToString();
                        UG.UserFullName = dr["FULLNAME"].ToString();
                        UG.UserDescription = dr["USERDESC"].ToString();
                        UG.AllowWebAccess = dr["ALLOWWEBACCESS"].ToString();
                        // Maps the numeric USERTYPE to a label: "0" gives Normal, "1" gives
                        // Readonly and "3" gives External. Any other value, "2" included, falls
                        // back to Normal.
                        switch (dr["USERTYPE"].ToString())
                        {
                            case "0": UG.UserType = "Normal"; break;
                            case "1": UG.UserType = "Readonly"; break;
                            case "3": UG.UserType = "External"; break;
                            default: UG.UserType = "Normal"; break;
                        }
                        // LOGINFROM is read only for the connected-user listing, so tables without
                        // that column can be passed when connectedUser is false.
                        if (connectedUser)
                        {
                            UG.LoginFrom = dr["LOGINFROM"].ToString();
                        }

                        einvDetails.Add(UG);
                    }
                }

                return einvDetails;
            }
            catch (Exception ex)
            {
                throw ex;
            }

        }
        ///Get User And Group
        public API_DelegateUser1 GetUserAndGroup(string TokenID)
        {
            // Returns users and groups merged into one list of ID and name pairs. It needs only a
            // valid token and has no admin check.
            API_DelegateUser1 D_Result = new API_DelegateUser1();
            try
            {

                if (!cacheExist(TokenID))
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    D_Result.Result = getAllResponse(arrResponse);
                    return D_Result;
                }


                DB = new clsSQLDBOperation(connStr);
                DB.OpenConnection();
                DataSet ds = new DataSet();
                try
                {
                    // The UNION tags users with ORDERKEY 1 and groups with 2. The sort therefore
                    // puts all users first and then all groups, each alphabetical by name. Only
                    // users with DELFLAG '1', READONLYUSER 0 and ACTIVE '1' are included, while
                    // every group row is included.
                    ds = DB.cmdDataset("SELECT USERID AS ATTACHMENTID,USERNAME " +
                    " AS ATTACHMENTNAME,1 ORDERKEY,'PATH' AS ICON FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER=0 AND ACTIVE='1' " +
                    "UNION SELECT GROUPID,GROUPNAME,2 ORDERKEY,'PATH' AS ICON FROM GROUPMASTER " +
                    "ORDER BY ORDERKEY ASC,ATTACHMENTNAME ASC");
                }
                finally
                {
                    DB.closeConnection();
                }

                // The DataSet is already filled when the connection closes, so reading rows after
                // the finally block does not depend on the open connection.
                if (ds.Tables[0].Rows.Count > 0)
                {
                    var IMDetails = new List<DelegateUser1>();

                    for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                    {
                        DelegateUser1 IM = new DelegateUser1();
                        DataRow dr = ds.Tables[0].Rows[i];

                        // Group rows use the same UserId and UserName fields as users, because the
                        // query aliases both kinds to ATTACHMENTID and ATTACHMENTNAME.
                        IM.UserId = dr["ATTACHMENTID"].ToString();
                        IM.UserName = dr["ATTACHMENTNAME"].ToString();
                        IMDetails.Add(IM);

                    }
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    D_Result.Result = getAllResponse(arrResponse);
                    D_Result.Detail = IMDetails;
                }
                else
                {
                    arrResponse = new System.Collections.ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    D_Result.Result = getAllResponse(arrResponse);
                }
                return D_Result;
            }
            catch (Exception ex)
            {
                arrResponse = new System.Collections.ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                D_Result.Result = getAllResponse(arrResponse);
                return D_Result;
            }
            finally
            {
                ResponseFormat = System.ServiceModel.Web.WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
        #endregion
    }


}
