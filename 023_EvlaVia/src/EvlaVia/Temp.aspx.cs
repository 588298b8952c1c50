/*
 * Page whose load handler only calls Common.CheckUserLogin, passing any exception to
 * Common.Error_Display.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
namespace EvlaVia
{
    public partial class Temp : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin();
            }
            catch (Exception ex) { Common.Error_Display(ex); }
        }
    }
}
