/*
 * Handles sign-in for a shared link identified by the query-string tokenid. On the first load,
 * Page_Load builds a ShareLink for that token and stores it in Session under the raw token. It
 * sends the parent window to sharedlink.aspx when the link is unknown or past its expiry day;
 * otherwise it shows the recipient and password fields the link requires and pre-fills them from
 * remember cookies. The static page methods look up that same session entry by tokenid, so
 * Page_Load must have run earlier in the session. IsRequiredPwd, IsRequiredRecipient and
 * CheckBothOptions validate input and set the session flag "@@"+tokenid to "Y" once every
 * requirement is met, while GenerateTokenWithPrefix reports that flag.
 */
using DevExpress.Web;
using JalraVex.MelranexSharedLink;
using GalbeRio;
using System;
using System.Web;

namespace EvlaVia
{
    public partial class SharedLogin : System.Web.UI.Page
    {
        /// <summary>
        /// Runs only on the first GET, not on postbacks; any exception is passed to
        /// Common.Error_Display instead of propagating.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {


                if (!IsPostBack)
                {

                    // The ShareLink is stored under the bare token string so the static methods
                    // below can find it again with the same tokenid argument.
                    JalraVex.MelranexSharedLink.ShareLink sh = new JalraVex.MelranexSharedLink.ShareLink(Request.QueryString["tokenid"]);
                    Session[Request.QueryString["tokenid"]] = sh;

                    // A null TOKENID on the built ShareLink is treated as "no such link".
                    if (sh.TOKENID == null)
                    {
                        //No token id exist, then logout
                        string newUrl = "sharedlink.aspx?tokenid=" + HttpUtility.UrlEncode(Request.QueryString["tokenid"]);
                        // Clears the entry stored just above, so later page-method calls find no
                        // link and GenerateTokenWithPrefix answers "F".
                        System.Web.HttpContext.Current.Session[Request.QueryString["tokenid"]] = null;
                        // Sets parent.location rather than this window's location, so the
                        // enclosing page navigates even when this page sits in a frame.
                        System.Web.HttpContext.Current.Response.Write("<script language=\"javascript\"> parent.location.href='" +

newUrl + "'; </script>");
                        // CompleteRequest skips the remaining pipeline events, and the return
                        // stops the rest of Page_Load from filling the controls.
                        System.Web.HttpContext.Current.ApplicationInstance.CompleteRequest();
                        return;

                    }


                    if (sh.EXPIRY)
                    {
                        // Only the date parts are compared, so the link stays valid through its
                        // whole expiry day. For example, with expiry on the 10th and today the
                        // 10th, Compare gives 0 and access is kept; on the 11th it gives -1 and
                        // the redirect runs. If EXPIRY is true but EXPIRYDATE is null, .Value
                        // throws and the catch handles it.
                        if (DateTime.Compare(sh.EXPIRYDATE.Value.Date, DateTime.Now.Date) < 0)
                        {

                            string newUrl = "sharedlink.aspx?tokenid=" + HttpUtility.UrlEncode(Request.QueryString["tokenid"]);
                            System.Web.HttpContext.Current.Session[Request.QueryString["tokenid"]] = null;
                            System.Web.HttpContext.Current.Response.Write("<script language=\"javascript\"> parent.location.href='" +
                            newUrl + "'; </script>");
                            System.Web.HttpContext.Current.ApplicationInstance.CompleteRequest();
                            return;
                        }
                    }
                    if (sh.REQUIRERECIPIENT)
                    {
                        // The recipient fields become visible on the client only when the link
                        // asks for recipient details.
                        txtName.ClientVisible = true;
                        txtEmail.ClientVisible = true;
                        txtCompany.ClientVisible = true;

                        // Clears the fields first; the cookie blocks below then overwrite them
                        // with remembered values.
                        txtName.Text = "";
                        txtEmail.Text = "";
                        txtCompany.Text = "";
                    }
                    if (sh.REQUIREPASSWORD)
                    {
                        txtPassword.ClientVisible = true;

                        txtPassword.Text = "";
                    }


                    //If rememberme cookie exist, get the values and populate
                    if (Request.Cookies["PUBLICSHARE"] != null)
                    {
                        // The PUBLICSHARE cookie is written by IsRequiredRecipient and
                        // CheckBothOptions and is shared by every link. It is applied even when
                        // the recipient fields stay hidden.
                        txtName.Text = Request.Cookies["PUBLICSHARE"]["ENAME"];
                        txtCompany.Text = Request.Cookies["PUBLICSHARE"]["COMP"];
                        txtEmail.Text = Request.Cookies["PUBLICSHARE"]["EMAIL"];
                    }

                    //If rememberme cookie exist, get the values and populate
                    if (Request.Cookies[Request.QueryString["tokenid"]] != null)
                    {
                        // Reads the per-token cookie by the query token and passes its PWD value
                        // through ModMain.DecryptStringWeb before showing it.
                        txtPassword.Text = ModMain.DecryptStringWeb(Request.Cookies[Request.QueryString["tokenid"]]["PWD"]);
                    }



                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }



