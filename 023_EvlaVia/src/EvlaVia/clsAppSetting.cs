/*
 * Supplies per-session application and email settings to the web pages. Each static property keeps
 * its object in the ASP.NET session under a fixed key and builds it only when that entry is empty.
 * The user settings come from the first row of the session's dtUserSetting table plus lookups in
 * SERVERSETTINGS and USERGROUP. The email settings come from the category-0 rows of
 * SERVERSETTINGS. Both builders open their own database connection and report errors through
 * Common.Error_Display while returning null. The setters replace the session entry, so the next
 * get returns that value without reading the database.
 */
using System;
using System.Data;
using System.Web;
using DBOperation;
using DevExpress;

namespace EvlaVia
{
    public sealed class clsAppSetting
    {
        /// <summary>
        /// Both getters lock on this one object because they also write the static fields below,
        /// which every session's requests share.
        /// </summary>
        private static readonly object padlock = new object();
        private clsAppSetting() { }
        private const string IAppSettingName = "AppSetting";
        private const string EmailSettingName = "EmailSetting";
        private static string _username = String.Empty;
        /// <summary>
        /// Holds the last settings object that any request read or built; each user gets the
        /// session entry back, not this field.
        /// </summary>
        private static AppSetting objAppSetting;
        private static Emailsetting objEmailSetting = new Emailsetting();

        public static AppSetting ApplicationSetting
        {
            get
            {
                lock (padlock)
                {
                    // The settings are built once per session. If the builder fails and returns
                    // null, null is stored, so the next get tries again.
                    if (HttpContext.Current.Session[IAppSettingName] == null)
                    {
                        objAppSetting = GetAppSettingByUser();
                        HttpContext.Current.Session[IAppSettingName] = objAppSetting;
                    }
                    else
                        objAppSetting = (AppSetting)HttpContext.Current.Session[IAppSettingName];

                    return objAppSetting;
                }
            }
            set
            {
                // Assigning null clears the entry, so the next get rebuilds the settings from
                // dtUserSetting.
                HttpContext.Current.Session[IAppSettingName] = value;
            }
        }

        public static Emailsetting EmailSetting
        {
            get
            {
                lock (padlock)
                {
                    // Same once-per-session caching as ApplicationSetting. A null result, from an
                    // empty table or an error, is stored, so the next get retries.
                    if (HttpContext.Current.Session[EmailSettingName] == null)
                    {
                        objEmailSetting = GetEmailSetting();
                        HttpContext.Current.Session[EmailSettingName] = objEmailSetting;
                    }
                    else
                        objEmailSetting = (Emailsetting)HttpContext.Current.Session[EmailSettingName];

                    return objEmailSetting;
                }
            }
            set
            {
                HttpContext.Current.Session[EmailSettingName] = value;
            }
        }

