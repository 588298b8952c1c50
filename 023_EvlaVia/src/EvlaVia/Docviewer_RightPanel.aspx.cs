/*
 * Previews one stored file in the right-hand panel, using one of four viewer controls chosen by
 * the file's extension. On the first load it reads FID and FNAME from the request and asks
 * Common.CanOpenbyDevExpress which viewer kind fits the extension. It keeps that kind in
 * Session["doctype"], follows a .LNK entry to the CONTAINER row's LINKTO target, and loads the
 * file through clsFileStream. The file's memory stream then goes to the matching viewer. A PDF
 * stream is also kept in Session["PdfFile"], so Page_Init can give it back to gdviewer1 on later
 * callbacks, while the callback panel handler only changes the rich-text viewer's height.
 */
using System;
using System.Collections;
using System.IO;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using DevExpress.Web;
using EvlaVia.Classes;
using DevExpress.Spreadsheet;
using DevExpress.XtraRichEdit;


namespace EvlaVia
{
    public partial class Docviewer_RightPanel : Page
    {
        // Class level declarations
        DBOperation.clsSQLDBOperation objDB;

        //MelraNex database operation object
        protected HtmlForm form1;   //Form
        protected ASPxCallbackPanel cp;
        protected PanelContent PanelContent1;
        protected Controls.GDViewer gdviewer1;
        protected Controls.XLSViewer xlsviewer1;
        protected Controls.RTFViewerNew rtfviewernew1;
        protected Controls.dvEmailReader dvemailreader1;

        /// <summary>
        /// Maps a file ID to the clsFileStream behind the current preview. AddHashTable disposes
        /// and removes every earlier entry before adding, so after a call it holds at most one
        /// stream. A page object is created for each request, so the table starts empty on every
        /// load.
        /// </summary>
        private Hashtable htTabCollection = new Hashtable();//Use to store viewer filestream, so we can dispose each time we viewing object

        /// <summary>
        /// The formatting culture and the UI culture both come from the LNCulture app setting.
        /// Passing false means user overrides of the machine's regional settings are ignored. If
        /// the setting is missing, CultureInfo receives null and throws before the page builds.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        #region Events

        /// <summary>
        /// Page_Load only fills the viewers on the first, non-postback load, so a callback such as
        /// cp's would leave the PDF viewer without data. This puts the stream kept in
        /// Session["PdfFile"] back into gdviewer1, but only for callbacks (not ordinary postbacks)
        /// and only when the stored doctype is PDF.
        /// </summary>
        protected void Page_Init(object sender, EventArgs e)
        {
            if (IsCallback && Session["doctype"] != null)
              if ((ViewerType)Session["doctype"] == ViewerType.PDF)
                if (Session["PdfFile"] != null)
                   gdviewer1.GdData = (MemoryStream)Session["PdfFile"];
        }

