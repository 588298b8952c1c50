/*
 * Hands the file named by the "file" query value to the client, on the first request only, by
 * registering a startup call to showFile.
 */
using DevExpress.Web;
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using JalraVex;

namespace EvlaVia
{
    public class ViewPDF : System.Web.UI.Page
    {
        string file;
        private string _PDFFilePath;
        private string _PDFFileID;
        private string _PDFHeight;
        private string _PDFWidth;
        private bool _ShowPrint;
        private bool _ShowDownload;
        private bool _ShowOpenFile;

        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected ASPxHiddenField hdnPDFFileData;
        protected EvlaVia.Controls.PDFViewer pdfviewer1;

        protected void Page_Load(object sender, EventArgs e)
        {
            if (!IsPostBack)
            {
                // The value is read only on the first request; on a postback file stays null and
                // no script is registered.
                file = Request.QueryString["file"];
                GetFileData();
            }
        }

        public void GetFileData()
        {
            // JavaScriptStringEncode keeps quotes in the value from ending the script's string
            // literal. The new Guid key makes each registration unique, so none is dropped as a
            // duplicate.
            ScriptManager.RegisterStartupScript(this.Page, typeof(Page), Guid.NewGuid().ToString(), "showFile('" + HttpUtility.JavaScriptStringEncode(file) + "');", true);
        }
    }
}