        /// <summary>
        /// Maps the first row of the session's dtUserSetting table onto an AppSetting. It then adds
        /// three scalar lookups: the root node name, admin status and the external node name.
        /// </summary>
        private static AppSetting GetAppSettingByUser()
        {
            AppSetting objAuthenticationSetting = new AppSetting();
            clsSQLDBOperation DBOperation = null;
            try
            {
                // With no user table in the session, the result is a blank AppSetting and no
                // connection is opened. The getter caches this blank object for the session like
                // any other result.
                if (HttpContext.Current.Session["dtUserSetting"] == null)
                {
                    return objAuthenticationSetting;
                }
                DBOperation = new clsSQLDBOperation(Common.GetConnStr());
                DBOperation.OpenConnection();
                objAuthenticationSetting.UserID = ((DataTable)HttpContext.Current.Session["dtUserSetting"]).Rows[0]["USERID"].ToString();
                objAuthenticationSetting.UserName = ((DataTable)HttpContext.Current.Session["dtUserSetting"]).Rows[0]["USERNAME"].ToString();
                objAuthenticationSetting.UserFullName = ((DataTable)HttpContext.Current.Session["dtUserSetting"]).Rows[0]["FULLNAME"].ToString();
                // ToString on a DBNull column gives an empty string, so a null EMAIL or USERDESC
                // ends up as string.Empty.
                objAuthenticationSetting.UserEmail = string.IsNullOrEmpty(((DataTable)HttpContext.Current.Session["dtUserSetting"]).Rows[0]["EMAIL"].ToString()) ? string.Empty : ((DataTable)HttpContext.Current.Session["dtUserSetting"]).Rows[0]["EMAIL"].ToString();
                objAuthenticationSetting.UserDescription = string.IsNullOrEmpty(((DataTable)HttpContext.Current.Session["dtUserSetting"]).Rows[0]["USERDESC"].ToString()) ? string.Empty : ((DataTable)HttpContext.Current.Session["dtUserSetting"]).Rows[0]["USERDESC"].ToString();
                // AUTHENTICATION is cast straight to bool, so a DBNull there throws and the catch
                // makes the method return null. READONLYUSER goes through CBValIsNull instead.
                objAuthenticationSetting.Authentication = (bool)((DataTable)HttpContext.Current.Session["dtUserSetting"]).Rows[0]["AUTHENTICATION"];
                objAuthenticationSetting.IsReadOnlyUser = CBValIsNull(((DataTable)HttpContext.Current.Session["dtUserSetting"]).Rows[0]["READONLYUSER"]);
                objAuthenticationSetting.strMainNodeName = Convert.ToString(DBOperation.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='ROOTNODE'", false));
                objAuthenticationSetting.AppMode = "Explorer";
                // Single quotes in the user id are doubled before it goes into the SQL literal, so
                // ab'c becomes ab''c. Any scalar result other than the text "-1" marks the user as
                // admin.
                if (Convert.ToString(DBOperation.cmdExecuteScalar(String.Format("SELECT USERID FROM USERGROUP WHERE USERID='{0}' AND GROUPID='GR0001'", Convert.ToString(((DataTable)HttpContext.Current.Session["dtUserSetting"]).Rows[0]["USERID"]).Replace("'", "''")), false)) != "-1")
                {
                    objAuthenticationSetting.IsAdmin = true;
                }
                else
                {
                    objAuthenticationSetting.IsAdmin = false;
                }
                objAuthenticationSetting.ExternalNodeName = Convert.ToString(DBOperation.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='EXTNODENAME'", false));
                return objAuthenticationSetting;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
            finally
            {
                // Closing in finally releases the connection on both the normal return and the
                // catch path. DBOperation is still null after the early return at the
                // dtUserSetting check.
                if (DBOperation != null)
                {
                    DBOperation.closeConnection();
                    DBOperation.Dispose();
                }
            }
        }

        /// <summary>
        /// Reads a nullable bit column. DBNull gives false and a boxed bool is returned as is. Any
        /// other type fails the cast, is reported, and gives false.
        /// </summary>
        private static bool CBValIsNull(object o)
        {
            try
            {
                if (o is DBNull)
                {
                    return false;
                }
                else
                    return (bool)o;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }

        /// <summary>
        /// Fetches all category-0 server settings once, then picks each field out of that table by
        /// TAGNAME.
        /// </summary>
        private static Emailsetting GetEmailSetting()
        {
            Emailsetting objEmailSetting = new Emailsetting();
            clsSQLDBOperation DBOperation = null;
            try
            {
                DBOperation = new clsSQLDBOperation(Common.GetConnStr());
                DBOperation.OpenConnection();
                System.Data.DataTable dt = new System.Data.DataTable();
                dt = DBOperation.cmdDataTable("SELECT * FROM SERVERSETTINGS WHERE TAGCATEGORY=0");
                if (dt.Rows.Count > 0)
                {
                    // Each dr[0] assumes its tag row exists. A missing tag throws
                    // IndexOutOfRangeException, which the catch turns into a null result, so all
                    // eleven tags must be present.
                    System.Data.DataRow[] dr = dt.Select("TAGNAME ='SMTPHOST'");
                    objEmailSetting.SMTPHost = dr[0]["TAGVAL"].ToString();

                    dr = dt.Select("TAGNAME ='SMTPPORTNO'");
                    objEmailSetting.SMTPPortNo = dr[0]["TAGVAL"].ToString();

                    dr = dt.Select("TAGNAME ='SMTPUSERNAME'");
                    objEmailSetting.SMTPUserName = dr[0]["TAGVAL"].ToString();

                    dr = dt.Select("TAGNAME ='SMTPPWD'");
                    objEmailSetting.SMTPwd = dr[0]["TAGVAL"].ToString();

                    dr = dt.Select("TAGNAME ='ENABLEDSSL'");
                    // Convert.ToBoolean accepts "True" or "false" in any letter case. Text such as
                    // "1" or "yes" throws FormatException, and the whole load returns null.
                    objEmailSetting.SSL.Enable = Convert.ToBoolean(dr[0]["TAGVAL"].ToString());

                    dr = dt.Select("TAGNAME ='SENDEREMAIL'");
                    objEmailSetting.SenderEmail = dr[0]["TAGVAL"].ToString();

                    dr = dt.Select("TAGNAME ='SENDERNAME'");
                    objEmailSetting.SenderName = dr[0]["TAGVAL"].ToString();

                    dr = dt.Select("TAGNAME ='EMAILTO'");
                    objEmailSetting.ReceiptEmail = dr[0]["TAGVAL"].ToString();

                    dr = dt.Select("TAGNAME ='CLIENTSIDEALERT'");
                    objEmailSetting.ClientSideAlert = Convert.ToBoolean(dr[0]["TAGVAL"].ToString());

                    dr = dt.Select("TAGNAME ='ENABLEEMAILALERT'");
                    objEmailSetting.EmailAlert.Enable = Convert.ToBoolean(dr[0]["TAGVAL"].ToString());

                    dr = dt.Select("TAGNAME ='DISABLEONBEHALF'");
                    objEmailSetting.DisableOnBehalf = Convert.ToBoolean(dr[0]["TAGVAL"].ToString());
                }
                else
                {
                    objEmailSetting = null;
                }
                // Without a finally block, the connection is closed here and again in the catch.
                DBOperation.closeConnection();
                DBOperation.Dispose();
                return objEmailSetting;
            }
            catch (Exception ex)
            {
                if (DBOperation != null)
                {
                    DBOperation.closeConnection();
                    DBOperation.Dispose();
                }
                Common.Error_Display(ex);
                return null;
            }
        }
    }
}
