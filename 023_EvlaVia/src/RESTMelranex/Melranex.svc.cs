/*
 * Implements the authentication operations of the web service class: three login methods check
 * licensing, load the user row through a stored procedure, verify the password and hand back a
 * session token, and a logout method drops that token. Sessions live in the ASP.NET runtime cache,
 * keyed by a new GUID token whose value is a LoginDetails holding at least the user id and user
 * name. The cache is scanned to refuse, reuse or remove a user's session. Each method builds its
 * reply by putting a status ("0" success, "1" failure) and a message into the shared arrResponse
 * list and packing it into Result with getAllResponse. Every method's finally block sets the
 * outgoing response format from the Format query parameter, so this also happens on each early
 * return.
 */
using System;
using System.Collections;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using System.Web;
using EvlaVia;


namespace RESTMelranex
{
    [AspNetCompatibilityRequirements(RequirementsMode = AspNetCompatibilityRequirementsMode.Allowed)]

    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        private byte[] bytContent;
        public LoginDetails getLoggedUser = new LoginDetails();
        private bool dv_blnTrail = false;

        private int str_NoOfUsers, str_NoOfConUsers, str_NoOfReadOnlyuser, str_NoOfExtUsers;
        private int KeyCount = 0;
        private int RKeyCount = 0;
        private int EKeyCount = 0;
        public static readonly DateTimeOffset InfiniteAbsoluteExpiration;

        /// <summary>
        /// Shared database helper used for the server-setting reads in each login. Each read
        /// creates a fresh instance, opens it, runs one scalar query and closes it. The finally
        /// blocks call closeConnection again, so a connection opened before an exception still gets
        /// a close call.
        /// </summary>
        private DBOperation.clsSQLDBOperation DB;
        private static System.Web.Caching.CacheItemRemovedReason reason;


