/*
 * Checks the second-factor code during sign-in. On the first load it closes the window if no
 * LOGINUID is in session; otherwise it reads the 2FA_REMEMBER, 2FA_MOBILE and 2FA_EMAIL settings
 * to set up the remember checkbox and choose app or email entry. It also sends an email code in
 * email-only mode and keeps the encrypted LOGINUID in ViewState. Postbacks carry an event
 * argument: "SendEmail" resends the code, and "VerifyCode##code##flag" checks the code against the
 * user's stored secret. At most five checks are allowed per session; success sets TWOFAVERIFIED,
 * can write a remember-device cookie, and redirects. Logout_TabClose clears an unverified session.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data.SqlClient;
using EvlaVia.Classes;
using DBOperation;
using System.Net.WebSockets;
using GalbeRio;
using System.Management;

namespace EvlaVia
{
    public partial class TwoFAVerify : System.Web.UI.Page
    {
        TwoFactorAuthNet.TwoFactorAuth tfa;
        DBOperation.clsSQLDBOperation objDB;
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // The return value is discarded; the call makes the page render the __doPostBack
                // script and its event fields, so client script can post back with the argument
                // read later through postEventArgumentID.
                this.ClientScript.GetPostBackEventReference(this, string.Empty);

                if (!IsPostBack)
                {
                    if (Session["LOGINUID"] == null)
                    {
                        // The encrypted "FALSE" marker is what Logout_TabClose later tests with
                        // StartsWith("TRUE").
                        Session["TWOFAVERIFIED"] = ModMain.EncryptString("FALSE♠", "<ENCRYPTION_KEY>");
                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "Closewindow_TWOFA();", true);
                        return;
                    }
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    try
                    {
                    string remember = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='2FA_REMEMBER'").ToString();
                    // "-1" hides the remember option; any other value is shown as a number of
                    // days, with the box checked by default.
                    if (remember == "-1")
                    {
                        chkRember.ClientVisible = false;
                    }
                    else
                    {
                        chkRember.ClientVisible = true;
                        chkRember.Checked = true;
                        chkRember.Text = "Remember this device for " + remember + " days.";
                    }

					string twofamobile = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='2FA_MOBILE'").ToString();
					string twofaemail = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='2FA_EMAIL'").ToString();
					// Email only: show the email block, hide the app block and both switch links,
					// and send a code at once. The inner test is always true here.
					if (twofaemail == "TRUE" && twofamobile == "FALSE") 
					{
						divauthapp.Style["Display"] = "none";
						divauthemail.Style["Display"] = "block";
						hypAppCode.Style["Display"] = "none";
						hypEmailCode.Style["Display"] = "none";
						imgmail.Style["Display"] = "flex";
						imgmobile.Style["Display"] = "none";
						if (twofaemail == "TRUE")
						{
							// TWO-FA EMAIL SENDING code 
							TwoFA.SendCodeByEmail(ModMain.DecryptStringWeb(Session["LOGINUID"].ToString(), ""));
						}
					}
					// App only: both switch links are hidden. When both are "TRUE", the default
					// layout stays.
					if (twofaemail == "FALSE" && twofamobile == "TRUE") 
					{
						hypAppCode.Style["Display"] = "none"; 
						hypEmailCode.Style["Display"] = "none"; 
					}
					// The counter is created only when missing, so reloading the page does not
					// reset the attempts.
					if (Session["TFAVERIFYCOUNT"] == null)
					{
						Session["TFAVERIFYCOUNT"] = 0;
					}
					// ViewState keeps the still-encrypted LOGINUID, and the VerifyCode branch
					// decrypts it from there.
					ViewState["TWOFA"] = Session["LOGINUID"].ToString();
					}
					finally
					{
					objDB.closeConnection();
					objDB.Dispose();
					}
				}
				else
				{
					// Matching uses Contains on the raw event argument, so any argument containing
					// "SendEmail" takes this branch first.
					if (Request[postEventArgumentID].Contains("SendEmail"))
					{
						objDB = new clsSQLDBOperation(Common.GetConnStr());
						objDB.OpenConnection();
						try
						{
						string twofaemail = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='2FA_EMAIL'").ToString();
						if (twofaemail == "TRUE")
						{
							// TWO-FA EMAIL SENDING code 
							TwoFA.SendCodeByEmail(ModMain.DecryptStringWeb(Session["LOGINUID"].ToString(), ""));
						}
						}
						finally
						{
						objDB.closeConnection();
						objDB.Dispose();
						}
					}
					else if (Request[postEventArgumentID].Contains("VerifyCode"))
					{
						objDB = new clsSQLDBOperation(Common.GetConnStr());
						objDB.OpenConnection();

						string TWOFA = ViewState["TWOFA"].ToString();
						// The stored ID is decrypted and then URL-decoded before it goes into the
						// USERMASTER query.
						string UID = HttpUtility.UrlDecode(ModMain.DecryptStringWeb(TWOFA, ""));
						string twofaCode = objDB.cmdExecuteScalar("SELECT TWOFACODE FROM USERMASTER WHERE USERID='" + UID.Replace("'", "''") + "'").ToString();
						string tfarememberdays = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='2FA_REMEMBER'").ToString();
						objDB.closeConnection();
						objDB.Dispose();

						// The user's authenticator secret is stored encrypted in
						// USERMASTER.TWOFACODE.
						string secretkey = ModMain.DecryptStringWeb(twofaCode, "");

						// "VerifyCode##123456##true" becomes "123456##true" and then
						// ["123456","true"]: the code, and the flag passed as VerifyCode's fourth
						// argument. An argument without "##" leaves no PostData[1], and reading it
						// throws.
						string[] PostData = Request[postEventArgumentID].Replace("VerifyCode##", "").Split(new[] { "##" }, StringSplitOptions.None);
						int verifyCount = Session["TFAVERIFYCOUNT"] == null ? 0 : Convert.ToInt32(Session["TFAVERIFYCOUNT"].ToString());
						bool isValid = false;
						// Codes are checked only while the count is 0 to 4, so five attempts. From
						// the sixth on, isValid stays false without a check, but the count still
						// rises.
						if (verifyCount <= 4)
						{
							if (PostData[1] == "true")
							{
								isValid = TwoFA.VerifyCode(secretkey, "Melranex", PostData[0], true);
							}
							else
							{
								isValid = TwoFA.VerifyCode(secretkey, "Melranex", PostData[0], false);
							}
						}
						verifyCount = verifyCount + 1;
						Session["TFAVERIFYCOUNT"] = verifyCount;

						if (isValid)
						{
							if (chkRember.Checked)
							{
								//before redirecting write a cookie in browser
								for (int i = 0; i < 10; i++)
								{
									// Uses the first free name among _rdev0 to _rdev9; when all
									// ten exist, no cookie is written. The HttpOnly cookie holds
									// the encrypted LOGINUID and expires after the 2FA_REMEMBER
									// number of days.
									if (Request.Cookies["_rdev" + i.ToString()] == null)
									{
										double days = Convert.ToDouble(tfarememberdays);
										HttpCookie myCookie = new HttpCookie("_rdev" + i.ToString(), TWOFA);
										myCookie.HttpOnly = true;
										myCookie.Expires = DateTime.Now.AddDays(days);
										Response.Cookies.Add(myCookie);
										break;
									}
								}
							}
							// On success the "TRUE" marker includes the UID. Removing the counter
							// lets a later sign-in start again from zero.
							Session["TWOFAVERIFIED"] = ModMain.EncryptString("TRUE♠" + UID, "<ENCRYPTION_KEY>");
							Session["REDIRECTURL"] = null;
							Session.Remove("TFAVERIFYCOUNT");
							Response.Redirect("Default.aspx");
						}
						else
						{
							Session["TWOFAVERIFIED"] = ModMain.EncryptString("FALSE♠" + UID, "<ENCRYPTION_KEY>");
							// After the fifth failure the client window is closed; earlier
							// failures show an inline message.
							if (verifyCount > 4)
							{
								ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "Closewindow_TWOFA();", true);
							}
							else
							{
								spverification.InnerHtml = "Verification failed";
								lblverificaton.Attributes.Add("class", "lblshow");
							}
						}
					}
				}
            }
            catch (Exception Ex) { Common.Error_Display(Ex); }
        }

        /// <summary>
        /// Called from client script. When TWOFAVERIFIED does not decrypt to something starting
        /// with "TRUE", it clears the whole session, expires the "Melranex" cookie by dating it a
        /// day back, and turns off caching. Any exception, such as a missing session value, is
        /// swallowed, so callers get no result either way.
        /// </summary>
        [System.Web.Services.WebMethod]
        public static void Logout_TabClose()
        {
            try
            {
                if (!ModMain.DecryptStringWeb(HttpContext.Current.Session["TWOFAVERIFIED"].ToString(), "<ENCRYPTION_KEY>").StartsWith("TRUE"))
                {
                    HttpContext.Current.Session.RemoveAll();
                    try
                    {
                        HttpCookie cookie = new HttpCookie("Melranex");
                        cookie.Expires = System.DateTime.Now.AddDays(-1);
                        HttpContext.Current.Response.Cookies.Add(cookie);
                    }
                    catch
                    {

                    }
                    HttpContext.Current.Response.Cache.SetCacheability(HttpCacheability.NoCache);
                    HttpContext.Current.Response.Cache.SetNoServerCaching();
                    HttpContext.Current.Response.Cache.SetNoStore();
                }
            }
            catch
            {

            }
        }
    }
}
