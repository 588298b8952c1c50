/*
 * Shows a preview of a stored document in one of two viewer controls, chosen by the DOCTYPE query
 * value: "RTF" uses the rich-text viewer and "SpreadSheet" uses the spreadsheet viewer. OnInit
 * hides the viewer that is not needed on every request. On the first GET, the page reads MODE,
 * FILEID and FILENAME, sizes the visible viewer from MODE, and loads the file's bytes through
 * clsFileStream in a format picked from the file name's extension. Postbacks skip the loading, and
 * exceptions go to Common.Error_Display.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.Web.ASPxSpreadsheet;
using DevExpress.XtraRichEdit;
using DevExpress.Web;
using System.Web.Hosting;
using System.Security.Principal;
using System.Security.AccessControl;
using System.IO;
using System.Globalization;
using System.Threading;
using System.Configuration;
using EvlaVia.Classes;

namespace EvlaVia
{
    public partial class previewdoc : System.Web.UI.Page
    {
        protected string DocMode;
        protected string DocType;
        protected string FileID;
        protected string FileName;
        protected string blnLink;
        protected string ParentID = "-1";
        protected DevExpress.XtraRichEdit.DocumentFormat rtfdocFormat;
        protected DevExpress.Spreadsheet.DocumentFormat xlsdocFormat;
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        protected override void OnInit(EventArgs e)
        {
            // DOCTYPE is read here as well because OnInit runs before Page_Load and also on
            // postbacks, which Page_Load returns from early.
            base.OnInit(e);
            try
            {
                DocType = string.IsNullOrEmpty(Request["DOCTYPE"]) ? "" : Request["DOCTYPE"].ToString().Trim();
                if (DocType == "RTF")
                {
                    // The null checks return early if a viewer control is absent. Any other
                    // DOCTYPE leaves both viewers visible.
                    if (xlsviewer1 == null) return;
                    xlsviewer1.Visible = false;
                }
                else if (DocType == "SpreadSheet")
                {
                    if (rtfviewernew1 == null) return;
                    rtfviewernew1.Visible = false;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                if (IsPostBack) return;
                DocMode = string.IsNullOrEmpty(Request["MODE"]) ? "" : Request["MODE"].ToString().Trim();
                DocType = string.IsNullOrEmpty(Request["DOCTYPE"]) ? "" : Request["DOCTYPE"].ToString().Trim();
                FileID = string.IsNullOrEmpty(Request["FILEID"]) ? "" : Request["FILEID"].ToString().Trim();
                FileName = string.IsNullOrEmpty(Request["FILENAME"]) ? "" : Request["FILENAME"].ToString().Trim();
                ASPxWebControl.RegisterBaseScript(this);
                // clsFileStream is built from the file ID alone, and its FileMemoryStream supplies
                // the bytes to whichever viewer loads them. FileName is used only to pick the
                // format.
                clsFileStream objFile = new clsFileStream(FileID);
                if (DocType == "RTF")
                {
                    rtfviewernew1.Visible = true;
                    xlsviewer1.Visible = false;
                    // MODE holds a height in pixels, and the viewer gets 20 less: MODE=600 gives
                    // 580px. A missing or non-numeric MODE makes Convert.ToInt32 throw, and the
                    // catch reports the error.
                    rtfviewernew1.Height = Unit.Pixel(Convert.ToInt32(DocMode) - 20);
                    // The extension is upper-cased with the app culture, so "report.docx" matches
                    // ".DOCX". Extensions that are not listed reach default, and nothing is loaded
                    // into the visible viewer.
                    switch (Path.GetExtension(FileName).ToUpper(Common.getculture()))
                    {
                            #region LoadRTFDocument
                        case (".RTF"):
                            rtfviewernew1.LoadRtfData(FileID, objFile.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Rtf);
                            break;
                        case (".DOC"):
                            rtfviewernew1.LoadRtfData(FileID, objFile.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Doc);
                            break;
                        case (".DOCX"):
                            rtfviewernew1.LoadRtfData(FileID, objFile.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.OpenXml);
                            break;
                        case (".MHT"):
                            rtfviewernew1.LoadRtfData(FileID, objFile.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Mht);
                            break;
                        case (".ODT"):
                            rtfviewernew1.LoadRtfData(FileID, objFile.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.OpenDocument);
                            break;
                        case (".EPUB"):
                            rtfviewernew1.LoadRtfData(FileID, objFile.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.ePub);
                            break;
                        case ".TXT":
                        case ".LOG":
                        case ".INI":
                        case ".SQL":
                        case ".XML":
                        case ".CONFIG":
                            rtfviewernew1.LoadRtfData(FileID, objFile.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.PlainText);
                            break;
                        case (".HTM"):
                        case (".HTML"):
                            rtfviewernew1.LoadRtfData(FileID, objFile.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Html);
                            break;
                        default:
                            break;
                            #endregion
                    }
                }
                else if (DocType == "SpreadSheet")
                {
                    // Works like the RTF branch: the spreadsheet viewer is shown, the rich-text
                    // viewer is hidden, and the same MODE minus 20 height rule applies.
                    xlsviewer1.Visible = true;
                    rtfviewernew1.Visible = false;
                    xlsviewer1.Height = Unit.Pixel(Convert.ToInt32(DocMode) - 20);
                    // .XLS, .XLSX, .XLSM and .CSV map to their spreadsheet formats, and any other
                    // extension loads nothing.
                    switch (Path.GetExtension(FileName).ToUpper(Common.getculture()))
                    {
                        case (".XLS"):
                            xlsviewer1.LoadXLSData(FileID, objFile.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.Xls);
                            break;
                        case (".XLSX"):
                            xlsviewer1.LoadXLSData(FileID, objFile.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.OpenXml);
                            break;
                        case (".XLSM"):
                            xlsviewer1.LoadXLSData(FileID, objFile.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.Xlsm);
                            break;
                        case (".CSV"):
                            xlsviewer1.LoadXLSData(FileID, objFile.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.Csv);
                            break;
                        default:
                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
