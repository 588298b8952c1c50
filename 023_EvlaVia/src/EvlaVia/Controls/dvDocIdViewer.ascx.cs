/*
 * Sets up a document-id viewer control that runs under the culture named in the LNCulture app
 * setting and greys out token boxes that cannot be edited.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;

using DevExpress.Web;


using DevExpress.Web.Data;
using DBOperation;
using DevExpress.Utils;
using System.Data.SqlClient;
using EvlaVia.Controls;
using System.Globalization;
using System.Threading;
using System.Configuration;

namespace EvlaVia.Controls
{
    public partial class dvDocIdViewer : System.Web.UI.UserControl
    {
        public event EventHandler evt;
        protected void Page_Load(object sender, EventArgs e)
        {

        }
        protected void Common_Init(object sender, EventArgs e)
        {
            // Written for ASPxTokenBox senders. A read-only box or one disabled on the client gets
            // the "disable" CSS class.
            ASPxTokenBox TempControl = sender as ASPxTokenBox;
            if (TempControl.ReadOnly||!TempControl.ClientEnabled)
            {
                TempControl.ControlStyle.CssClass = "disable";
            }
        }
        protected override void FrameworkInitialize()
        {
            // The culture is set before base.FrameworkInitialize so that child controls are built
            // and formatted under the configured culture.
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"].ToString(), false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"].ToString(), false);
            base.FrameworkInitialize();
        }
    }
}
