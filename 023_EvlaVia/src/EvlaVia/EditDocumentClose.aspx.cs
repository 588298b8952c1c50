/*
 * Page code-behind whose only server work is calling Common.CheckUserLogin with false on every
 * load.
 */
using DevExpress.Web;
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

namespace EvlaVia
{
    public partial class EditDocumentClose : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {

            Common.CheckUserLogin(false);

        }
    }
}
