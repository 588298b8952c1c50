/*
 * Fills the about page's labels from localized resources and shows or hides an extra image and
 * label depending on the LNCulture app setting.
 */
using System;
using System.Configuration;
using System.Web;

using System.Web.UI;
using System.Web.UI.WebControls;

namespace EvlaVia
{
    public partial class AboutDV : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            Common.CheckUserLogin(false);

            LBLTEXT.Text = Resources.Resource.DVAbt_title;
            LBLTEXT1.Text = Resources.Resource.DVAbt_1;
            LBLTEXT2.Text = Resources.Resource.DVAbt_2;
            LBLTEXT3.Text = Resources.Resource.DVAbt_5;

            // For tr-TR the image and label are shown, for de-DE their visibility from markup is
            // left as it is, and any other culture hides them.
            if (System.Configuration.ConfigurationManager.AppSettings["LNCulture"] == "tr-TR")
            {
                ASPxImageFins.Visible = true;
                LBLTEXT4.Visible = true;
            }
            else if (System.Configuration.ConfigurationManager.AppSettings["LNCulture"] == "de-DE")
            {
                // Do nothing
            }
            else
            {
                ASPxImageFins.Visible = false;
                LBLTEXT4.Visible = false;
            }
        }
    }
}
