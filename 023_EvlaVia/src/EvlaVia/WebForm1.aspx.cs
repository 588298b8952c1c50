/*
 * Page that requires a logged-in user through Common.CheckUserLogin(false), then ticks its
 * checkbox on each load; exceptions go to Common.Error_Display.
 */
using System;
using DevExpress.Web;

namespace EvlaVia
{
    public class WebForm1 : System.Web.UI.Page
    {
        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected ASPxCheckBox ASPxCheckBox1;

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                ASPxCheckBox1.Checked = true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
