/*
 * Hosts a browser word-processor or spreadsheet editor for one stored file, chosen by the DOCTYPE
 * query value ("RTF" or "SpreadSheet"), and saves the result. On the first request Page_Load reads
 * MODE, FILEID, FILENAME and PARENTID and copies them into hidden fields and ViewState. It then
 * either opens a blank document (MODE "N") or records a checkout and loads the file's bytes (MODE
 * "E"). Later saves arrive through callbackMain_Callback. That handler serialises the editor in
 * the format kept in ViewState["FORMAT"] and either writes it back through Common.SaveDocumentToDB
 * or, for a new document, stages it as an upload file named in Session["DRAGFILE"].
 */
using System;
using System.Collections;
using System.IO;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using DevExpress.Web;
using System.Threading;
using System.Globalization;
using System.Configuration;

using DevExpress.Utils;
using EvlaVia.Classes;

using DevExpress.Office;
using DBOperation;
namespace EvlaVia
{
    public partial class EditDocument : System.Web.UI.Page
    {
        #region Variables

        /// <summary>
        /// Value of the MODE query string: "N" creates a blank document and "E" loads an existing
        /// one. Any other value leaves the editor without content. It is filled only on the first
        /// request, so callbacks read hdnMODE instead.
        /// </summary>
        protected string DocMode;
        protected string DocType;
        protected string FileID;
        protected string FileName;
        protected string blnLink;
        /// <summary>
        /// Stays "-1" when PARENTID is missing or empty, and is echoed back in the "NEW|" callback
        /// result through ViewState.
        /// </summary>
        protected string ParentID = "-1";
        /// <summary>
        /// Set from the file extension in LoadRtfData. An extension that is not listed leaves the
        /// enum's default value, which is then stored in ViewState and used for both opening and
        /// saving.
        /// </summary>
        protected DevExpress.XtraRichEdit.DocumentFormat rtfdocFormat;
        protected DevExpress.Spreadsheet.DocumentFormat xlsdocFormat;
        /// <summary>
        /// Created and opened by PrepareDocumentToLoad. LoadRtfData and LoadXlsData reuse it for
        /// the .lnk lookup, so on every path that loads a file, PrepareDocumentToLoad is called
        /// first.
        /// </summary>
        private clsSQLDBOperation objDB;
        #endregion


