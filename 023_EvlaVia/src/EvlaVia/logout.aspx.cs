/*
 * Signs the user out on page load by clearing shared settings and session data, abandoning the
 * session, expiring two cookies and disabling caching, then leaving the redirect to a browser
 * script.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using EvlaVia;
using GalbeRio;

namespace EvlaVia
{
    public partial class logout : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            Common.LogOut();
            clsAppSetting.ApplicationSetting = null;
            Session["dtUserSetting"] = null;
            Session.RemoveAll();
            System.Web.HttpContext.Current.Session.Abandon();

            try
            {
                HttpCookie cookie1 = new HttpCookie("ASP.NET_SessionId");
                // Dating the expiry a day back makes the browser delete its stored cookie of that
                // name.
                cookie1.Expires = DateTime.Now.AddDays(-1);
                Response.Cookies.Add(cookie1);

                HttpCookie cookie = new HttpCookie("Melranex");
                cookie.Expires = DateTime.Now.AddDays(-1);
                Response.Cookies.Add(cookie);
            }
            catch (Exception)
            {
            }

            HttpContext.Current.Response.Cache.SetCacheability(HttpCacheability.NoCache);
            HttpContext.Current.Response.Cache.SetNoServerCaching();
            HttpContext.Current.Response.Cache.SetNoStore();

            // The redirect runs in the browser through RedirectDefaut(); the server sends no
            // redirect itself.
            System.Web.UI.ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "RedirectDefaut();", true);
        }
    }
}
