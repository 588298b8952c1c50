/*
 * Sets the page's formatting and text culture from the LNCulture app setting. On each load it
 * checks the login. On the first load only, it fills a hidden field and the memo box with the
 * trimmed EMAIL request value. Any exception goes to Common.Error_Display.
 */
#region using Directives
using System;

using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Web.SessionState;
using System.Data.SqlClient;
using DevExpress.Data;
using DevExpress.Web;
using System.Configuration;

#endregion

namespace EvlaVia
{
    public partial class WFNonmemberEmail : System.Web.UI.Page
    {
        protected override void InitializeCulture()
        {
            // Passing false makes the culture ignore the machine user's overrides.
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // Every request checks the login, postbacks included.
                Common.CheckUserLogin(false);

                // Postbacks skip this, so text the user edited in txtEmail is kept.
                if (!IsPostBack)
                {
                    // A missing or empty EMAIL gives "", so Trim is never called on null.
                    hdnEmail.Value = string.IsNullOrEmpty(Request["EMAIL"]) ? "" : Request["EMAIL"].ToString().Trim();
                    txtEmail.Text = hdnEmail.Value;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