        /// <summary>
        /// Copies the server-side Text into the client Init handler so the box shows it on the
        /// client. JavaScriptStringEncode escapes quotes so the text fits inside the single-quoted
        /// script literal.
        /// </summary>
        protected void txtPassword_PreRender(object sender, EventArgs e)
        {
            try
            {
                // If sender is not an ASPxTextBox, txtPass is null and the next line throws into
                // the catch.
                ASPxTextBox txtPass = sender as ASPxTextBox;
                txtPass.ClientSideEvents.Init = "function(s, e) {s.SetText('" + HttpUtility.JavaScriptStringEncode(txtPass.Text) + "');}";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Returns "Y" only when the session holds the link and its "@@"+tokenid flag is "Y". A
        /// link needing neither a password nor recipient details gets the flag set right here;
        /// every other case, including errors, returns "F".
        /// </summary>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static string GenerateTokenWithPrefix(string tokenid)
        {
            try
            {
                JalraVex.MelranexSharedLink.ShareLink sh = System.Web.HttpContext.Current.Session[tokenid] as JalraVex.MelranexSharedLink.ShareLink;
                if (sh == null)
                {
                    return "F";
                }

                if (!sh.REQUIREPASSWORD && !sh.REQUIRERECIPIENT)
                {
                    // The "@@" prefix keeps the access flag apart from the ShareLink entry stored
                    // under the bare token.
                    System.Web.HttpContext.Current.Session["@@" + tokenid] = "Y";
                }

                if ((System.Web.HttpContext.Current.Session["@@" + tokenid] as string) != "Y")
                {
                    return "F";
                }
                return "Y";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "F";
            }
        }



        /// <summary>
        /// Indicate whether user needs to input recipient information / password or not
        /// </summary>
        /// <param name="tokenid"></param>
        /// <returns></returns>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static string GetOptions(string tokenid)
        {
            try
            {
                // Builds two characters, the first for recipient details and the second for the
                // password. For example, a link needing recipient details but no password gives
                // "TF". A missing session entry makes the cast yield null, the property access
                // throws, and the catch returns "FF".
                string requirement = "";

                if (((JalraVex.MelranexSharedLink.ShareLink)System.Web.HttpContext.Current.Session[tokenid]).REQUIRERECIPIENT)
                {
                    requirement = "T";
                }
                else
                {
                    requirement = "F";
                }

                if (((JalraVex.MelranexSharedLink.ShareLink)System.Web.HttpContext.Current.Session[tokenid]).REQUIREPASSWORD)
                {
                    requirement += "T";
                }
                else
                {
                    requirement += "F";
                }


                return requirement;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "FF";
            }
        }



        /// <summary>
        /// Validate the password, return T if password match
        /// </summary>
        /// <param name="pwd"></param>
        /// <param name="remember"></param>
        /// <param name="tokenid"></param>
        /// <returns></returns>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static string IsRequiredPwd(string pwd, bool remember, string tokenid)
        {
            try
            {
                // The literal strings "null" and "undefined" count as empty, the same as "". The
                // password is not trimmed, unlike the name and email checks.
                if (pwd == "null" || pwd == "" || pwd == "undefined")
                {
                    // Failures return a resource message instead of "T", so any result other than
                    // "T" means access was not granted.
                    return Resources.messages.A3;
                }


                // The stored PASSWORD is compared with ModMain.EncryptString of the typed password
                // under a fixed key, so PASSWORD must be held in that same encrypted form.
                if (((JalraVex.MelranexSharedLink.ShareLink)System.Web.HttpContext.Current.Session[tokenid]).PASSWORD != ModMain.EncryptString(pwd, "1m22vvv5"))
                {
                    return Resources.messages.A211;
                }

                // The flag is granted here only when recipient details are not also required;
                // otherwise IsRequiredRecipient or CheckBothOptions must set it.
                if (!((JalraVex.MelranexSharedLink.ShareLink)System.Web.HttpContext.Current.Session[tokenid]).REQUIRERECIPIENT)
                {
                    System.Web.HttpContext.Current.Session["@@" + tokenid] = "Y";
                }

                if (remember)
                {

                    // The cookie is named by the link's TOKENID, holds the encrypted password and
                    // expires after one year; Page_Load reads it back by the query token.
                    HttpCookie cookie = new HttpCookie(((JalraVex.MelranexSharedLink.ShareLink)HttpContext.Current.Session[tokenid]).TOKENID);
                    cookie.Values["PWD"] = ModMain.EncryptString(pwd, "1m22vvv5");
                    cookie.Expires = DateTime.Now.AddYears(1);
                    HttpContext.Current.Response.Cookies.Add(cookie);

                }

                return "T";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "F";
            }
        }




        /// <summary>
        /// Verify if the recipient has enter all the information required
        /// </summary>
        /// <param name="Ename"></param>
        /// <param name="Email"></param>
        /// <param name="CompName"></param>
        /// <param name="remember"></param>
        /// <param name="tokenid"></param>
        /// <returns></returns>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static string IsRequiredRecipient(string Ename, string Email, string CompName, bool remember, string tokenid)
        {
            try
            {

                // A real null Ename fails the "null" comparison, then Trim throws and the catch
                // returns "F". The company name is optional and never checked.
                if (Ename == "null" || Ename.Trim() == "" || Ename == "undefined")
                {
                    return Resources.messages.A449;
                }
                if (Email == "null" || Email.Trim() == "" || Email == "undefined")
                {
                    return Resources.messages.A294;
                }



                ((JalraVex.MelranexSharedLink.ShareLink)System.Web.HttpContext.Current.Session[tokenid]).UpdateRecipient(Email, Ename, CompName);

                // Sets the flag only when no password is needed; otherwise the password check
                // still has to succeed.
                if (!((JalraVex.MelranexSharedLink.ShareLink)System.Web.HttpContext.Current.Session[tokenid]).REQUIREPASSWORD)
                {
                    System.Web.HttpContext.Current.Session["@@" + tokenid] = "Y";
                }

                if (remember)
                {

                    // Remembers the recipient details in the shared PUBLICSHARE cookie for one
                    // year, for Page_Load to pre-fill.
                    HttpCookie cookie1 = new HttpCookie("PUBLICSHARE");
                    cookie1.Values["ENAME"] = Ename;
                    cookie1.Values["EMAIL"] = Email;
                    cookie1.Values["COMP"] = CompName;
                    cookie1.Expires = DateTime.Now.AddYears(1);
                    HttpContext.Current.Response.Cookies.Add(cookie1);


                }

                return "T";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "F";
            }
        }




        /// <summary>
        /// Verify if the recipient has enter all the information required, then verify the password
        /// </summary>
        /// <param name="Ename"></param>
        /// <param name="Email"></param>
        /// <param name="CompName"></param>
        /// <param name="pwd"></param>
        /// <param name="remember"></param>
        /// <param name="tokenid"></param>
        /// <returns></returns>
        [System.Web.Services.WebMethod(EnableSession = true)]
        public static string CheckBothOptions(string Ename, string Email, string CompName, string pwd, bool remember, string tokenid)
        {
            // Checks run in order: name, email, password presence, then password match. The
            // recipient is recorded only after the password matches, and the first failing check
            // returns its message.
            try
            {



                if (Ename == "null" || Ename.Trim() == "" || Ename == "undefined")
                {
                    return Resources.messages.A449;
                }
                if (Email == "null" || Email.Trim() == "" || Email == "undefined")
                {
                    return Resources.messages.A294;
                }

                if (pwd == "null" || pwd == "" || pwd == "undefined")
                {
                    return Resources.messages.A3;
                }


                if (((JalraVex.MelranexSharedLink.ShareLink)System.Web.HttpContext.Current.Session[tokenid]).PASSWORD != ModMain.EncryptString(pwd, "1m22vvv5"))
                {
                    return Resources.messages.A211;
                }



                ((JalraVex.MelranexSharedLink.ShareLink)System.Web.HttpContext.Current.Session[tokenid]).UpdateRecipient(Email, Ename, CompName);

                // Set unconditionally, because both requirements have been met by this point.
                System.Web.HttpContext.Current.Session["@@" + tokenid] = "Y";


                if (remember)
                {

                    // Writes both the per-token password cookie and the shared recipient cookie,
                    // matching what the two single-purpose methods write.
                    HttpCookie cookie = new HttpCookie(((JalraVex.MelranexSharedLink.ShareLink)HttpContext.Current.Session[tokenid]).TOKENID);
                    cookie.Values["PWD"] = ModMain.EncryptString(pwd, "1m22vvv5");
                    cookie.Expires = DateTime.Now.AddYears(1);
                    HttpContext.Current.Response.Cookies.Add(cookie);

                    HttpCookie cookie1 = new HttpCookie("PUBLICSHARE");
                    cookie1.Values["ENAME"] = Ename;
                    cookie1.Values["EMAIL"] = Email;
                    cookie1.Values["COMP"] = CompName;
                    cookie1.Expires = DateTime.Now.AddYears(1);
                    HttpContext.Current.Response.Cookies.Add(cookie1);


                }


                return "T";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                // Returns "ERROR" on exceptions, unlike the "F" returned by the other methods.
                return "ERROR";
            }
        }

    }
}
