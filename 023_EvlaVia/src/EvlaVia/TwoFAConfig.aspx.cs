/*
 * On the first load, shows the signed-in user's email address from the application settings in
 * lblemail1.
 */
using EvlaVia;
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace EvlaVia
{
    public partial class TwoFAConfig : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                lblemail1.InnerText = clsAppSetting.ApplicationSetting.UserEmail;

            }
        }

    }
}
