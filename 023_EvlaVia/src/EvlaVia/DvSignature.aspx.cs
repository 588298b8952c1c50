/*
 * Page code-behind whose only server-side work is calling Common.CheckUserLogin with false on
 * every load. The controls declared for the page are not touched by any server code here.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using DevExpress.Web;
using DevExpress.Pdf;
using System.Drawing.Imaging;
using System.IO.Compression;
using HiQPdf;
using DevExpress.XtraReports.UI;
using DevExpress.XtraRichEdit.Services;
using System.Net.NetworkInformation;
using TwoFactorAuthNet;
using obveFen;
using System.Data.SqlClient;
using System.Net.Mail;
using System.Security.Cryptography;
using DevExpress.Compression;
using System.ServiceModel;
using PDFSignDll;
using DevExpress.XtraRichEdit.Model;
using DevExpress.XtraRichEdit.API.Native;

namespace EvlaVia
{
    public partial class DvSignature : System.Web.UI.Page
    {

        #region Events 
        protected void Page_Load(object sender, EventArgs e)
        {
          
        
            // This runs on first requests and postbacks alike, because nothing checks IsPostBack.
            Common.CheckUserLogin(false);

        }

        #endregion 
    }
}