        #region Validate_Users
        /// <summary>
        /// Login taking credentials as separate string parameters. Checks run in a fixed order:
        /// license, existing session, user lookup, active flag, web access, password (domain or
        /// stored), then the two-factor setting. The first failing check returns a status "1"
        /// reply, and a token is created and cached only when every check passes.
        /// </summary>
        public LoginMember Login(string UserName, string Password)
        {
            try
            {
                LoginMember objLogin = new LoginMember();
                LoginDetails objLoggedUser = new LoginDetails();
                LoginResultDetails objloginResult = new LoginResultDetails();
                string strServerPassword = null;
                string strPasswordInput = null;

                // Two separate license checks must both pass. Either one failing gives the same
                // license message, so the reply does not say which check failed.
                if (!clsSocket.API_Validate())
                {
                    objLogin = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid License key.");
                    objLogin.Result = getAllResponse(arrResponse);
                    return objLogin;
                }

                if (clsSocket.WEBEFORM_KEY() == "false") 
                {
                    objLogin = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid License key.");
                    objLogin.Result = getAllResponse(arrResponse);
                    return objLogin;
                }

                string strUserName = null;
                // Refuses a second login for a user who already holds a cached session. The
                // comparison is exact and case-sensitive, so a session cached for "Admin" does not
                // block a login as "admin". Cache entries whose runtime type is not exactly
                // LoginDetails are skipped. A null UserName throws here as soon as any such entry
                // exists, and the catch then returns the exception reply.
                foreach (DictionaryEntry item in HttpRuntime.Cache)
                {
                    if (item.Value.GetType() != typeof(LoginDetails)) continue;
                   
                   
                    LoginDetails loggedUser = (LoginDetails)item.Value;
                    strUserName = loggedUser.UserName;
                    if (strUserName == UserName.ToString())
                    {
                        objLogin = new LoginMember();
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("The specified user is already logged in");
                        objLogin.Result = getAllResponse(arrResponse);
                        return objLogin;
                    }
                }
                DataTable iDataTable = new DataTable(); 
                // arrParam and arrValue are parallel lists: the name at index i pairs with the
                // value at index i. FLAG 0 together with USERNAME is the request whose result
                // supplies row 0, and every later check reads from that row.
                arrParam.Add("FLAG");
                arrValue.Add(0);
                arrParam.Add("USERNAME");
                arrValue.Add(UserName);
                
                //____[ CHECK USER PASS]
                iDataTable = ExecuteStoreProcedureUserDetail(arrParam, arrValue);

                // No matching row returns the same text as a wrong password and records no
                // attempt.
                if (iDataTable.Rows.Count < 1)
                {
                    objLogin = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid username or password");
                    objLogin.Result = getAllResponse(arrResponse);
                    return objLogin;
                }

                // The attempt threshold is read before the active check because it decides which
                // inactive message is shown, and it is later passed to LoginAttemptMessage. A
                // non-numeric TAGVAL makes Convert.ToInt32 throw, and the catch returns the
                // exception reply.
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();

                // ===========================(3) Get login attempts count ==================== 
                int attempts = Convert.ToInt32(DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='LOGINATTEMPTSCOUNT'", false));
                DB.closeConnection();

                // An inactive account is refused before any password check. The message compares
                // FAILEDLOGINATTEMPTS with the threshold. For example, with a threshold of 5, a
                // count of 5 gives the A465 text and a count of 2 gives the A272 text.
                if(Convert.ToBoolean(iDataTable.Rows[0]["ACTIVE"] ) == false)
                {
                    objLogin = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");

                    if (Convert.ToInt32(iDataTable.Rows[0]["FAILEDLOGINATTEMPTS"]) >= attempts)
                        arrResponse.Add(Common.GetMessage("A465"));
                    else
                        arrResponse.Add(Common.GetMessage("A272"));

                    objLogin.Result = getAllResponse(arrResponse);
                    return objLogin;
                }

                // A null ALLOWWEBACCESS lets the user through, and only an explicit false refuses
                // web access. No failed attempt is recorded on this path.
                if (iDataTable.Rows[0]["ALLOWWEBACCESS"] != DBNull.Value && iDataTable.Rows[0]["ALLOWWEBACCESS"] != DBNull.Value && !Convert.ToBoolean(iDataTable.Rows[0]["ALLOWWEBACCESS"])) 
                {
                    objLogin = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Login failed. Specified user is not allowed web access");
                    objLogin.Result = getAllResponse(arrResponse);
                    return objLogin; 
                }

                // The password is trimmed and then encrypted before either branch uses it, so
                // leading or trailing spaces are ignored. The stored-password comparison succeeds
                // only when PASSWARD holds the same encrypted form. A null Password throws here
                // and ends in the catch.
                strPasswordInput = GalbeRio.ModMain.EncryptString(Password.Trim(), "1m22vvv5");
                // When AUTHENTICATION is true, the check goes to DOMAINUSER_AUTHENTICATION with
                // the encrypted password. When it is false, the encrypted input is compared with
                // the stored PASSWARD column. A result of 1 falls through to the two-factor check,
                // while 2 and 3 each log a failed attempt and return LoginAttemptMessage built
                // from the row's user name and the threshold.
                if (Convert.ToBoolean(iDataTable.Rows[0]["AUTHENTICATION"]))
                {
                   switch (clsSocket.DOMAINUSER_AUTHENTICATION(UserName, strPasswordInput)) 	
                        {
                            case 1:
                                //User Authendicated
                                break;

                            case 2:

                                Common.UserAttempt(iDataTable.Rows[0]["USERNAME"].ToString(), "Failed", "Melranex_ExternalAPI");

                                objLogin = new LoginMember();
                                arrResponse = new ArrayList();
                                arrResponse.Add("1");
                                arrResponse.Add(LoginAttemptMessage(iDataTable.Rows[0]["USERNAME"].ToString(), attempts));
                                objLogin.Result = getAllResponse(arrResponse);
                                return objLogin;

                            case 3:

                                Common.UserAttempt(iDataTable.Rows[0]["USERNAME"].ToString(), "Failed", "Melranex_ExternalAPI");

                                objLogin = new LoginMember();
                                arrResponse = new ArrayList();
                                arrResponse.Add("1");
                                arrResponse.Add(LoginAttemptMessage(iDataTable.Rows[0]["USERNAME"].ToString(), attempts));
                                objLogin.Result = getAllResponse(arrResponse);
                                return objLogin;
                        }   
                }
                else
                {
                    // string.Compare returns 0 only for equal strings and is case-sensitive. Any
                    // difference in the encrypted text counts as a wrong password: it is logged
                    // through Common.UserAttempt and answered with LoginAttemptMessage.
                    strServerPassword = iDataTable.Rows[0]["PASSWARD"].ToString();
                    if (string.Compare(strPasswordInput, strServerPassword) != 0)
                    {
                        Common.UserAttempt(iDataTable.Rows[0]["USERNAME"].ToString(), "Failed", "Melranex_ExternalAPI");
                        objLogin = new LoginMember();
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add(LoginAttemptMessage(iDataTable.Rows[0]["USERNAME"].ToString(), attempts));
                        objLogin.Result = getAllResponse(arrResponse);
                        return objLogin;
                    }
                 
                }

                // two-factor authentication on: the token is given by VerifyTwoFA, after the code
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                // The setting must equal "TRUE" exactly. "true", "True" or an empty value skips
                // two-factor and issues a token at once. When it does match, the reply carries
                // status "1" and no token or user details.
                string getEnableSetting = Convert.ToString(DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='2FA_ENABLE'", false));
                DB.closeConnection();
                if (getEnableSetting == "TRUE")
                {
                    objLogin = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("TwoFA Verification Required");
                    objLogin.Result = getAllResponse(arrResponse);
                    return objLogin;
                }

                //__generate unique token for login and store it in cache
                string idToken;
                // A new GUID string becomes both the session token and the cache key. It maps to a
                // LoginDetails holding the user id from the row and the user name exactly as
                // typed, which is the name the earlier already-logged-in check compares against.
                idToken = Guid.NewGuid().ToString();
                objLoggedUser = new LoginDetails();
                objLoggedUser.UserId = iDataTable.Rows[0]["USERID"].ToString();
                objLoggedUser.UserName = UserName;
                // Expiry is absolute: with APISessionTimeout set to 30, the entry disappears 30
                // minutes after login however often it is used. The setting is converted with
                // Convert.ToInt16 before Insert runs, so a value above 32767 throws into the catch
                // and nothing is cached.
                HttpRuntime.Cache.Insert(idToken, objLoggedUser, null,
                           DateTime.UtcNow.AddMinutes(Convert.ToInt16(ConfigurationManager.AppSettings["APISessionTimeout"])),
                           System.Web.Caching.Cache.NoSlidingExpiration);
                // success scenario 
                
                arrResponse = new ArrayList();
                objloginResult = new LoginResultDetails();
                // The success reply is status "0" with the shared success text, plus the token,
                // the user id and the default import behaviour from the user row. The success
                // attempt is logged after the token is cached.
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                objLogin.Result = getAllResponse(arrResponse);
                objloginResult.Token = idToken;
                objloginResult.UserID = iDataTable.Rows[0]["USERID"].ToString();
                objloginResult.DefaultImportBehaviour = iDataTable.Rows[0]["DEFAULTIMPORTBEHAVIOUR"].ToString(); 
                Common.UserAttempt(iDataTable.Rows[0]["USERNAME"].ToString(), "Success", "Melranex_ExternalAPI");

                objLogin.Login = objloginResult;
                return objLogin;
            }
            catch (Exception ex)
            {
                // Any exception from the checks above, such as a database or conversion failure,
                // produces status "1" with the exception message appended to the shared prefix.
                // Any partly built reply is discarded.
                LoginMember objLogin = new LoginMember();
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objLogin.Result = getAllResponse(arrResponse);
                return objLogin;
            }
            finally
            {
                // Runs on every return, including the early failure returns. It closes the DB
                // helper if one exists, then sets the response format from the Format query
                // parameter through getReturnResponse.
                if (DB != null) DB.closeConnection();
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat); 
            }
         }

        /// <summary>
        /// Login that takes its credentials from a LoginRequest body. UserName and Password are
        /// read before the try, so a null request object throws outside the catch and finally, and
        /// no formatted error reply is produced for it.
        /// </summary>
        public LoginMember LoginPost(LoginRequest objLogin)
        {
            string UserName = objLogin.UserName;
            string Password = objLogin.Password;
            try
            {
                LoginMember objLogin1 = new LoginMember();
                LoginDetails objLoggedUser = new LoginDetails();
                LoginResultDetails objloginResult = new LoginResultDetails();
                string strServerPassword = null;
                string strPasswordInput = null;

                // The license, session, lookup, password and two-factor checks below match Login
                // step for step, so the two entry points return the same replies for the same
                // credentials.
                if (!clsSocket.API_Validate())
                {
                    objLogin1 = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid License key.");
                    objLogin1.Result = getAllResponse(arrResponse);
                    return objLogin1;
                }

                if (clsSocket.WEBEFORM_KEY() == "false")
                {
                    objLogin1 = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid License key.");
                    objLogin1.Result = getAllResponse(arrResponse);
                    return objLogin1;
                }

                string strUserName = null;
                // A user whose token is still in the cache is refused here rather than given that
                // token. DV_LoginPost instead returns the existing token.
                foreach (DictionaryEntry item in HttpRuntime.Cache)
                {
                    if (item.Value.GetType() != typeof(LoginDetails)) continue;


                    LoginDetails loggedUser = (LoginDetails)item.Value;
                    strUserName = loggedUser.UserName;
                    if (strUserName == UserName.ToString())
                    {
                        objLogin1 = new LoginMember();
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("The specified user is already logged in");
                        objLogin1.Result = getAllResponse(arrResponse);
                        return objLogin1;
                    }
                }

                // Row 0 of the result supplies ACTIVE, FAILEDLOGINATTEMPTS, ALLOWWEBACCESS,
                // AUTHENTICATION, PASSWARD, USERNAME, USERID and DEFAULTIMPORTBEHAVIOUR for the
                // rest of the method.
                DataTable iDataTable = new DataTable();
                arrParam.Add("FLAG");
                arrValue.Add(0);
                arrParam.Add("USERNAME");
                arrValue.Add(UserName);

                //____[ CHECK USER PASS]
                iDataTable = ExecuteStoreProcedureUserDetail(arrParam, arrValue);

                // An empty result ends the login before any server setting is read or any attempt
                // is logged.
                if (iDataTable.Rows.Count < 1)
                {
                    objLogin1 = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid username or password");
                    objLogin1.Result = getAllResponse(arrResponse);
                    return objLogin1;
                }

                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();

                // ===========================(3) Get login attempts count ==================== 
                int attempts = Convert.ToInt32(DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='LOGINATTEMPTSCOUNT'", false));
                DB.closeConnection();

                // Inactive accounts are refused whatever password was sent. The threshold read
                // just above only picks which message is returned.
                if (Convert.ToBoolean(iDataTable.Rows[0]["ACTIVE"]) == false)
                {
                    objLogin1 = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");

                    if (Convert.ToInt32(iDataTable.Rows[0]["FAILEDLOGINATTEMPTS"]) >= attempts)
                        arrResponse.Add(Common.GetMessage("A465"));
                    else
                        arrResponse.Add(Common.GetMessage("A272"));

                    objLogin1.Result = getAllResponse(arrResponse);
                    return objLogin1;
                }

                // Reached only for active users, because ACTIVE false returns first with its own
                // message.
                if (iDataTable.Rows[0]["ALLOWWEBACCESS"] != DBNull.Value && iDataTable.Rows[0]["ALLOWWEBACCESS"] != DBNull.Value && !Convert.ToBoolean(iDataTable.Rows[0]["ALLOWWEBACCESS"]))
                {
                    objLogin1 = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Login failed. Specified user is not allowed web access");
                    objLogin1.Result = getAllResponse(arrResponse);
                    return objLogin1;
                }

                // The failure paths below log the USERNAME stored in the row, not the name as
                // typed, while the session cached on success keeps the typed name.
                strPasswordInput = GalbeRio.ModMain.EncryptString(Password.Trim(), "1m22vvv5");
                if (Convert.ToBoolean(iDataTable.Rows[0]["AUTHENTICATION"]))
                {
                    switch (clsSocket.DOMAINUSER_AUTHENTICATION(UserName, strPasswordInput))
                    {
                        case 1:
                            //User Authendicated
                            break;

                        case 2:

                            Common.UserAttempt(iDataTable.Rows[0]["USERNAME"].ToString(), "Failed", "Melranex_ExternalAPI");

                            objLogin1 = new LoginMember();
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add(LoginAttemptMessage(iDataTable.Rows[0]["USERNAME"].ToString(), attempts));
                            objLogin1.Result = getAllResponse(arrResponse);
                            return objLogin1;

                        case 3:

                            Common.UserAttempt(iDataTable.Rows[0]["USERNAME"].ToString(), "Failed", "Melranex_ExternalAPI");

                            objLogin1 = new LoginMember();
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add(LoginAttemptMessage(iDataTable.Rows[0]["USERNAME"].ToString(), attempts));
                            objLogin1.Result = getAllResponse(arrResponse);
                            return objLogin1;
                    }
                }
                else
                {
                    strServerPassword = iDataTable.Rows[0]["PASSWARD"].ToString();
                    if (string.Compare(strPasswordInput, strServerPassword) != 0)
                    {
                        Common.UserAttempt(iDataTable.Rows[0]["USERNAME"].ToString(), "Failed", "Melranex_ExternalAPI");
                        objLogin1 = new LoginMember();
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add(LoginAttemptMessage(iDataTable.Rows[0]["USERNAME"].ToString(), attempts));
                        objLogin1.Result = getAllResponse(arrResponse);
                        return objLogin1;
                    }

                }

                // two-factor authentication on: the token is given by VerifyTwoFA, after the code
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                // Checked only after the password has passed, so the TwoFA reply goes only to a
                // caller whose credentials were accepted.
                string getEnableSetting = Convert.ToString(DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='2FA_ENABLE'", false));
                DB.closeConnection();
                if (getEnableSetting == "TRUE")
                {
                    objLogin1 = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("TwoFA Verification Required");
                    objLogin1.Result = getAllResponse(arrResponse);
                    return objLogin1;
                }

                //__generate unique token for login and store it in cache
                string idToken;
                idToken = Guid.NewGuid().ToString();
                objLoggedUser = new LoginDetails();
                objLoggedUser.UserId = iDataTable.Rows[0]["USERID"].ToString();
                objLoggedUser.UserName = UserName;
                // Each successful login inserts a new key. The earlier already-logged-in check is
                // what prevents a second session for a user name already in the cache.
                HttpRuntime.Cache.Insert(idToken, objLoggedUser, null,
                           DateTime.UtcNow.AddMinutes(Convert.ToInt16(ConfigurationManager.AppSettings["APISessionTimeout"])),
                           System.Web.Caching.Cache.NoSlidingExpiration);
                // success scenario 

                arrResponse = new ArrayList();
                objloginResult = new LoginResultDetails();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                objLogin1.Result = getAllResponse(arrResponse);
                objloginResult.Token = idToken;
                objloginResult.UserID = iDataTable.Rows[0]["USERID"].ToString();
                objloginResult.DefaultImportBehaviour = iDataTable.Rows[0]["DEFAULTIMPORTBEHAVIOUR"].ToString();
                Common.UserAttempt(iDataTable.Rows[0]["USERNAME"].ToString(), "Success", "Melranex_ExternalAPI");

                objLogin1.Login = objloginResult;
                return objLogin1;
            }
            catch (Exception ex)
            {
                LoginMember objLogin1 = new LoginMember();
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objLogin1.Result = getAllResponse(arrResponse);
                return objLogin1;
            }
            finally
            {
                // As in Login, the format comes from the query string even though the credentials
                // came from the body.
                if (DB != null) DB.closeConnection();
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat); 
            }
        }

        /// <summary>
        /// Login variant with these differences from the other two: one enterprise license check
        /// replaces the two license checks, and the two-factor token is verified inline against
        /// TWOFATOKENS. An existing cached session for the same user is returned instead of
        /// refused. The reply also carries the full name, left panel mode, manager-watcher flag and
        /// version, and attempts are logged under a different source label.
        /// </summary>
        public LoginMember DV_LoginPost(LoginRequest objLogin)
        {
             string  UserName = objLogin.UserName;
             string  Password = objLogin.Password;
            try
            {
                LoginMember objLogin1 = new LoginMember();
                LoginDetails objLoggedUser = new LoginDetails();
                LoginResultDetails objloginResult = new LoginResultDetails();
                string strServerPassword = null;
                string strPasswordInput = null;

                // The text before the first '@' must parse as a boolean. For example, "True@x"
                // passes and "False@x" fails. Any other text makes Convert.ToBoolean throw into
                // the catch.
                string[] getValue = clsSocket.Enterprise_Validate().ToString().Split('@');
                if (Convert.ToBoolean(getValue[0]) == false)
                {
                    objLogin1 = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid License key.");
                    objLogin1.Result = getAllResponse(arrResponse);
                    return objLogin1;
                }

                DataTable iDataTable = new DataTable();
                arrParam.Add("FLAG");
                arrValue.Add(0);
                arrParam.Add("USERNAME");
                arrValue.Add(UserName);

                //___________________CHECK USER PASS________//
                iDataTable = ExecuteStoreProcedureUserDetail(arrParam, arrValue);

                // Unknown users get the message looked up by code A4 instead of the fixed text the
                // other logins use.
                if (iDataTable.Rows.Count < 1)
                {
                    objLogin1 = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(Common.GetMessage("A4"));
                    objLogin1.Result = getAllResponse(arrResponse);
                    return objLogin1;
                }

                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();

                // ===========================(3) Get login attempts count ==================== 
                int attempts = Convert.ToInt32(DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='LOGINATTEMPTSCOUNT'", false));
                DB.closeConnection();

                if (Convert.ToBoolean(iDataTable.Rows[0]["ACTIVE"]) == false)
                {
                    objLogin1 = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");

                    if (Convert.ToInt32(iDataTable.Rows[0]["FAILEDLOGINATTEMPTS"]) >= attempts)
                        arrResponse.Add(Common.GetMessage("A465"));
                    else
                        arrResponse.Add(Common.GetMessage("A272"));

                    objLogin1.Result = getAllResponse(arrResponse);
                    return objLogin1;
                }

                // Unlike Login and LoginPost, this path records a failed attempt before refusing
                // web access.
                if (iDataTable.Rows[0]["ALLOWWEBACCESS"] != DBNull.Value && iDataTable.Rows[0]["ALLOWWEBACCESS"] != DBNull.Value && !Convert.ToBoolean(iDataTable.Rows[0]["ALLOWWEBACCESS"]))
                {
                    Common.UserAttempt(iDataTable.Rows[0]["USERNAME"].ToString(), "Failed", "Mobile"); 
                    objLogin1 = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Login failed. Specified user is not allowed web access");
                    objLogin1.Result = getAllResponse(arrResponse);
                    return objLogin1;
                }

                strPasswordInput = GalbeRio.ModMain.EncryptString(Password.Trim(), "1m22vvv5");
                if (Convert.ToBoolean(iDataTable.Rows[0]["AUTHENTICATION"]))
                {

                    // Case 3 returns a fixed invalid-credentials text here. Case 2 and a
                    // stored-password mismatch return LoginAttemptMessage.
                    switch (clsSocket.DOMAINUSER_AUTHENTICATION(UserName, strPasswordInput))
                    {
                        case 1:
                            //User Authendicated
                            break;

                        case 2:

                            Common.UserAttempt(iDataTable.Rows[0]["USERNAME"].ToString(), "Failed", "Mobile");

                            objLogin1 = new LoginMember();
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add(LoginAttemptMessage(iDataTable.Rows[0]["USERNAME"].ToString(), attempts));
                            objLogin1.Result = getAllResponse(arrResponse);
                            return objLogin1;

                        case 3:

                            Common.UserAttempt(iDataTable.Rows[0]["USERNAME"].ToString(), "Failed", "Mobile");

                            objLogin1 = new LoginMember();
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add("Invalid username or password");
                            objLogin1.Result = getAllResponse(arrResponse);
                            return objLogin1;
                    }
                }
                else
                {
                    strServerPassword = iDataTable.Rows[0]["PASSWARD"].ToString();
                    if (string.Compare(strPasswordInput, strServerPassword) != 0)
                    {
                        Common.UserAttempt(iDataTable.Rows[0]["USERNAME"].ToString(), "Failed", "Mobile");
                        objLogin1 = new LoginMember();
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add(LoginAttemptMessage(iDataTable.Rows[0]["USERNAME"].ToString(), attempts));
                        objLogin1.Result = getAllResponse(arrResponse);
                        return objLogin1;
                    }

                }

                //_________________________just to check [part of 2FA]
                try
                {
                    // Any failure inside this block returns TwoFA Verification Required instead of
                    // the generic exception reply. That includes a database error, and a missing
                    // USERMASTER row, where ExecuteScalar returns null and ToString throws.
                    DB = new DBOperation.clsSQLDBOperation(connStr);
                    DB.OpenConnection();
                    string getEnableSetting = Convert.ToString(DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='2FA_ENABLE'", false));
                    DB.closeConnection();

                    // Only the exact text TRUE turns two-factor on. Otherwise the whole block is
                    // skipped and login continues to the token step.
                    if (getEnableSetting == "TRUE")
                    {
                        string getTWOFACODE;
                        using (SqlConnection conn = new SqlConnection(connStr))
                        using (SqlCommand cmd = new SqlCommand("SELECT TWOFACODE FROM USERMASTER WHERE USERID=@USERID", conn))
                        {
                            cmd.Parameters.AddWithValue("@USERID", iDataTable.Rows[0]["USERID"].ToString());
                            conn.Open();
                            getTWOFACODE = cmd.ExecuteScalar().ToString();
                        }

                        // A TWOFACODE of -1 stops the login with a setup prompt before any token
                        // is looked at.
                        if (getTWOFACODE == "-1")
                        {
                            objLogin1 = new LoginMember();
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add("Setup 'Two Factor Authentication'");
                            objLogin1.Result = getAllResponse(arrResponse);
                            return objLogin1;
                        }

                        // An empty-string token stops here. A null token passes this test but is
                        // sent as DBNull, and because SQL equality with NULL is never true, the
                        // lookup finds no row and the same reply follows.
                        if (objLogin.TWOFA_Token == "")
                        {
                            objLogin1 = new LoginMember();
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add("TwoFA Verification Required");
                            objLogin1.Result = getAllResponse(arrResponse);
                            return objLogin1;
                        }

                        // A valid second factor means a TWOFATOKENS row with both this user id and
                        // exactly the supplied token. The adapter opens and closes the connection
                        // itself, so no explicit Open call is needed.
                        DataTable getTwoFAToken = new DataTable();
                        using (SqlConnection conn = new SqlConnection(connStr))
                        using (SqlCommand cmd = new SqlCommand("SELECT TOKEN_TWOFA FROM TWOFATOKENS WHERE USERID=@USERID AND TOKEN_TWOFA=@TOKEN", conn))
                        using (SqlDataAdapter adapter = new SqlDataAdapter(cmd))
                        {
                            cmd.Parameters.AddWithValue("@USERID", iDataTable.Rows[0]["USERID"].ToString());
                            cmd.Parameters.AddWithValue("@TOKEN", (object)objLogin.TWOFA_Token ?? DBNull.Value);
                            adapter.Fill(getTwoFAToken);
                        }

                        if(getTwoFAToken.Rows.Count == 0)
                        {
                            objLogin1 = new LoginMember();
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add("TwoFA Verification Required");
                            objLogin1.Result = getAllResponse(arrResponse);
                            return objLogin1;

                        }

                    }
                }
                catch (Exception)
                {
                    objLogin1 = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("TwoFA Verification Required");
                    objLogin1.Result = getAllResponse(arrResponse);
                    return objLogin1;
                }

                //__generate unique token for login and store it in cache
                string idToken;
                // Case-insensitive search for a session already cached for this user, so a session
                // cached for "Admin" is reused by a login as "ADMIN". When one is found, its
                // existing token is returned. No new cache entry is made, and the existing entry's
                // absolute expiry is not extended.
                foreach (DictionaryEntry item in HttpRuntime.Cache)
                {
                    if (item.Value.GetType() != typeof(LoginDetails)) continue;

                    LoginDetails loggedUser = (LoginDetails)item.Value;
                    if (loggedUser.UserName.ToUpper() == UserName.ToUpper())
                    {
                        DataTable iDataTable1 = new DataTable();
                        // The stored-procedure call is made again with the same arrParam and
                        // arrValue lists as the first lookup. FULLNAME and the other reply fields
                        // are read from this new table.
                        iDataTable1 = ExecuteStoreProcedureUserDetail(arrParam, arrValue);

                        objLogin1 = new LoginMember();
                        objLoggedUser = new LoginDetails();

                        arrResponse = new ArrayList();
                        objloginResult = new LoginResultDetails();

                        
                        // The reply token is the cache key of the session that was found, so the
                        // caller continues in that session. No success attempt is logged on this
                        // path.
                        objloginResult.Token = item.Key.ToString();
                        objloginResult.UserID = iDataTable1.Rows[0]["USERID"].ToString();
                        objloginResult.FullName = iDataTable1.Rows[0]["FULLNAME"].ToString();
                        objloginResult.DefaultImportBehaviour = iDataTable1.Rows[0]["DEFAULTIMPORTBEHAVIOUR"].ToString();
                        objloginResult.LeftPanelMode = ReturnLeftPanelMode(objloginResult.UserID);
                        objloginResult.IsMangerisWatcher = IsMangerWatcher(objloginResult.UserID).ToString();
                        objloginResult.Version = webVersion;

                        arrResponse.Add("0");
                        arrResponse.Add(common_success_msg);
                        objLogin1.Result = getAllResponse(arrResponse); 
                        objLogin1.Login = objloginResult;
                        return objLogin1;
                    }
                }


                // New session: the LoginDetails here also stores the email from the row, which the
                // other two logins leave unset. Expiry is absolute after APISessionTimeout
                // minutes, as in Login.
                idToken = Guid.NewGuid().ToString();
                objLoggedUser = new LoginDetails();
                objLoggedUser.UserId = iDataTable.Rows[0]["USERID"].ToString();
                objLoggedUser.UserName = UserName;
                objLoggedUser.EmailID = iDataTable.Rows[0]["EMAIL"].ToString();
                HttpRuntime.Cache.Insert(idToken, objLoggedUser, null,
                           DateTime.UtcNow.AddMinutes(Convert.ToInt16(ConfigurationManager.AppSettings["APISessionTimeout"])),
                           System.Web.Caching.Cache.NoSlidingExpiration);
                // success scneario 

                arrResponse = new ArrayList();
                objloginResult = new LoginResultDetails();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                objLogin1.Result = getAllResponse(arrResponse);
                objloginResult.Token = idToken;
                objloginResult.UserID = iDataTable.Rows[0]["USERID"].ToString();
                objloginResult.FullName = iDataTable.Rows[0]["FULLNAME"].ToString();
                objloginResult.DefaultImportBehaviour = iDataTable.Rows[0]["DEFAULTIMPORTBEHAVIOUR"].ToString();
                // ReturnLeftPanelMode and IsMangerWatcher receive the user id just cached, and
                // webVersion is copied into the reply unchanged.
                objloginResult.LeftPanelMode = ReturnLeftPanelMode(objLoggedUser.UserId);
                objloginResult.IsMangerisWatcher = IsMangerWatcher(objLoggedUser.UserId).ToString();
                objloginResult.Version = webVersion;

                // The success attempt is recorded only for a newly created session, after it has
                // been cached.
                Common.UserAttempt(iDataTable.Rows[0]["USERNAME"].ToString(), "Success", "Mobile");
                objLogin1.Login = objloginResult;
                return objLogin1;
            }
            catch (Exception ex)
            {
                LoginMember objLogin1 = new LoginMember();
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objLogin1.Result = getAllResponse(arrResponse);
                return objLogin1; 
            }
            finally
            {
                if (DB != null) DB.closeConnection();
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat); 
            }
        }

       
         #endregion


        #region

        /// <summary>
        /// Ends a session only when the token exists and belongs to the given user name. The token
        /// is checked first, then that the name is non-empty, then the cache is scanned for the
        /// matching entry.
        /// </summary>
        public LoginMember Logout(string TokenID, string UserName)
        {
            try
            {
                LoginDetails objLogedDetails = new LoginDetails();
                string objkey, objUserId;
                if (!cacheExist(TokenID))
                {
                    LoginMember objLogin1 = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objLogin1.Result = getAllResponse(arrResponse);
                    return objLogin1;
                }
                if (String.IsNullOrEmpty(UserName))
                {
                    LoginMember objLogin1 = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid UserName");
                    objLogin1.Result = getAllResponse(arrResponse);
                    return objLogin1;

                }

                // An entry matches only when its key equals the token and its cached user name
                // equals UserName exactly. If the token is cached under another name, or the name
                // differs in case, nothing is removed.
                foreach (DictionaryEntry item in HttpRuntime.Cache)
                {
                    if (item.Value.GetType() != typeof(LoginDetails)) continue;

                    objkey = item.Key.ToString();
                    LoginDetails loggedUser = (LoginDetails)item.Value;
                    objUserId = loggedUser.UserName.ToString();
                    if (objUserId.ToString() == UserName.ToString() & objkey.ToString() == TokenID.ToString())
                    {
                        // Removing the cache entry is the whole logout. The token stops passing
                        // cacheExist, and the user name no longer blocks a new Login or LoginPost.
                        HttpRuntime.Cache.Remove(objkey.ToString());

                        LoginMember objLogin1 = new LoginMember();
                        arrResponse = new ArrayList();
                        arrResponse.Add("0");
                        arrResponse.Add(common_success_msg);
                        objLogin1.Result = getAllResponse(arrResponse); 
                        return objLogin1;
                    }
                }

                // Reached when the scan finds no match. The status is "0", so a caller can tell
                // this from a real logout only by the message.
                LoginMember objLogin = new LoginMember();
                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add("The user is already logged out");
                objLogin.Result = getAllResponse(arrResponse); 
                return objLogin;
            }
            catch (Exception ex)
            {
                // Any exception during the checks or the scan returns status "1" with the
                // exception message appended to the shared prefix.
                LoginMember objLogin = new LoginMember();
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objLogin.Result = getAllResponse(arrResponse);
                return objLogin;
            }
            finally
            {
                // Logout opens no database connection, so its finally block only sets the response
                // format from the Format query parameter.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat); 
            }
        
        }
        #endregion
    }
}