        /// <summary>
        /// Sets both the formatting culture and the UI culture of the request thread from the
        /// LNCulture app setting before controls are built. Passing false ignores any user
        /// overrides of that culture on the machine, and a missing setting makes the CultureInfo
        /// constructor throw.
        /// </summary>
        protected override void InitializeCulture()
        {

            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        /// <summary>
        /// Runs on every request, postbacks included, so only the editor that matches DOCTYPE and
        /// its ribbon are rendered. Any other DOCTYPE leaves both editors visible. A missing
        /// DOCTYPE makes ToString throw, and the exception goes to Common.Error_Display.
        /// </summary>
        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);

          
            try
            {
                DocType = Request["DOCTYPE"].ToString().Trim();


                if(DocType == "RTF")
                {
                    xlsViewer.Visible = false;
                    ExternalRibbonXLS.Visible = false;
                    
                }
                else if (DocType == "SpreadSheet")
                {
                    rtfViewer.Visible = false;
                    ExternalRibbonRTF.Visible = false;
                }

                

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #region Events

        protected void Page_Load(object sender, EventArgs e)
        {

            try
            {
                // The login check runs before any query value is read.
                Common.CheckUserLoginMain();

                if (!IsPostBack)
                {
                    
                    // A missing MODE, DOCTYPE, FILEID or FILENAME throws here and is shown through
                    // Error_Display. Only PARENTID is optional.
                    DocMode = Request["MODE"].ToString().Trim();
                    DocType = Request["DOCTYPE"].ToString().Trim();
                    FileID = Request["FILEID"].ToString().Trim();
                    FileName = Request["FILENAME"].ToString().Trim();
                    ParentID = string.IsNullOrEmpty(Request["PARENTID"]) ? "-1" : Request["PARENTID"].ToString().Trim();

                    
                    // A new document gets a fixed default name whose extension matches the OpenXml
                    // format chosen below. SaveNewDocument later builds the staged file name from
                    // it.
                    if (DocMode == "N")
                    {
                        if (DocType == "RTF")
                           FileName = "New Microsoft Word Document.docx";
                        else if (DocType == "SpreadSheet")
                           FileName = "New Microsoft Excel Worksheet.xlsx";
                    }

                    // Hidden fields and ViewState carry these values into callbacks. The protected
                    // fields belong to this page instance and are empty again on the next request.
                    hdnFILEID.Value = FileID;
                    hdnFILENAME.Value = FileName;
                    hdnMODE.Value = DocMode;
                    ViewState["DOCTYPE"] = DocType;
                    ViewState["PARENTID"] = ParentID;
                    ASPxWebControl.RegisterBaseScript(this);
                    

                    if (DocType == "RTF")
                    {
                        rtfViewer.Visible = true;
                        if (DocMode == "N")
                        {
                            
                            rtfViewer.New();
                            // FORMAT is what InitSaveRTF casts and saves with, so every path that
                            // shows the editor must set it.
                            ViewState["FORMAT"] = DevExpress.XtraRichEdit.DocumentFormat.OpenXml;
                        }
                        else if (DocMode == "E")
                        {
                            // Records the checkout before loading. It also opens objDB, which
                            // LoadRtfData needs when the name ends in .lnk.
                            PrepareDocumentToLoad();
                        
                            LoadRtfData(hdnFILEID.Value.ToString(), hdnFILENAME.Value.ToString());
                        }
                    }
                    else if (DocType == "SpreadSheet")
                    {
                        xlsViewer.Visible = true;
                        if (DocMode == "N")
                        {
                            
                            // The spreadsheet path mirrors the RTF one; OpenXml here matches the
                            // .xlsx default name.
                            xlsViewer.New();
                            ViewState["FORMAT"] = DevExpress.Spreadsheet.DocumentFormat.OpenXml;
                        }
                        else if (DocMode == "E")
                        {
                            PrepareDocumentToLoad();
                        
                            LoadXlsData(hdnFILEID.Value.ToString(), hdnFILENAME.Value.ToString());
                        }
                    }

                }

            }
            catch(Exception ex)
            {
                Common.Error_Display(ex);

            }
        }

        /// <summary>
        /// Serialises the rich-text editor into memory in the format recorded when the document was
        /// opened or created. The stream goes to SaveNewDocument for mode "N" and to
        /// Common.SaveDocumentToDB, keyed by hdnFILEID, otherwise. Exceptions are rethrown, so
        /// callbackMain_Callback reports them through Error_Display and skips setting hdnResult.
        /// </summary>
        private void InitSaveRTF()
        {
            try
            {
                using (MemoryStream ms = new MemoryStream())
                {
                    // The unboxing cast needs ViewState["FORMAT"] to hold an XtraRichEdit format;
                    // a missing value makes the cast throw.
                    rtfViewer.SaveCopy(ms, (DevExpress.XtraRichEdit.DocumentFormat)ViewState["FORMAT"]);
                    // Rewinds so the consumer reads from the start and not from the end position
                    // the write left.
                    ms.Seek(0, SeekOrigin.Begin);

                    if (hdnMODE.Value.ToString() == "N")
                        SaveNewDocument(ms);
                    else
                        Common.SaveDocumentToDB(hdnFILEID.Value.ToString(), ms);
                }
                
            }
            catch (Exception ex)
            {
                throw;

            }
        }

        /// <summary>
        /// Same save flow as InitSaveRTF, but for the spreadsheet editor, so ViewState["FORMAT"]
        /// must hold a Spreadsheet format here.
        /// </summary>
        private void InitSaveXLS()
        {
            try
            {

                using (MemoryStream ms = new MemoryStream())
                {
                    xlsViewer.SaveCopy(ms, (DevExpress.Spreadsheet.DocumentFormat)ViewState["FORMAT"]);
                    ms.Seek(0, SeekOrigin.Begin);

                    if (hdnMODE.Value.ToString() == "N")
                        SaveNewDocument(ms);
                    else
                        Common.SaveDocumentToDB(hdnFILEID.Value.ToString(), ms);
                }
               
            }
            catch (Exception ex)
            {
                throw;

            }
        }

        /// <summary>
        /// Stages a new document as a file in the Upload folder and records it in
        /// Session["DRAGFILE"] as "name|path|guid". No database row is written here.
        /// </summary>
        private void SaveNewDocument(MemoryStream ms)
        {
            try
            {
                //prepare dragfile
                string strFileName = Path.GetFileName(hdnFILENAME.Value.ToString());
                // A 32-hex-digit GUID prefix keeps staged names unique. For example, "New
                // Microsoft Word Document.docx" becomes 32 hex characters followed by that name.
                string strrnd = Guid.NewGuid().ToString("N") + strFileName;
                string strDest = Server.MapPath(string.Format("{0}/{1}", "Upload", strrnd));
                // Both paths are normalised, and the target must start with the Upload folder plus
                // a trailing separator. A name that resolves outside the folder, or into a sibling
                // folder whose name merely shares the prefix, is rejected.
                string strUploadDir = Path.GetFullPath(Server.MapPath("Upload")).TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
                if (!Path.GetFullPath(strDest).StartsWith(strUploadDir, StringComparison.OrdinalIgnoreCase))
                    throw new ArgumentException("Invalid file name.");
                // CreateNew throws if a file with this name already exists instead of overwriting
                // it.
                FileStream fs = new FileStream(strDest, FileMode.CreateNew, FileAccess.Write);//Create the file and the write
                // Writes the whole buffer whatever the stream's current position.
                fs.Write(ms.ToArray(), 0, ms.ToArray().Length);//writing in destination path
                fs.Close();

                // Schedules removal of the staged file with a delay argument of 60, so anything
                // that uses DRAGFILE must read the file before then.
                UploadingUtils.RemoveFileWithDelay(strrnd, strDest, 60);

                string dragfile = "";
                // The last part is a fresh GUID, separate from the one in the file name.
                dragfile = strFileName + "|" + strDest + "|" + Guid.NewGuid().ToString();

                Session["DRAGFILE"] = dragfile;


            }
            catch (Exception ex)
            {
                throw;

            }

        }

        /// <summary>
        /// Calls the stored procedure CHECKOUT_FILEFOLDER with INIT = 1, the file ID from hdnFILEID
        /// and the current user ID. Failures are shown through Error_Display and not rethrown, so
        /// the caller goes on to load the file anyway.
        /// </summary>
        private void PrepareDocumentToLoad()
        {

            ArrayList parameters = new ArrayList();
            ArrayList parameterValues = new ArrayList();

            try
            {
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();


                parameters.Add("INIT");
                parameterValues.Add(1);
                parameters.Add("FFID");
                parameterValues.Add(hdnFILEID.Value.ToString());
                parameters.Add("USERID");
                parameterValues.Add(clsAppSetting.ApplicationSetting.UserID);
                objDB.storeProcedureNonQuery("CHECKOUT_FILEFOLDER", parameters, parameterValues);


            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (objDB != null)
                    objDB.closeConnection();
                parameters = null;
                parameterValues = null;
            }

        }
        /// <summary>
        /// Opens a stored file in the rich-text editor only when Common.IsFileFolderExist reports
        /// it; otherwise the editor is left untouched and no message is shown. A .lnk name is
        /// resolved to its target ID through the LINKTO column of CONTAINER, and the .lnk suffix is
        /// stripped so the remaining extension selects the format. For example, "Report.docx.lnk"
        /// becomes "Report.docx", which maps to OpenXml.
        /// </summary>
        public void LoadRtfData(string FileID, string FileName)
        {
            clsFileStream objFile;
            try
            {
                if (Common.IsFileFolderExist(FileID))
                {
                    //check if this is link file, if so replace Id and get value of FileName
                    if (FileName.ToUpper(Common.getculture()).EndsWith(".LNK"))
                    {
                        // Single quotes in the ID are doubled so the value stays inside the SQL
                        // string literal.
                        FileID = objDB.cmdExecuteScalar("SELECT LINKTO FROM CONTAINER WHERE FILEID='" + FileID.Replace("'", "''") + "'", false).ToString();
                        FileName = Path.GetFileNameWithoutExtension(FileName);
                    }

                    // ReadFromCheckoutList is set before any bytes are read. The stream is touched
                    // only when the editor invokes the delegate passed to Open.
                    objFile = new clsFileStream(FileID);
                    objFile.ReadFromCheckoutList = true;
                    // Extensions are upper-cased in the application culture before matching.
                    switch (Path.GetExtension(FileName).ToUpper(Common.getculture()))
                    {
                        case ".RTF":
                            rtfdocFormat = DevExpress.XtraRichEdit.DocumentFormat.Rtf;
                            break;
                        case ".DOC":
                            rtfdocFormat = DevExpress.XtraRichEdit.DocumentFormat.Doc;
                            break;
                        case ".DOCX":
                            rtfdocFormat = DevExpress.XtraRichEdit.DocumentFormat.OpenXml;
                            break;
                        case ".MHT":
                            rtfdocFormat = DevExpress.XtraRichEdit.DocumentFormat.Mht;
                            break;
                        case ".ODT":
                            rtfdocFormat = DevExpress.XtraRichEdit.DocumentFormat.OpenDocument;
                            break;
                        case ".EPUB":
                            rtfdocFormat = DevExpress.XtraRichEdit.DocumentFormat.ePub;
                            break;
                        // Text-like files all open as plain text.
                        case ".TXT":
                        case ".LOG":
                        case ".INI":
                        case ".SQL":
                        case ".XML":
                        case ".CONFIG":
                            rtfdocFormat = DevExpress.XtraRichEdit.DocumentFormat.PlainText;
                            break;
                        case ".HTM":
                        case ".HTML":
                            rtfdocFormat = DevExpress.XtraRichEdit.DocumentFormat.Html;
                            break;
                    }

                  // Enables the second item of the ribbon's first group once a file is opened.
                  ExternalRibbonRTF.Tabs[0].Groups[0].Items[1].ClientEnabled = true;

                    // Stored so InitSaveRTF writes the document back in the same format it was
                    // read in.
                    ViewState["FORMAT"] = rtfdocFormat;
                    // After a link lookup, FileID here is the target's ID, so the editor works on
                    // the target document.
                    rtfViewer.Open(FileID, rtfdocFormat, () => { return objFile.FileMemoryStream.ToArray(); });
                   
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Same flow as LoadRtfData for the spreadsheet editor: it resolves .lnk names, maps .XLS,
        /// .XLSX, .XLSM and .CSV to formats, stores the format and opens the bytes. Other
        /// extensions leave xlsdocFormat at its default.
        /// </summary>
        public void LoadXlsData(string FileID, string FileName)
        {
            clsFileStream objFile;
            try
            {
                if (Common.IsFileFolderExist(FileID))
                {
                    //check if this is link file, if so replace Id and get value of FileName
                    if (FileName.ToUpper(Common.getculture()).EndsWith(".LNK"))
                    {
                        FileID = objDB.cmdExecuteScalar("SELECT LINKTO FROM CONTAINER WHERE FILEID='" + FileID.Replace("'", "''") + "'", false).ToString();
                        FileName = Path.GetFileNameWithoutExtension(FileName);
                    }

                    objFile = new clsFileStream(FileID);
                    objFile.ReadFromCheckoutList = true;
                    switch (Path.GetExtension(FileName).ToUpper(Common.getculture()))
                    {
                        case ".XLS":
                            xlsdocFormat = DevExpress.Spreadsheet.DocumentFormat.Xls;
                            break;
                        case ".XLSX":
                            xlsdocFormat = DevExpress.Spreadsheet.DocumentFormat.OpenXml;
                            break;
                        case ".XLSM":
                            xlsdocFormat = DevExpress.Spreadsheet.DocumentFormat.Xlsm;
                            break;
                        case ".CSV":
                            xlsdocFormat = DevExpress.Spreadsheet.DocumentFormat.Csv;
                            break;
                    }

                    ViewState["FORMAT"] = xlsdocFormat;
                   ExternalRibbonXLS.Tabs[0].Groups[0].Items[1].ClientEnabled = true;
                    xlsViewer.Open(FileID, xlsdocFormat, ()=> { return objFile.FileMemoryStream.ToArray(); });  
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }


        #endregion

        #region Events RTF

        /// <summary>
        /// Focuses the editor on every render. While the document is new (hdnMODE "N"), the third
        /// and fourth items of the ribbon's first group stay disabled until the NEWDOCUMENT
        /// callback enables them.
        /// </summary>
        protected void rtfViewer_PreRender(object sender, EventArgs e)
        {
            try
            {
                ((DevExpress.Web.ASPxRichEdit.ASPxRichEdit)sender).Focus();
                if (hdnMODE.Value == "N")
                {
                    ExternalRibbonRTF.Tabs[0].Groups[0].Items[2].ClientEnabled = false;
                    ExternalRibbonRTF.Tabs[0].Groups[0].Items[3].ClientEnabled = false;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion

        #region Events EXL
        /// <summary>
        /// Spreadsheet counterpart of rtfViewer_PreRender, with the same focus and ribbon rule.
        /// </summary>
        protected void xlsViewer_PreRender(object sender, EventArgs e)
        {
            try
            {
                ((DevExpress.Web.ASPxSpreadsheet.ASPxSpreadsheet)sender).Focus();
                if (hdnMODE.Value == "N")
                {
                    ExternalRibbonXLS.Tabs[0].Groups[0].Items[2].ClientEnabled = false;
                    ExternalRibbonXLS.Tabs[0].Groups[0].Items[3].ClientEnabled = false;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        #endregion



        /// <summary>
        /// Dispatches on the callback parameter and reports the outcome to the client through
        /// hdnResult. An unknown parameter does nothing.
        /// </summary>
        protected void callbackMain_Callback(object source, CallbackEventArgsBase e)
        {
            try
            {
                switch (e.Parameter)
                {
                    case "NEWDOCUMENT":
                        // Session LASTMAXFILEID and LASTMAXFILENAME must already hold the saved
                        // new file. A missing entry throws and is shown through Error_Display.
                        hdnFILEID.Value = System.Web.HttpContext.Current.Session["LASTMAXFILEID"].ToString();
                        hdnFILENAME.Value = System.Web.HttpContext.Current.Session["LASTMAXFILENAME"].ToString();
                        // Switching to "E" makes later saves go to SaveDocumentToDB instead of
                        // staging another new file.
                        hdnMODE.Value = "E";
                        if (ViewState["DOCTYPE"].ToString() == "RTF")
                        {
                            PrepareDocumentToLoad();
                            LoadRtfData(hdnFILEID.Value.ToString(), hdnFILENAME.Value.ToString());
                            hdnResult.Value = "SUCCESSNEWRTF";
                            ExternalRibbonRTF.Tabs[0].Groups[0].Items[2].ClientEnabled = true;
                            ExternalRibbonRTF.Tabs[0].Groups[0].Items[3].ClientEnabled = true;
                        }
                        else if (ViewState["DOCTYPE"].ToString() == "SpreadSheet")
                        {
                            PrepareDocumentToLoad();
                            LoadXlsData(hdnFILEID.Value.ToString(), hdnFILENAME.Value.ToString());
                            hdnResult.Value = "SUCCESSNEWXLS";
                            ExternalRibbonXLS.Tabs[0].Groups[0].Items[2].ClientEnabled = true;
                            ExternalRibbonXLS.Tabs[0].Groups[0].Items[3].ClientEnabled = true;
                        }
                        break;
                    // CHECKIN and SAVE share the save path and differ only in the result. In mode
                    // "N" both report "NEW|" plus the parent ID, for example "NEW|-1" when no
                    // PARENTID was given. In edit mode CHECKIN reports "CHECKIN" and SAVE reports
                    // an empty string.
                    case "CHECKIN_RTF":
                        InitSaveRTF();
                        if (hdnMODE.Value.ToString() == "N")
                            hdnResult.Value = "NEW|" + ViewState["PARENTID"].ToString();
                        else
                            hdnResult.Value = "CHECKIN";
                        break;
                    case "SAVE_RTF":
                        InitSaveRTF();
                        if (hdnMODE.Value.ToString() == "N")
                            hdnResult.Value = "NEW|" + ViewState["PARENTID"].ToString();
                        else
                            hdnResult.Value = "";
                        break;
                    case "CHECKIN_XLS":
                        InitSaveXLS();
                        if (hdnMODE.Value.ToString() == "N")
                            hdnResult.Value = "NEW|" + ViewState["PARENTID"].ToString();
                        else
                            hdnResult.Value = "CHECKIN";
                        break;
                    case "SAVE_XLS":
                        InitSaveXLS();
                        if (hdnMODE.Value.ToString() == "N")
                            hdnResult.Value = "NEW|" + ViewState["PARENTID"].ToString();
                        else
                            hdnResult.Value = "";
                        break;
                }



            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }
      
    }
}
