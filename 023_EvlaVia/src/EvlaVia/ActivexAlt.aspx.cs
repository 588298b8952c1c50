/*
 * Serves a page whose only server logic is calling Common.CheckUserLogin(false) on every load.
 */
using System;
using System.Data.SqlClient;

using System.Web;

using System.Web.UI;
using System.Web.UI.WebControls;


using DevExpress.XtraReports.Web;
using DevExpress.XtraReports.UI;

namespace EvlaVia
{
    public partial class Activex : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            Common.CheckUserLogin(false);
        }
    }
}
