/*
 * Page with no server-side behaviour; its load handler is empty.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace EvlaVia
{
    public partial class TwoFASetupMsg : Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
        }
    }
}
