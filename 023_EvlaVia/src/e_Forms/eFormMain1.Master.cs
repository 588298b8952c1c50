/*
 * Shows the signed-in user's name in the menu when the form list cached in Session["dtEFormList"]
 * exists, and otherwise sends the browser to ../Default.aspx. The ThreadAbortException that
 * Redirect can raise is caught on its own, so it is never reported through Error_Display.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Data.SqlClient;
using System.Net.Mail;
using DevExpress.Web;
namespace e_Forms
{
    public partial class eFormMain1 : System.Web.UI.MasterPage
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                if (Session["dtEFormList"] != null)
                {
                    idMenu_User.InnerText = EvlaVia.clsAppSetting.ApplicationSetting.UserName;
                }
                else
                {
                    Response.Redirect("../Default.aspx");
                }
            }
            catch (System.Threading.ThreadAbortException)
            {
            }
            catch (Exception ex)
            {
                EvlaVia.Common.Error_Display(ex);
            }
        }
    }
}