        /// <summary>
        /// This method is load event
        /// it will collect the query string variable and get all values from the database
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                // All preview work happens on the first load only; postbacks and callbacks keep
                // the controls' existing state apart from what Page_Init restores.
                if (!IsPostBack)
                {
                    Common.ClosePreviewDocuments();
                    // Container id
                    string StrFileID = Request["FID"].Trim();
                    // Full file name with exe
                    string StrFileName = Request["FNAME"].Trim();
                    // file is uplaod path declaration
                    string uploadfilename = StrFileID + StrFileName;
                    string FilePath = HttpContext.Current.Server.MapPath("Upload") + "\\" + uploadfilename;// file path
                    // The viewer kind comes from the extension of FID+FNAME, which is the
                    // extension of FNAME. For example, FNAME "plan.docx" gives ".docx". For a
                    // shortcut such as "plan.docx.lnk" it gives ".lnk", and that same extension
                    // also drives the inner format switches below.
                    ViewerType ledoctype = Common.CanOpenbyDevExpress(Path.GetExtension(uploadfilename));
                    // Stored before any early return so that Page_Init on a later callback can
                    // tell whether a PDF stream should be restored.
                    Session["doctype"] = ledoctype;

                    //Check exits or not
                    if (ledoctype == ViewerType.None)
                    {
                        // No viewer handles this extension. The method returns before the
                        // connection is created, so the finally block sees objDB as null and skips
                        // closing it.
                        SetNoPreview();
                        return;
                    }

                    //Try to open the database connection.
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    // The connection is opened only after the extension check, and the finally
                    // block closes it on every path that reaches here.
                    objDB.OpenConnection();

                    //Check file exists
                    if (Common.IsFileFolderExist(StrFileID))
                    {
                        // A shortcut entry is loaded from its target. The ID becomes the LINKTO
                        // value of its CONTAINER row, and the last extension is dropped from the
                        // name, so "plan.docx.lnk" becomes "plan.docx". That shorter name is what
                        // the email reader receives.
                        if (StrFileName.ToUpper(Common.getculture()).EndsWith(".LNK"))
                        {
                            // Single quotes in the ID are doubled so that the value stays inside
                            // the SQL string literal.
                            StrFileID = objDB.cmdExecuteScalar("SELECT LINKTO FROM CONTAINER WHERE FILEID='" + StrFileID.Replace("'", "''") + "'", false).ToString();
                            StrFileName = Path.GetFileNameWithoutExtension(StrFileName);
                        }


                        // The stream is built from the ID after any shortcut resolution, and its
                        // FileMemoryStream feeds whichever viewer the switch selects.
                        clsFileStream flstream = new clsFileStream(StrFileID);

                        // Each viewer kind makes exactly one of the four viewer controls visible
                        // and hides the other three. Unknown hides them through SetNoPreview
                        // instead.
                        switch (ledoctype)
                        {
                            case ViewerType.PDF:
                                gdviewer1.Visible = true;
                                xlsviewer1.Visible = false;
                                rtfviewernew1.Visible = false;
                                dvemailreader1.Visible = false;
                                gdviewer1.GdData = flstream.FileMemoryStream;
                                // Kept in the session so that Page_Init can give the same stream
                                // back to the viewer on callbacks, which skip this branch.
                                Session["PdfFile"] = gdviewer1.GdData;
                                break;
                            case ViewerType.RTF:
                                gdviewer1.Visible = false;
                                xlsviewer1.Visible = false;
                                rtfviewernew1.Visible = true;
                                dvemailreader1.Visible = false;
                                // The exact extension picks the DevExpress rich-edit format. For
                                // an extension not listed here, the viewer is made visible but
                                // LoadRtfData is not called.
                                switch (Path.GetExtension(uploadfilename).ToUpper(Common.getculture()))
                                {
                                    case ".RTF":
                                        rtfviewernew1.LoadRtfData(StrFileID, flstream.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Rtf);
                                        break;

                                    case ".DOC":
                                        rtfviewernew1.LoadRtfData(StrFileID, flstream.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Doc);
                                        break;

                                    case ".DOCX":
                                        rtfviewernew1.LoadRtfData(StrFileID, flstream.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.OpenXml);
                                        break;

                                    case ".MHT":
                                        rtfviewernew1.LoadRtfData(StrFileID, flstream.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Mht);
                                        break;

                                    case ".ODT":
                                        rtfviewernew1.LoadRtfData(StrFileID, flstream.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.OpenDocument);
                                        break;

                                    case ".EPUB":
                                        rtfviewernew1.LoadRtfData(StrFileID, flstream.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.ePub);
                                        break;

                                    // These text-like extensions are all loaded as plain text, so
                                    // an .xml or .html-free .config file is shown as raw text
                                    // rather than parsed.
                                    case ".TXT":
                                    case ".LOG":
                                    case ".INI":
                                    case ".SQL":
                                    case ".XML":
                                    case ".CONFIG":
                                        rtfviewernew1.LoadRtfData(StrFileID, flstream.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.PlainText);
                                        break;

                                    case ".HTM":
                                    case ".HTML":
                                        rtfviewernew1.LoadRtfData(StrFileID, flstream.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Html);
                                        break;
                                }
                                break;
                            case ViewerType.SpreadSheet:
                                gdviewer1.Visible = false;
                                xlsviewer1.Visible = true;
                                rtfviewernew1.Visible = false;
                                dvemailreader1.Visible = false;
                                // Same idea for spreadsheets: the extension picks the DevExpress
                                // spreadsheet format, and an extension not listed loads nothing.
                                switch (Path.GetExtension(uploadfilename).ToUpper(Common.getculture()))
                                {
                                    case ".XLS":
                                        xlsviewer1.LoadXLSData(StrFileID, flstream.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.Xls);
                                        break;
                                    case ".XLSX":
                                        xlsviewer1.LoadXLSData(StrFileID, flstream.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.OpenXml);
                                        break;
                                    case ".XLSM":
                                        xlsviewer1.LoadXLSData(StrFileID, flstream.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.Xlsm);
                                        break;
                                    case ".CSV":
                                        xlsviewer1.LoadXLSData(StrFileID, flstream.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.Csv);
                                        break;
                                }
                                break;

                            case ViewerType.Email:
                                gdviewer1.Visible = false;
                                xlsviewer1.Visible = false;
                                rtfviewernew1.Visible = false;
                                dvemailreader1.Visible = true;
                                // Unlike the other viewers, the email reader gets the file name
                                // (with any .LNK suffix removed) instead of the ID.
                                dvemailreader1.LoadRtfData(flstream.FileMemoryStream, StrFileName);
                                break;
                            case ViewerType.Unknown:
                                SetNoPreview();
                                break;
                        }

                        // Runs for every viewer kind, Unknown included, so the stream just opened
                        // replaces and disposes any earlier one in htTabCollection.
                        AddHashTable(StrFileID, flstream);
                    }
                    else
                    {
                        SetNoPreview();
                    }
                }
            }
            catch (Exception Ex)
            {

                // After any failure the PDF data is cleared from both the session and the viewer,
                // so a later callback cannot reattach a stream from a failed load.
                Common.Error_Display(Ex);
                Session["PdfFile"] = null;
                gdviewer1.GdData = null;
            }
            finally
            {
                // objDB is still null when the load ended before the connection was created, for
                // example when the extension has no viewer.
                if (objDB != null)
                {
                    objDB.closeConnection();
                }
            }
        }

        #endregion Events

        #region Method to hide/displays the preview

        /// <summary>
        /// Method to set no preview for control
        /// </summary>
        private void SetNoPreview()
        {
            // Hides the PDF, spreadsheet and rich-text viewers so the panel shows no preview.
            try
            {
                gdviewer1.Visible = false;
                xlsviewer1.Visible = false;
                rtfviewernew1.Visible = false;
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }

        /// <summary>
        /// This method is use to store preview stream to hash table
        /// </summary>
        /// <param name="id"></param>
        /// <param name="obj"></param>
        private void AddHashTable(string id, object obj)
        {
            try
            {
                // Every entry's value is cast to clsFileStream and disposed before being removed,
                // so anything else stored here would throw an InvalidCastException that the catch
                // reports.
                foreach (DictionaryEntry vEntry in htTabCollection)
                {
                    //dispose the old file if exists
                    ((clsFileStream)htTabCollection[vEntry.Key.ToString()]).Dispose();

                    RemoveHashTable(vEntry.Key.ToString());
                }

                // The new stream is added only if its ID is not already a key. A duplicate ID
                // keeps the existing entry.
                if (!htTabCollection.ContainsKey(id))
                {
                    htTabCollection.Add(id, obj);
                }
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }

        /// <summary>
        /// This method is use to remove the particular hashtable
        /// </summary>
        /// <param name="id"></param>
        private void RemoveHashTable(string id)
        {
            try
            {
                // Removing an ID that is not present does nothing.
                if (htTabCollection.ContainsKey(id))
                {
                    htTabCollection.Remove(id);
                }
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }
        #endregion 

        protected void cp_Callback(object sender, CallbackEventArgsBase e)
        {
            try
            {
                // The callback parameter must be an integer string. For example, "640" sets the
                // rich-text viewer's height to 640, while a non-numeric or empty value throws and
                // is reported through Error_Display.
                rtfviewernew1.Height = Convert.ToInt32(e.Parameter);
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }

    }
}
