/*
 * Authenticates API users and answers user lookups for a REST service. Sessions are GUID-keyed
 * LoginDetails entries in HttpRuntime.Cache, with an absolute expiry taken from the
 * APISessionTimeout app setting. The two verify methods load the user through
 * ExecuteStoreProcedureUserDetail with FLAG 0, refuse inactive, web-blocked or wrong-password
 * accounts, and check a 2FA code against the user's decrypted TWOFACODE. They then issue a session
 * token plus a TWOFATOKENS device token. The send-code method runs the same account checks without
 * a password before mailing a code, and the token-based lookups first test the token against the
 * cache, then call the same stored-procedure helper with a FLAG choosing the query. The methods
 * share instance fields such as DB, arrParam, arrValue and arrResponse, and report status "1" for
 * failure or "0" for success through getAllResponse.
 */
using System;
using System.Collections;
using System.Data;
using System.Configuration;
using System.ServiceModel;
using System.ServiceModel.Activation;
using System.ServiceModel.Web;
using System.Web;
using GalbeRio;
using System.Web.Caching;
using System.Security.Cryptography.X509Certificates;

namespace RESTMelranex
{
    public partial class Melranex : IAuthentication, IUserDetail, IFileDetail, IProfile, IFolderDetail, IFillFolderFile, ISearch, IImport, IDownload, IDelete, IFillWorkFlow, IProfile_extended, IProfile_mappings
    {
        /// <summary>
        /// Doubles every single quote so the value can sit inside a quoted SQL string literal, e.g.
        /// O'Neil becomes O''Neil; a null input comes back as null. Only the user-name lookups in
        /// this class pass text through it.
        /// </summary>
        private static string EscapeSqlText(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Verifies 2FA
        /// </summary>
        /// <param name="objTwoFARequest"></param>
        /// <returns></returns>
        public LoginMember VerifyTwoFA(TwoFARequest objTwoFARequest)
        {
            // Full login in a fixed order: license checks, refusal of a user who already has a
            // session, account checks, password, 2FA code, then a new session token and a new
            // device token. Each refusal returns a LoginMember whose Result holds status "1" and a
            // message. Any exception on the way reaches the catch and is reported with the same
            // status.
            try
            {
                LoginMember objLoginUser = new LoginMember();
                //license key Validation 
                if (!EvlaVia.clsSocket.API_Validate())
                {
                    objLoginUser = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid License key.");
                    objLoginUser.Result = getAllResponse(arrResponse);

                    return objLoginUser;
                }

                // WEBEFORM_KEY yields a string, and only the exact lowercase text "false" stops
                // the call here; any other value, including different casing, lets it continue.
                if (EvlaVia.clsSocket.WEBEFORM_KEY() == "false")
                {
                    objLoginUser = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid License key.");
                    objLoginUser.Result = getAllResponse(arrResponse);

                    return objLoginUser;
                }

                // Scans every cache entry for a session under this user name. The type test is
                // exact, so only entries whose runtime type is LoginDetails count, and the name
                // comparison is case-sensitive. A second login for the same name is refused,
                // whereas DV_VerifyTwoFA reuses the existing session. A null UserName throws here
                // and is answered through the catch.
                foreach (DictionaryEntry item in HttpRuntime.Cache)
                {
                    if (item.Value.GetType() == typeof(LoginDetails))
                    {
                        LoginDetails objDetail = null;
                        objDetail = (LoginDetails)item.Value;
                        if (objDetail.UserName == objTwoFARequest.UserName.ToString())
                        {
                            objLoginUser = new LoginMember();
                            arrResponse = new ArrayList();
                            arrResponse.Add("1");
                            arrResponse.Add("The specified user is already logged in");
                            objLoginUser.Result = getAllResponse(arrResponse);

                            return objLoginUser;
                        }
                    }
                }

                string DBPassword = null;
                Boolean isVerified = false;
                string Code2FA;

                //0. get Two FA code and LOGINATTEMPTSCOUNT ServerSetting

                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();
                int LOGINATTEMPTSCOUNT;
                DataTable UserDetail = new DataTable();
                // The first connection serves the TWOFACODE query, the attempts limit and the FLAG
                // 0 user lookup, and the finally closes it even when one of them throws.
                // Convert.ToString turns a missing TWOFACODE result into an empty string rather
                // than null.
                try
                {
                    Code2FA = Convert.ToString(DB.cmdExecuteScalar("SELECT TWOFACODE FROM USERMASTER WHERE USERNAME='" + EscapeSqlText(objTwoFARequest.UserName) + "'", false));
                    LOGINATTEMPTSCOUNT = System.Convert.ToInt32(DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='LOGINATTEMPTSCOUNT'",false));
                    // FLAG 0 with the user name selects the lookup whose row supplies ACTIVE,
                    // FAILEDLOGINATTEMPTS, ALLOWWEBACCESS, PASSWARD, USERID and
                    // DEFAULTIMPORTBEHAVIOUR for the checks below.
                    arrParam.Add("FLAG");
                    arrValue.Add(0);
                    arrParam.Add("USERNAME");
                    arrValue.Add(objTwoFARequest.UserName);
                    UserDetail = ExecuteStoreProcedureUserDetail(arrParam, arrValue);
                }
                finally
                {
                    DB.closeConnection();
                }


                //if no userdetail is found 
                if (UserDetail.Rows.Count < 1)
                {
                    // An unknown user name stops here, before the password is looked at. When
                    // several rows come back, only the first is used from here on.
                    objLoginUser = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid username or password");
                    objLoginUser.Result = getAllResponse(arrResponse);
                    return objLoginUser;
                }


                // A second connection rereads the attempts limit and reads 2FA_REMEMBER. Both
                // settings must be present and numeric; otherwise the conversion throws and the
                // catch returns status "1" before any account check runs.
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();

                LOGINATTEMPTSCOUNT = System.Convert.ToInt32(DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='LOGINATTEMPTSCOUNT'",false));
                double tRemember2Fa = Convert.ToDouble(DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='2FA_REMEMBER'",false).ToString());
                DB.closeConnection();

                   //if the user is set to InactivePlease Contact Administrator
                if (Convert.ToBoolean(UserDetail.Rows[0]["ACTIVE"]) == false)
                {

                    // Inactive accounts are refused before the password is checked, so a correct
                    // password does not reactivate them. The message depends on the failed count.
                    // With LOGINATTEMPTSCOUNT 3, an account with 3 or more failed attempts gets
                    // message A465, and one with 1 gets A272. A DBNull in ACTIVE makes
                    // Convert.ToBoolean throw.
                    objLoginUser = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");

                    //failed attempts exceeded
                    if (Convert.ToInt32(UserDetail.Rows[0]["FAILEDLOGINATTEMPTS"]) >= LOGINATTEMPTSCOUNT)
                    {
                        arrResponse.Add(EvlaVia.Common.GetMessage("A465"));

                    }
                    else
                    {
                        arrResponse.Add(EvlaVia.Common.GetMessage("A272"));
                    }

                    objLoginUser.Result = getAllResponse(arrResponse);
                    return objLoginUser;

                }

                //if access is not allowed to web

                if ( UserDetail.Rows[0]["ALLOWWEBACCESS"]!=null && UserDetail.Rows[0]["ALLOWWEBACCESS"]!=DBNull.Value && (Boolean)UserDetail.Rows[0]["ALLOWWEBACCESS"] == false)
                {


                    // Web access is refused only when the column holds an explicit false; null or
                    // DBNull lets the user through. The direct cast needs a boolean value, and any
                    // other type throws and is reported by the catch.
                    objLoginUser = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Login failed. Specified user is not allowed web access");
                    objLoginUser.Result = getAllResponse(arrResponse);
                    return objLoginUser;


                }

                //Now Check if  password is correct

                string EncryptString = ModMain.EncryptString(objTwoFARequest.Password.Trim(), "1m22vvv5");

                // The trimmed input is encrypted with a fixed key and compared case-sensitively
                // with the stored PASSWARD, so the two match only if PASSWARD was produced by the
                // same call and key. Leading and trailing spaces in the typed password are
                // ignored. A null Password throws on Trim.
                DBPassword = UserDetail.Rows[0]["PASSWARD"].ToString();

                if (string.Compare(EncryptString, DBPassword, false) != 0)
                {
                    // The failed attempt is recorded before LoginAttemptMessage builds the reply
                    // from the user name and the attempt limit. No session or device token is
                    // created on this path.
                    EvlaVia.Common.UserAttempt(UserDetail.Rows[0]["USERNAME"].ToString(), "Failed", "Melranex_ExternalAPI");

                    objLoginUser = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    //failed attempts exceeded
                    arrResponse.Add(LoginAttemptMessage(UserDetail.Rows[0]["USERNAME"].ToString(), LOGINATTEMPTSCOUNT));

                    objLoginUser.Result = getAllResponse(arrResponse);
                    return objLoginUser;

                }

                Boolean blnDecrypt = false;

                // The stored TWOFACODE is turned back into the shared secret by
                // ModMain.DecryptString; blnDecrypt receives that call's status flag.
                string strEncryptedKey = ModMain.DecryptString(Code2FA, "", ref blnDecrypt);

                // The two branches differ only in the last argument, which always equals blnEmail.
                // The request itself therefore decides which kind of code VerifyCode accepts, with
                // "Melranex" passed as the fixed second argument.
                if (objTwoFARequest.blnEmail)
                {
                    isVerified = EvlaVia.Classes.TwoFA.VerifyCode(strEncryptedKey, "Melranex", objTwoFARequest.Code, true);
                }
                else
                {
                     isVerified = EvlaVia.Classes.TwoFA.VerifyCode(strEncryptedKey, "Melranex", objTwoFARequest.Code, false);
                     
                }
                 if (isVerified == false)
                    {


                        // A wrong code fails after the password has already matched, and unlike a
                        // wrong password, no attempt is recorded for it.
                        objLoginUser = new LoginMember();
                        arrResponse = new ArrayList();
                        arrResponse.Add("1");
                        arrResponse.Add("Two FA Verification failed.");
                        objLoginUser.Result = getAllResponse(arrResponse);
                        return objLoginUser;


                    }
                 else
                 {

                     //Create a token
                     string TokenID = System.Guid.NewGuid().ToString();



                     // The new GUID becomes the session key. The stored LoginDetails carries the
                     // database USERID and the user name exactly as the caller sent it, which is
                     // the value the already-logged-in scan compares against.
                     LoginDetails objDetail = new LoginDetails();
                     objDetail.UserId = UserDetail.Rows[0]["USERID"].ToString();
                     objDetail.UserName = objTwoFARequest.UserName;

                     // The expiry is absolute because sliding expiration is off. With
                     // APISessionTimeout "20", a login at 10:00 UTC expires at 10:20 however often
                     // the token is used. A missing setting converts to 0 and expires the entry at
                     // once, and a value beyond the Int16 range throws.
                     HttpRuntime.Cache.Insert(TokenID, objDetail, null, DateTime.UtcNow.AddMinutes(Convert.ToInt16(ConfigurationManager.AppSettings["APISessionTimeout"])), Cache.NoSlidingExpiration);


                     // A third connection stores the device token. Each successful call inserts a
                     // further TWOFATOKENS row for the user instead of reusing an older one.
                     DB = new DBOperation.clsSQLDBOperation(connStr);
                     DB.OpenConnection();

                     //Create a token for remebering the device for stup interval of time
                     string tokenTwoFA = System.Guid.NewGuid().ToString();
                     DB.cmdExecuteNonQuery("INSERT INTO TWOFATOKENS (USERID,TOKEN_TWOFA) VALUES('" + objDetail.UserId + "', '" + tokenTwoFA + "')");
                     DB.closeConnection();


                     // The reply carries status "0", the session token, USERID, the device token
                     // and DEFAULTIMPORTBEHAVIOUR. The successful attempt is recorded before
                     // returning, on the LoginMember created at the top of the method.
                     arrResponse = new ArrayList();
                     LoginResultDetails objResultDetail = new LoginResultDetails();
                     arrResponse.Add("0");
                     arrResponse.Add(common_success_msg);
                     objLoginUser.Result = getAllResponse(arrResponse);
                     objResultDetail.Token = TokenID;
                     objResultDetail.UserID = UserDetail.Rows[0]["USERID"].ToString();
                     objResultDetail.TwoFAToken = tokenTwoFA;
                     objResultDetail.DefaultImportBehaviour = UserDetail.Rows[0]["DEFAULTIMPORTBEHAVIOUR"].ToString();
                     EvlaVia.Common.UserAttempt(UserDetail.Rows[0]["USERNAME"].ToString(), "Success", "Melranex_ExternalAPI");
                     objLoginUser.Login = objResultDetail;

                    
                     return objLoginUser;
                 }

            }
            catch (Exception ex)
            {

                // Any exception, including conversion failures on settings or columns, becomes
                // status "1" with common_exception_msg followed by the exception's own message.
                LoginMember objLoginUser = new LoginMember();
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objLoginUser.Result = getAllResponse(arrResponse);
                return objLoginUser;
            }
            finally
            {
                // Closes whatever connection DB last held. This covers returns and exceptions that
                // happen while the second or third connection is open. On normal paths
                // closeConnection runs again on an object that was already closed.
                if (DB != null) DB.closeConnection();
            }
        }

        /// <summary>
        /// Same account, password and code checks as VerifyTwoFA, but with no license checks and no
        /// refusal of a user who already has a session. On success it reuses that user's existing
        /// session key and stored device token when they exist, so repeated calls return the same
        /// tokens.
        /// </summary>
        public LoginMember DV_VerifyTwoFA(TwoFARequest objTwoFARequest)
        {
            try
            {
                LoginMember objLoginUser = new LoginMember();

                string DBPassword = null;
                Boolean isVerified = false;
                string Code2FA;



                //0. get Two FA code and LOGINATTEMPTSCOUNT ServerSetting

                DB = new DBOperation.clsSQLDBOperation(connStr);
                // As in VerifyTwoFA, this connection serves the secret, the limit and the FLAG 0
                // user row, and the finally closes it on every path.
                DB.OpenConnection();
                int LOGINATTEMPTSCOUNT;
                DataTable UserDetail = new DataTable();
                try
                {
                    Code2FA = Convert.ToString(DB.cmdExecuteScalar("SELECT TWOFACODE FROM USERMASTER WHERE USERNAME='" + EscapeSqlText(objTwoFARequest.UserName) + "'", false));
                    LOGINATTEMPTSCOUNT = System.Convert.ToInt32(DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='LOGINATTEMPTSCOUNT'", false));
                    arrParam.Add("FLAG");
                    arrValue.Add(0);
                    arrParam.Add("USERNAME");
                    arrValue.Add(objTwoFARequest.UserName);
                    UserDetail = ExecuteStoreProcedureUserDetail(arrParam, arrValue);
                }
                finally
                {
                    DB.closeConnection();
                }


                //if no userdetail is found 
                if (UserDetail.Rows.Count < 1)
                {
                    // Reaching this point means the stored procedure returned nothing for the
                    // name. The remaining checks all read the first row only.
                    objLoginUser = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid username or password");
                    objLoginUser.Result = getAllResponse(arrResponse);
                    return objLoginUser;
                }


                // The limit is read a second time, and 2FA_REMEMBER must convert to a double. A
                // missing or non-numeric setting throws into the catch.
                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();

                LOGINATTEMPTSCOUNT = System.Convert.ToInt32(DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='LOGINATTEMPTSCOUNT'", false));
                double tRemember2Fa = Convert.ToDouble(DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='2FA_REMEMBER'", false).ToString());
                DB.closeConnection();

                //if the user is set to InactivePlease Contact Administrator
                if (Convert.ToBoolean(UserDetail.Rows[0]["ACTIVE"]) == false)
                {

                    // Inactive accounts stop here. The reply is A465 when FAILEDLOGINATTEMPTS has
                    // reached the limit, for example 5 of 5, and A272 otherwise, for example 2 of
                    // 5.
                    objLoginUser = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");

                    //failed attempts exceeded
                    if (Convert.ToInt32(UserDetail.Rows[0]["FAILEDLOGINATTEMPTS"]) >= LOGINATTEMPTSCOUNT)
                    {
                        arrResponse.Add(EvlaVia.Common.GetMessage("A465"));

                    }
                    else
                    {
                        arrResponse.Add(EvlaVia.Common.GetMessage("A272"));
                    }

                    objLoginUser.Result = getAllResponse(arrResponse);
                    return objLoginUser;

                }

                //if access is not allowed to web

                if (UserDetail.Rows[0]["ALLOWWEBACCESS"]!=null && UserDetail.Rows[0]["ALLOWWEBACCESS"]!=DBNull.Value && (Boolean)UserDetail.Rows[0]["ALLOWWEBACCESS"] == false)
                {


                    // Only an explicit false in ALLOWWEBACCESS blocks the login; a null or DBNull
                    // value leaves web access allowed.
                    objLoginUser = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Login failed. Specified user is not allowed web access");
                    objLoginUser.Result = getAllResponse(arrResponse);
                    return objLoginUser;


                }

                //Now Check if  password is correct

                string EncryptString = ModMain.EncryptString(objTwoFARequest.Password.Trim(), "1m22vvv5");

                // The comparison is against the encrypted form, so PASSWARD has to hold output of
                // the same EncryptString call with the same key for any login to pass.
                DBPassword = UserDetail.Rows[0]["PASSWARD"].ToString();

                if (string.Compare(EncryptString, DBPassword, false) != 0)
                {
                    // The failed attempt is logged first, then the attempt-limit message is built
                    // for the reply.
                    EvlaVia.Common.UserAttempt(UserDetail.Rows[0]["USERNAME"].ToString(), "Failed", "Melranex_ExternalAPI");

                    objLoginUser = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    //failed attempts exceeded
                    arrResponse.Add(LoginAttemptMessage(UserDetail.Rows[0]["USERNAME"].ToString(), LOGINATTEMPTSCOUNT));

                    objLoginUser.Result = getAllResponse(arrResponse);
                    return objLoginUser;

                }

                Boolean blnDecrypt = false;

                // The decrypted TWOFACODE is the secret that VerifyCode checks the submitted code
                // against.
                string strEncryptedKey = ModMain.DecryptString(Code2FA, "", ref blnDecrypt);

                if (objTwoFARequest.blnEmail)
                {
                    isVerified = EvlaVia.Classes.TwoFA.VerifyCode(strEncryptedKey, "Melranex", objTwoFARequest.Code, true);
                }
                else
                {
                    isVerified = EvlaVia.Classes.TwoFA.VerifyCode(strEncryptedKey, "Melranex", objTwoFARequest.Code, false);

                }
                // A rejected code returns without logging an attempt and without touching the
                // cache or TWOFATOKENS.
                if (isVerified == false)
                {


                    objLoginUser = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Two FA Verification failed.");
                    objLoginUser.Result = getAllResponse(arrResponse);
                    return objLoginUser;


                }
                else
                {

                    //Create a token
                    string TokenID = System.Guid.NewGuid().ToString();
                    // Starts from a fresh GUID. If the cache already holds a LoginDetails for the
                    // same user name, that entry's key is used instead, and with several matches
                    // the last one enumerated wins. Cache.Insert with an existing key replaces the
                    // entry, so the caller keeps the same token with a renewed expiry.
                    foreach (DictionaryEntry item in HttpRuntime.Cache)
                    {
                        if (item.Value.GetType() == typeof(LoginDetails))
                        {
                            LoginDetails objDetail = null;
                            objDetail = (LoginDetails)item.Value;
                            if (objDetail.UserName == objTwoFARequest.UserName.ToString())
                            {
                                TokenID = item.Key.ToString();
                            }
                        }
                    }


                    LoginDetails objDetail1 = new LoginDetails();
                    objDetail1.UserId = UserDetail.Rows[0]["USERID"].ToString();
                    objDetail1.UserName = objTwoFARequest.UserName;

                    // The expiry is absolute, APISessionTimeout minutes from now in UTC. A reused
                    // key therefore gets its full timeout again on each successful verify.
                    HttpRuntime.Cache.Insert(TokenID, objDetail1, null, DateTime.UtcNow.AddMinutes(Convert.ToInt16(ConfigurationManager.AppSettings["APISessionTimeout"])), Cache.NoSlidingExpiration);


                    DB = new DBOperation.clsSQLDBOperation(connStr);
                    DB.OpenConnection();

                    //Create a token for remebering the device for stup interval of time
                    string tokenTwoFA = System.Guid.NewGuid().ToString();
                    // Looks up the user's device token. With no row, the fresh GUID is inserted
                    // and returned; otherwise the first row's TOKEN_TWOFA is returned and the
                    // fresh GUID is discarded. A user with a stored token T gets T back on every
                    // call.
                    DataTable dt = DB.cmdDataTable("SELECT TOKEN_TWOFA FROM TWOFATOKENS WHERE USERID='" + UserDetail.Rows[0]["USERID"].ToString() + "'");
                    if (dt.Rows.Count == 0)
                    {
                        DB.cmdExecuteNonQuery("INSERT INTO TWOFATOKENS (USERID,TOKEN_TWOFA) VALUES('" + objDetail1.UserId + "', '" + tokenTwoFA + "')");
                    }
                    else
                    {
                        tokenTwoFA = dt.Rows[0]["TOKEN_TWOFA"].ToString();
                    }
                                        
                    DB.closeConnection();


                    // The success reply carries the same fields as VerifyTwoFA's, and the
                    // successful attempt is recorded just before returning.
                    arrResponse = new ArrayList();
                    LoginResultDetails objResultDetail = new LoginResultDetails();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objLoginUser.Result = getAllResponse(arrResponse);
                    objResultDetail.Token = TokenID;
                    objResultDetail.UserID = UserDetail.Rows[0]["USERID"].ToString();
                    objResultDetail.DefaultImportBehaviour = UserDetail.Rows[0]["DEFAULTIMPORTBEHAVIOUR"].ToString();
                    objResultDetail.TwoFAToken = tokenTwoFA;
                    EvlaVia.Common.UserAttempt(UserDetail.Rows[0]["USERNAME"].ToString(), "Success", "Melranex_ExternalAPI");
                    objLoginUser.Login = objResultDetail;



                    return objLoginUser;
                }

            }
            catch (Exception ex)
            {

                LoginMember objLoginUser = new LoginMember();
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objLoginUser.Result = getAllResponse(arrResponse);
                return objLoginUser;
            }
            finally
            {
                if (DB != null) DB.closeConnection();
            }
        }

        /// <summary>
        /// Runs the user lookup and the active and web-access checks of the verify methods, with no
        /// password check, then asks TwoFA.SendCodeByEmail to send a code for the user's USERID. A
        /// success reply carries status "0" and no Login details.
        /// </summary>
        public LoginMember DV_SendTwoFACodeByEmail(string username)
        {
            try
            {
                LoginMember objLoginUser = new LoginMember();

                string Code2FA;



                //0. get Two FA code and LOGINATTEMPTSCOUNT ServerSetting

                DB = new DBOperation.clsSQLDBOperation(connStr);
                // The first connection reads the secret, the limit and the FLAG 0 row; the finally
                // closes it even if the stored procedure throws.
                DB.OpenConnection();
                int LOGINATTEMPTSCOUNT;
                DataTable UserDetail = new DataTable();
                try
                {
                    Code2FA = Convert.ToString(DB.cmdExecuteScalar("SELECT TWOFACODE FROM USERMASTER WHERE USERNAME='" + EscapeSqlText(username) + "'", false));
                    LOGINATTEMPTSCOUNT = System.Convert.ToInt32(DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='LOGINATTEMPTSCOUNT'", false));
                    arrParam.Add("FLAG");
                    arrValue.Add(0);
                    arrParam.Add("USERNAME");
                    arrValue.Add(username);
                    UserDetail = ExecuteStoreProcedureUserDetail(arrParam, arrValue);
                }
                finally
                {
                    DB.closeConnection();
                }


                //if no userdetail is found 
                if (UserDetail.Rows.Count < 1)
                {
                    // An unknown name returns before any code is sent.
                    objLoginUser = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid username or password");
                    objLoginUser.Result = getAllResponse(arrResponse);
                    return objLoginUser;
                }


                DB = new DBOperation.clsSQLDBOperation(connStr);
                DB.OpenConnection();

                // The second connection reads the limit, the 2FA_REMEMBER text and the USERID by
                // user name. The 2FA_REMEMBER text must parse as a double, or the catch answers
                // with status "1" and nothing is sent.
                LOGINATTEMPTSCOUNT = System.Convert.ToInt32(DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='LOGINATTEMPTSCOUNT'", false));
                string tRemember2Fa = DB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='2FA_REMEMBER'", false).ToString();
                string userid = DB.cmdExecuteScalar("SELECT USERID FROM USERMASTER WHERE USERNAME='" + EscapeSqlText(username) + "'", false).ToString();

                double time2Remember = Convert.ToDouble(tRemember2Fa);
                DB.closeConnection();

                //if the user is set to InactivePlease Contact Administrator
                if (Convert.ToBoolean(UserDetail.Rows[0]["ACTIVE"]) == false)
                {

                    // Inactive users get no code. The message is A465 once failed attempts reach
                    // the limit, otherwise A272.
                    objLoginUser = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");

                    //failed attempts exceeded
                    if (Convert.ToInt32(UserDetail.Rows[0]["FAILEDLOGINATTEMPTS"]) >= LOGINATTEMPTSCOUNT)
                    {
                        arrResponse.Add(EvlaVia.Common.GetMessage("A465"));

                    }
                    else
                    {
                        arrResponse.Add(EvlaVia.Common.GetMessage("A272"));
                    }

                    objLoginUser.Result = getAllResponse(arrResponse);
                    return objLoginUser;

                }

                //if access is not allowed to web

                if (UserDetail.Rows[0]["ALLOWWEBACCESS"]!=null && UserDetail.Rows[0]["ALLOWWEBACCESS"]!=DBNull.Value && (Boolean)UserDetail.Rows[0]["ALLOWWEBACCESS"] == false)
                {


                    // Users explicitly barred from web access get no code; a null column value
                    // does not bar them.
                    objLoginUser = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Login failed. Specified user is not allowed web access");
                    objLoginUser.Result = getAllResponse(arrResponse);
                    return objLoginUser;


                }

                // The code goes out only after both account checks pass. Any exception from the
                // send step reaches the catch as status "1".
                EvlaVia.Classes.TwoFA.SendCodeByEmail(userid);
                LoginMember objLoginUser1 = new LoginMember();
                arrResponse = new ArrayList();
                arrResponse.Add("0");
                arrResponse.Add(common_success_msg);
                objLoginUser1.Result = getAllResponse(arrResponse);
                return objLoginUser1;
            }
            catch (Exception ex)
            {

                LoginMember objLoginUser = new LoginMember();
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objLoginUser.Result = getAllResponse(arrResponse);
                return objLoginUser;
            }
            finally
            {
                if (DB != null) DB.closeConnection();
            }
        }

        /// <summary>
        ///    Returns LoginUserDetail (UserID)
        /// </summary>
        /// <returns></returns>
        /// 
        public LoginMember GetLoginUserID(string TokenID)
        {
            // Resolves a token through GetLoginDetail, and a null result is answered with
            // InvalidTokenResponse and status "1". On success only UserID is filled in the Login
            // details.
            LoginDetails objDetail = new LoginDetails();
            try
            {
                #region [Target Code]
                objDetail = GetLoginDetail(TokenID);
                if (objDetail == null)
                {

                    LoginMember objLoginUser = new LoginMember();
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objLoginUser.Result = getAllResponse(arrResponse);
                    return objLoginUser;

                }
                else
                {

                    LoginMember objLoginUser = new LoginMember();
                    LoginResultDetails objResultDetail = new LoginResultDetails();
                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objLoginUser.Result = getAllResponse(arrResponse);
                    objResultDetail.UserID = objDetail.UserId;
                    objLoginUser.Login = objResultDetail;
                    return objLoginUser;
                }
                #endregion
            }
            catch (Exception ex)
            {
                LoginMember objLoginUser = new LoginMember();
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objLoginUser.Result = getAllResponse(arrResponse);
                return objLoginUser;
            }
            finally
            {
                // The reply format is set from the Format query parameter in the finally, so it
                // applies on success, refusal and exception alike. This needs a current WCF web
                // operation context, and an exception thrown here replaces the method's return
                // value.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        ///    Returns UserDetail based on UserName
        /// </summary>
        /// <returns></returns>
        /// 
        public UserDataMember GetUserDetailsByName(string TokenID, string UserName)
        {
            // The token is checked before the name, so an invalid token is reported even when the
            // name is also empty.
            UserDataMember objUserdata = new UserDataMember();
            DataTable dtUser = new DataTable();
            try
            {

                #region [Target Code]
                if (!cacheExist(TokenID))
                {

                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objUserdata.Result = getAllResponse(arrResponse);
                    return objUserdata;
                }

                if (string.IsNullOrEmpty(UserName))
                {

                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid UserName");
                    objUserdata.Result = getAllResponse(arrResponse);
                    return objUserdata;
                }


                // Fresh parameter lists mean only FLAG and USERNAME reach the stored procedure,
                // whatever earlier calls left in these shared fields.
                arrParam = new ArrayList();
                arrValue = new ArrayList();

                arrParam.Add("FLAG");
                // FLAG 1 selects the lookup by user name, distinct from the FLAG 0 login lookup
                // used by the verify methods.
                arrValue.Add(1);
                arrParam.Add("USERNAME");
                arrValue.Add(UserName);
                dtUser = ExecuteStoreProcedureUserDetail(arrParam, arrValue);
                // All returned rows are mapped by fillListofUserDetails, which also receives the
                // token. Zero rows give status "1" with blnak_data_msg rather than an empty
                // success.
                if (dtUser.Rows.Count > 0)
                {
                    objUserdata.Detail = fillListofUserDetails(dtUser, TokenID);

                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objUserdata.Result = getAllResponse(arrResponse);

                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    objUserdata.Result = getAllResponse(arrResponse);
                }

                return objUserdata;

                #endregion
            }
            catch (Exception ex)
            {

                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objUserdata.Result = getAllResponse(arrResponse);
                return objUserdata;
            }
            finally
            {
                // As in the other token-based methods, the output format follows the Format query
                // parameter on every exit path.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }


        /// <summary>
        /// Gets the User details based on their userid
        /// </summary>
        /// <param name="TokenID"></param>
        /// <param name="UserID"></param>
        /// <returns></returns>
        public UserDataMember GetUserDetailsByID(string TokenID, string UserID)
        {
            // The token check comes first, then UserID must be non-empty. UserID is passed on as a
            // string with FLAG 2 and is not checked for format here.
            UserDataMember objUserdata = new UserDataMember();
            DataTable dtUser = new DataTable();
            try
            {
                #region [Target Code]
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objUserdata.Result = getAllResponse(arrResponse);
                    return objUserdata;
                }
                if (string.IsNullOrEmpty(UserID))
                {

                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid UserID");
                    objUserdata.Result = getAllResponse(arrResponse);
                    return objUserdata;
                }
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add(2);
                arrParam.Add("USERID");
                arrValue.Add(UserID);
                dtUser = ExecuteStoreProcedureUserDetail(arrParam, arrValue);
                // Rows found are mapped with the caller's token; none found gives status "1" with
                // blnak_data_msg.
                if (dtUser.Rows.Count > 0)
                {
                    objUserdata.Detail = fillListofUserDetails(dtUser, TokenID);

                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objUserdata.Result = getAllResponse(arrResponse);

                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    objUserdata.Result = getAllResponse(arrResponse);
                }
                return objUserdata;
                #endregion
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objUserdata.Result = getAllResponse(arrResponse);
                return objUserdata;
            }
            finally
            {
                // The format is chosen in the finally so that error replies use the requested
                // format too.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Gets the User details based on their emailID
        /// </summary>
        /// <param name="TokenID"></param>
        /// <param name="EmailID"></param>
        /// <returns></returns>
        public UserDataMember GetUserDetailsByEmailID(string TokenID, string EmailID)
        {
            // Same flow as the name and id lookups, with FLAG 4 and the EMAILID parameter. An
            // empty address is refused before the database is queried.
            UserDataMember objUserdata = new UserDataMember();
            DataTable dtUser = new DataTable();
            try
            {
                #region [Target Code]
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objUserdata.Result = getAllResponse(arrResponse);
                    return objUserdata;
                }
                if (string.IsNullOrEmpty(EmailID))
                {

                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add("Invalid EmailID");
                    objUserdata.Result = getAllResponse(arrResponse);
                    return objUserdata;
                }
                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add(4);
                arrParam.Add("EMAILID");
                arrValue.Add(EmailID);
                dtUser = ExecuteStoreProcedureUserDetail(arrParam, arrValue);
                // Several users sharing an address would all be mapped into Detail, since every
                // returned row is passed on.
                if (dtUser.Rows.Count > 0)
                {
                    objUserdata.Detail = fillListofUserDetails(dtUser, TokenID);

                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objUserdata.Result = getAllResponse(arrResponse);

                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    objUserdata.Result = getAllResponse(arrResponse);
                }
                return objUserdata;
                #endregion
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objUserdata.Result = getAllResponse(arrResponse);
                return objUserdata;
            }
            finally
            {
                // Sets the response format after the reply is built, including on the exception
                // path.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }


        /// <summary>
        /// Gets the Readonly users
        /// </summary>
        /// <param name="TokenID"></param>
        /// <returns></returns>
        public UserDataMember GetReadonlyUsers(string TokenID)
        {
            // FLAG 5 is sent with no other parameter, so the row set depends only on the stored
            // procedure and the token merely gates access.
            UserDataMember objUserdata = new UserDataMember();
            DataTable dtUser = new DataTable();
            try
            {
                #region [Target Code]
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objUserdata.Result = getAllResponse(arrResponse);
                    return objUserdata;
                }

                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add(5);
                dtUser = ExecuteStoreProcedureUserDetail(arrParam, arrValue);
                // An empty result is reported as status "1" with blnak_data_msg, the same as the
                // single-user lookups.
                if (dtUser.Rows.Count > 0)
                {

                    objUserdata.Detail = fillListofUserDetails(dtUser, TokenID);

                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objUserdata.Result = getAllResponse(arrResponse);

                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    objUserdata.Result = getAllResponse(arrResponse);
                }
                return objUserdata;


                #endregion
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objUserdata.Result = getAllResponse(arrResponse);
                return objUserdata;
            }
            finally
            {
                // As above, the Format query parameter decides the output format whatever the
                // outcome.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }

        /// <summary>
        /// Gets the users with web access
        /// </summary>
        /// <param name="TokenID"></param>
        /// <returns></returns>
        public UserDataMember GetWebAccessUsers(string TokenID)
        {
            // FLAG 6 with no other parameter selects the web-access user list; the token must
            // still resolve in the cache first.
            UserDataMember objUserdata = new UserDataMember();
            DataTable dtUser = new DataTable();
            try
            {
                #region [Target Code]
                if (!cacheExist(TokenID))
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(InvalidTokenResponse);
                    objUserdata.Result = getAllResponse(arrResponse);
                    return objUserdata;
                }

                arrParam = new ArrayList();
                arrValue = new ArrayList();
                arrParam.Add("FLAG");
                arrValue.Add(6);
                dtUser = ExecuteStoreProcedureUserDetail(arrParam, arrValue);
                // Matching rows are mapped with the caller's token, and zero rows return status
                // "1" with blnak_data_msg.
                if (dtUser.Rows.Count > 0)
                {

                    objUserdata.Detail = fillListofUserDetails(dtUser, TokenID);

                    arrResponse = new ArrayList();
                    arrResponse.Add("0");
                    arrResponse.Add(common_success_msg);
                    objUserdata.Result = getAllResponse(arrResponse);

                }
                else
                {
                    arrResponse = new ArrayList();
                    arrResponse.Add("1");
                    arrResponse.Add(blnak_data_msg);
                    objUserdata.Result = getAllResponse(arrResponse);
                }
                return objUserdata;


                #endregion
            }
            catch (Exception ex)
            {
                arrResponse = new ArrayList();
                arrResponse.Add("1");
                arrResponse.Add(common_exception_msg + ex.Message);
                objUserdata.Result = getAllResponse(arrResponse);
                return objUserdata;
            }
            finally
            {
                // The finally applies the requested format to this reply, and it needs a current
                // web operation context to do so.
                ResponseFormat = WebOperationContext.Current.IncomingRequest.UriTemplateMatch.QueryParameters["Format"];
                WebOperationContext.Current.OutgoingResponse.Format = getReturnResponse(ResponseFormat);
            }
        }
    }
}
