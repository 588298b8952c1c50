/*
 * Hosts a PDF viewer iframe and tells client script which file to load. The height and width
 * setters write inline CSS onto the iframe when they are assigned, and the other properties only
 * store values. GetFileData hands the stored id and path to a client-side GetFileData function
 * through a startup script, so both values should be set before it is called.
 */
using System;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

namespace EvlaVia.Controls
{
    public partial class PDFViewer : System.Web.UI.UserControl
    {
        private string _PDFFilePath;
        private string _PDFFileID;
        private string _PDFHeight;
        private string _PDFWidth;
        private bool _ShowPrint;
        private bool _ShowDownload;
        private bool _ShowOpenFile;
        public string PDFFilePath
        {
            get { return _PDFFilePath; }
            set { _PDFFilePath = value; }
        }
        public string PDFFileID
        {
            get { return _PDFFileID; }
            set { _PDFFileID = value; }
        }
        public string PDFHeight
        {
            get { return _PDFHeight; }
            set
            {
                _PDFHeight = value;
                // Assigning the height also writes an inline CSS height onto the iframe at once,
                // so setting it again replaces the earlier value.
                ifrmPDFViewer.Style.Add("height", value.ToString());
            }
        }
        public string PDFWidth
        {
            get { return _PDFWidth; }
            set
            {
                _PDFWidth = value;
                // Assigning the width also writes an inline CSS width onto the iframe at once.
                ifrmPDFViewer.Style.Add("width", value.ToString());
            }
        }
        public bool ShowPrint
        {
            get { return _ShowPrint; }
            set { _ShowPrint = value; }
        }
        public bool ShowDownload
        {
            get { return _ShowDownload; }
            set { _ShowDownload = value; }
        }
        public bool ShowOpenFile
        {
            get { return _ShowOpenFile; }
            set { _ShowOpenFile = value; }
        }

        protected void Page_Load(object sender, EventArgs e)
        {

        }
        
        public void GetFileData()
        {
            // A fresh GUID is used as the script key, so each call registers its own script
            // instead of being merged with an earlier one that has the same key. Both values are
            // JavaScript-string encoded because they sit inside single-quoted literals.
            ScriptManager.RegisterStartupScript(
               this.Page, typeof(Page), Guid.NewGuid().ToString(), "GetFileData('" + HttpUtility.JavaScriptStringEncode(_PDFFileID) + "','" + HttpUtility.JavaScriptStringEncode(_PDFFilePath) + "');"
               , true);
        }

    }
}
