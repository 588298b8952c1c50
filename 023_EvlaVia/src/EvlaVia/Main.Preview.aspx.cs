/*
 * Picks the viewer control that previews a file or workflow document, sizes it, and keeps the
 * current preview in session state for later callbacks. cbpdf_Callback reads its parameter as a
 * resize request, a workflow-instance preview or an "id||name||flag" file selection, and only a
 * new selection closes the old preview and reads from the database. The load path stores
 * Session["doctype"], "PREVFILEID" and "PREVFILENAME", which the resize branches read back;
 * SetNoPreview and SetNoPreview_pdf clear the id and name again. The workflow grid handlers send
 * row values to the client and refocus a row after a callback.
 */
using System;
using System.IO;
using System.Web;
using System.Web.UI;
using System.Data;
using System.Web.UI.WebControls;
using DevExpress.Web.ASPxTreeList;
using DevExpress.Web;
using System.Collections;
using EvlaVia.Controls;
using EvlaVia.Classes;
using DBOperation;
using JalraVex.MelranexWorkflow;
using System.Collections.Generic;
using DevExpress.XtraRichEdit;
using DevExpress.Spreadsheet;
using DevExpress.Web.ASPxSpreadsheet;
using System.Web.UI.HtmlControls;
using DevExpress.XtraCharts;
using JalraVex.MelranexUserSettings;

namespace EvlaVia
{
    public partial class Main : System.Web.UI.Page
    {
        /// <summary>
        /// The parameter is tested in a fixed order: the two resize forms come first and return
        /// before Common.ClosePreviewDocuments, so a resize keeps the open document. Only the later
        /// selection path opens objDB, and the finally block closes it on every exit.
        /// </summary>
        protected void cbpdf_Callback(object sender, CallbackEventArgsBase e)
        {
            try
            {
                // doctype stays Unknown when the session holds no type, and each resize branch
                // then returns without touching any control.
                ViewerType doctype = ViewerType.Unknown;
                // The resize branch relies on Session["doctype"] and Session["PREVFILENAME"] from
                // an earlier load. For the PDF type, nothing is resized if PREVFILENAME has been
                // cleared.
                if (e.Parameter == "RESIZEBROWSER##")
                {
                    // Session["doctype"] is written only by the selection path below, so a resize
                    // before any selection finds it null and returns.
                    if (Session["doctype"] != null)
                        doctype = (ViewerType)Session["doctype"];
                    if (doctype == ViewerType.Unknown)
                        return;

                    switch (doctype)
                    {
                        case ViewerType.PDF:
                            if (Session["PREVFILENAME"] == null)
                                break;
                            // A PDF-typed file whose stored name does not end in ".PDF" is shown
                            // in gdviewer1, not pdfviewer1, mirroring the choice made when it was
                            // loaded.
                            if (Session["PREVFILENAME"].ToString().ToUpper(Common.getculture()).EndsWith(".PDF"))
                            {
                                divnoprev.Visible = false;
                                divmaxpdflimit.Visible = false;
                                pdfviewer1.Visible = true;
                                gdviewer1.Visible = false;
                                // pdfviewer1 takes the full xlsSize values as CSS strings, so an
                                // xlsHeight of 600 gives "600px", while the other viewers subtract
                                // an offset.
                                pdfviewer1.PDFHeight = Convert.ToInt32(xlsSize["xlsHeight"]) + "px";
                                pdfviewer1.PDFWidth = Convert.ToInt32(xlsSize["xlsWidth"]) + "px";
                            }
                            else
                            {
                                divnoprev.Visible = false;
                                divmaxpdflimit.Visible = false;
                                gdviewer1.Visible = true;
                                pdfviewer1.Visible = false;
                                // gdviewer1 loses pdfHt in height and a fixed 10 pixels in width,
                                // so an xlsWidth of 800 gives 790 pixels.
                                gdviewer1.dvHeight = Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - pdfHt);
                                gdviewer1.dvWidth = Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]) - 10);
                            }
                            break;
                        // Only this viewer's visibility and size are set here; the other viewers
                        // keep whatever state the selection path left.
                        case ViewerType.RTF:
                            divnoprev.Visible = false;
                            divmaxpdflimit.Visible = false;
                            rtfviewernew1.Visible = true;
                            rtfviewernew1.Height = Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - rtfHt);
                            rtfviewernew1.Width = Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]));
                            break;
                        case ViewerType.SpreadSheet:
                            divnoprev.Visible = false;
                            divmaxpdflimit.Visible = false;
                            xlsviewer1.Visible = true;
                            xlsviewer1.Height = Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - xlsHt);
                            xlsviewer1.Width = Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]));
                            break;
                        case ViewerType.Email:
                            divnoprev.Visible = false;
                            divmaxpdflimit.Visible = false;
                            dvemailreader1.Visible = true;
                            // The email reader is given a height only; its width is not changed on
                            // resize.
                            dvemailreader1.Height = Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - msgHt);
                            break;
                    }
                    return;
                }

                // "PROFILERESIZERIGHTPANEL##" does not start with "RESIZERIGHTPANEL##", so the two
                // prefixes never match the same parameter.
                if (e.Parameter.StartsWith("RESIZERIGHTPANEL##") || e.Parameter.StartsWith("PROFILERESIZERIGHTPANEL##"))
                {
                    // "RESIZERIGHTPANEL##450##true" splits into "RESIZERIGHTPANEL", "450" and
                    // "true": index 1 is the new width and index 2 the preview flag. A parameter
                    // with fewer parts throws, and the outer catch reports it.
                    string[] strparam = e.Parameter.ToString().Split(new string[] { "##" }, StringSplitOptions.None);
                    string size = strparam[1];
                    if (e.Parameter.StartsWith("RESIZERIGHTPANEL##"))
                    {
                        UserSettings objUserSettings;
                        // The settings object must already be in session; if it is missing, the
                        // cast gives null and the next line throws into the outer catch.
                        objUserSettings = (UserSettings)HttpContext.Current.Session["objUserSettings"];                        
                        // The width goes both into the settings property and through
                        // SetTagCodeValue. A non-numeric size throws FormatException before either
                        // is changed.
                        objUserSettings.WebDocumentPreviewWidth = Convert.ToInt32(size);
                        objUserSettings.SetTagCodeValue(UserSettings.UserProperty.WebDocumentPreviewWidth, Convert.ToInt32(size));                        
                    }
                    else if (e.Parameter.StartsWith("PROFILERESIZERIGHTPANEL##"))
                    {
                        UserSettings objUserSettings;
                        objUserSettings = (UserSettings)HttpContext.Current.Session["objUserSettings"];
                        objUserSettings.WebProfilePanelWidth = Convert.ToInt32(size);
                        objUserSettings.SetTagCodeValue(UserSettings.UserProperty.WebProfilePanelWidth, Convert.ToInt32(size));
                       }
                    // Only "false" and "FALSE" count as off; any other value, such as "False",
                    // goes on to resize the current viewer.
                    if (strparam[2] == "false" || strparam[2] == "FALSE")
                    {
                        SetNoPreview();
                        return;
                    }

                    // After the width is stored, the current viewer is resized the same way as for
                    // RESIZEBROWSER, but the preview and full-screen buttons are also set.
                    if (Session["doctype"] != null)
                        doctype = (ViewerType)Session["doctype"];
                    if (doctype == ViewerType.Unknown)
                        return;

                    switch (doctype)
                    {
                        case ViewerType.PDF:
                            // This branch checks PREVFILENAME for null, as the RESIZEBROWSER
                            // branch above does.
                            if (Session["PREVFILENAME"] != null)
                            {
                                if (Session["PREVFILENAME"].ToString().ToUpper(Common.getculture()).EndsWith(".PDF"))
                                {
                                    divnoprev.Visible = false;
                                    divmaxpdflimit.Visible = false;
                                    // PREVFILEID is set together with PREVFILENAME on load, so it
                                    // is present whenever this branch runs. Only the READ right
                                    // shows the preview button.
                                    btnPreviewPDF.ClientVisible = Common.FileFolderRight(Session["PREVFILEID"].ToString(), RIGHT.READ);
                                    pdfviewer1.Visible = true;
                                    gdviewer1.Visible = false;
                                    pdfviewer1.PDFHeight = Convert.ToInt32(xlsSize["xlsHeight"]) + "px";
                                    pdfviewer1.PDFWidth = Convert.ToInt32(xlsSize["xlsWidth"]) + "px";
                                }
                                else
                                {
                                    divnoprev.Visible = false;
                                    divmaxpdflimit.Visible = false;
                                    btnPreviewPDF.ClientVisible = false;
                                    gdviewer1.Visible = true;
                                    pdfviewer1.Visible = false;
                                    gdviewer1.dvHeight = Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - pdfHt);
                                    gdviewer1.dvWidth = Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]) - 10);                                    
                                }
                            }
                            // Full screen is hidden for every PDF-typed file, whether or not a
                            // file name is stored.
                            btnFullScreen.ClientVisible = false;
                            break;
                        case ViewerType.RTF:
                            divnoprev.Visible = false;
                            divmaxpdflimit.Visible = false;
                            // Full screen is offered for the RTF and spreadsheet viewers, but not
                            // for PDF-typed files or email.
                            btnPreviewPDF.ClientVisible = true;
                            btnFullScreen.ClientVisible = true;
                            rtfviewernew1.Visible = true;
                            rtfviewernew1.Height = Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - rtfHt);
                            rtfviewernew1.Width = Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]));
                            break;
                        case ViewerType.SpreadSheet:
                            divnoprev.Visible = false;
                            divmaxpdflimit.Visible = false;
                            btnPreviewPDF.ClientVisible = true;
                            btnFullScreen.ClientVisible = true;
                            xlsviewer1.Visible = true;
                            xlsviewer1.Height = Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - xlsHt);
                            xlsviewer1.Width = Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]));
                            break;
                        case ViewerType.Email:
                            divnoprev.Visible = false;
                            divmaxpdflimit.Visible = false;
                            btnPreviewPDF.ClientVisible = false;
                            btnFullScreen.ClientVisible = false;
                            dvemailreader1.Visible = true;
                            dvemailreader1.Height = Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - msgHt);
                            break;
                    }
                    return;
                }
                // From here on the parameter is a new selection. Open preview documents are closed
                // and the stored id and name cleared first, so any early return leaves no earlier
                // file recorded in session.
                Common.ClosePreviewDocuments();

                Session["PREVFILEID"] = null;
                Session["PREVFILENAME"] = null;
                // In Explorer mode, the listed tree keys and any key starting with "MWSL" get no
                // preview. The null test comes first so StartsWith is never called on a null key.
                if (hdnAppMode.Value == "Explorer")
                {
                    if (TreeMain.FocusedNode.Key == null || TreeMain.FocusedNode.Key == "0" || TreeMain.FocusedNode.Key == "WORKFLOW" || TreeMain.FocusedNode.Key == "MWRA" || TreeMain.FocusedNode.Key == "MW" || TreeMain.FocusedNode.Key == "MWFV" || TreeMain.FocusedNode.Key.StartsWith("MWSL"))
                    {
                        SetNoPreview();
                        return;
                    }
                }
                // This five-slot array is filled only by the workflow path; the file path replaces
                // it with the split result.
                string[] ids= new string[5];
                if (e.Parameter.Contains("WFDOCPREV##"))
                {
                    // "WFDOCPREV##57" becomes instance 57; the value -1 leads straight to the
                    // no-preview state.
                    int wfinstance = Convert.ToInt32(e.Parameter.Replace("WFDOCPREV##", ""));
                    if (wfinstance == -1)
                    {
                        SetNoPreview();
                        return;
                    }
                    else
                    {
                        WFInstance objwf = new WFInstance(wfinstance);
                        string docid = objwf.DocIDs;
                        // Only the first 10 characters of DocIDs are used as the document id. A
                        // shorter value makes Substring throw into the outer catch.
                        docid = docid.Substring(0, 10);
                        objwf.Dispose();
                        ids[0] = docid;
                        objDB = new clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();
                        // An "FL" prefix selects the name from CONTAINER, and any other id selects
                        // it from FOLDERSTRUCTURE. Single quotes are doubled so the id stays
                        // inside the SQL literal.
                        if (docid.StartsWith("FL"))
                            ids[1] = objDB.cmdExecuteScalar("SELECT  FILENAME FROM CONTAINER WHERE FILEID='" + docid.Replace("'", "''") + "'", false).ToString();
                        else
                            ids[1] = objDB.cmdExecuteScalar("SELECT  FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERID='" + docid.Replace("'", "''") + "'", false).ToString();
                        // The flag is set to "0" so the check on ids[2] below lets a workflow file
                        // through.
                        ids[2] = "0";
                        objDB.closeConnection();

                    }
                }
                else
                {
                    // A file selection arrives as "id||name||flag". ids[1] is always read next,
                    // and ids[2] only for "FL" ids.
                    ids = e.Parameter.Split(new string[] { "||" }, StringSplitOptions.None);
                }
                // Only the extension of docname is used, and it comes from the name: "FL123" plus
                // "report.pdf" gives "FL123report.pdf", whose extension is ".pdf".
                string docname = ids[0] + ids[1];
                if(ids[0].StartsWith("FL"))
                {
                    // A file id whose flag is "1" is never previewed.
                    if(ids[2]=="1")
                    {
                        SetNoPreview();
                        return;
                    }
                }
                // For a link, the ".lnk" suffix is removed before the extension is taken:
                // "report.pdf.lnk" is typed by ".pdf".
                if (docname.ToUpper(Common.getculture()).EndsWith(".LNK"))
                {
                    doctype = Common.CanOpenbyDevExpress(Path.GetExtension(Path.GetFileNameWithoutExtension(docname)));
                }
                else
                {
                    doctype = Common.CanOpenbyDevExpress(Path.GetExtension(docname));
                }
                // The type is stored before the Unknown test, so after an unsupported file the
                // resize branches find Unknown and return.
                Session["doctype"] = doctype;
                
                if (doctype == ViewerType.Unknown )
                {
                    SetNoPreview();
                    return;
                }



                // objDB is a field, not a local, so the finally block closes whatever connection
                // it holds when the method exits.
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                // An id that does not exist gets the no-preview state without any rights check.
                if (Common.IsFileFolderExist(ids[0]))
                {
                    if (ids[1].ToUpper(Common.getculture()).EndsWith(".LNK"))
                    {
                        // A link's id is replaced by its LINKTO target and its name loses ".lnk",
                        // so the rights checks and file stream below use the target.
                        ids[0] = objDB.cmdExecuteScalar("SELECT LINKTO FROM CONTAINER WHERE FILEID='" + ids[0].Replace("'", "''") + "'").ToString();
                        ids[1] = Path.GetFileNameWithoutExtension(ids[1]);
                    }

                    // Either READ or PREVIEW is enough to show the file; READ alone governs the
                    // preview button and printing.
                    if (Common.FileFolderRight(ids[0], RIGHT.READ) || Common.FileFolderRight(ids[0], RIGHT.PREVIEW))
                    {
                        // The clsFileStream's FileMemoryStream is handed to the chosen viewer and
                        // also kept in Session["PdfFile"].
                        clsFileStream clsfs = new clsFileStream(ids[0]);
                        // The same name is stored under both PREV_FILENAME and PREVFILENAME; the
                        // resize branches read PREVFILENAME.
                        Session["PREV_FILENAME"] = ids[1];
                        Session["PREVFILEID"] = ids[0];
                        Session["PREVFILENAME"] = ids[1];

                        // The PDF data is cleared first, so only a PDF that passes the size check
                        // below publishes new data.
                        hdnPDFFileData.Set("PDFILEDATA", "");
                        switch (doctype)
                        {
                            case ViewerType.PDF:
                                if (ids[1].ToUpper(Common.getculture()).EndsWith(".PDF"))
                                {
                                    btnPreviewPDF.ClientVisible = Common.FileFolderRight(ids[0], RIGHT.READ);
                                    gdviewer1.Visible = false;
                                    pdfviewer1.Visible = true;
                                    gdviewer1.dvHeight = Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - pdfHt);
                                    gdviewer1.dvWidth = Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]) - 10);
                                    // A file with no CONTAINER row for its size gets the
                                    // no-preview state.
                                    DataTable dtdocsize = objDB.cmdDataTable("SELECT FILESIZE FROM CONTAINER WHERE FILEID='" + ids[0].ToString().Replace("'", "''") + "'");
                                    if (dtdocsize.Rows.Count > 0)
                                    {
                                        double docsz = Convert.ToDouble(dtdocsize.Rows[0]["FILESIZE"].ToString());
                                        double maxpdfsz = 0;
                                        // The first connection is closed and a second one is
                                        // opened, and objDB now points to it. The finally block
                                        // closes this later object.
                                        objDB.closeConnection();
                                        objDB.Dispose();
                                        objDB = new clsSQLDBOperation(Common.GetConnStr());
                                        objDB.OpenConnection();
                                        try
                                        {
                                            // If the MAXPDFSIZEWEBPREVIEW setting cannot be read
                                            // or converted, the limit drops to 0 and the limit
                                            // panel is shown.
                                            maxpdfsz = Convert.ToDouble(objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='MAXPDFSIZEWEBPREVIEW'").ToString());
                                        }
                                        catch (Exception ex)
                                        {
                                            maxpdfsz = 0;
                                            SetNoPreview_pdf();
                                        }
                                        // The test is strict: with a limit of 2,000,000, a
                                        // FILESIZE of 2,000,000 is shown and 2,000,001 gets the
                                        // limit panel. With a limit of 0, any non-zero size gets
                                        // it.
                                        if (docsz > maxpdfsz)
                                        {
                                            SetNoPreview_pdf();
                                        }

                                        else
                                        {
                                            divnoprev.Visible = false;
                                            divmaxpdflimit.Visible = false;
                                            pdfviewer1.PDFFileID = ids[0];
                                            pdfviewer1.PDFFilePath =  ids[1];
                                            pdfviewer1.PDFHeight = Convert.ToInt32(xlsSize["xlsHeight"]) + "px";
                                            pdfviewer1.PDFWidth = Convert.ToInt32(xlsSize["xlsWidth"]) + "px";
                                            // Open-file and download are always hidden; print
                                            // depends on the READ right.
                                            pdfviewer1.ShowOpenFile = false;
                                            pdfviewer1.ShowDownload = false;
                                            pdfviewer1.ShowPrint = Common.FileFolderRight(ids[0], RIGHT.READ);

                                            // With print allowed this gives
                                            // "FALSE,FALSE,TRUE,FROMMAIN", and the stored value
                                            // becomes id, name and these flags, each followed by a
                                            // "♠" separator.
                                            string fromMain = pdfviewer1.ShowOpenFile.ToString().ToUpper() + "," + pdfviewer1.ShowDownload.ToString().ToUpper() + "," + pdfviewer1.ShowPrint.ToString().ToUpper() + ",FROMMAIN";
                                            hdnPDFFileData.Set("PDFILEDATA", pdfviewer1.PDFFileID + "♠" + pdfviewer1.PDFFilePath + "♠" + fromMain + "♠");
                                        }
                                    }
                                    else
                                        SetNoPreview();
                                }
                                else
                                {
                                    // A PDF-typed file that is not a .pdf is loaded as a memory
                                    // stream into gdviewer1, and the same stream is kept in
                                    // Session["PdfFile"].
                                    divnoprev.Visible = false;
                                    divmaxpdflimit.Visible = false;
                                    btnPreviewPDF.ClientVisible = false;
                                    gdviewer1.Visible = true;
                                    pdfviewer1.Visible = false;
                                    gdviewer1.dvHeight = Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - pdfHt);
                                    gdviewer1.dvWidth = Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]) - 10);
                                    gdviewer1.GdData = clsfs.FileMemoryStream;
                                    Session["PdfFile"] = gdviewer1.GdData;

                                }
                                // Whichever PDF branch ran, the other viewer kinds and full screen
                                // are hidden.
                                btnFullScreen.ClientVisible = false;
                                xlsviewer1.Visible = false;
                                rtfviewernew1.Visible = false;
                                dvemailreader1.Visible = false;
                                break;
                            case ViewerType.RTF:
                                // gdviewer1 is disposed before the word-processing viewer is
                                // shown, as it is in the spreadsheet and email cases.
                                gdviewer1.Dispose();
                                btnFullScreen.ClientVisible = true;
                                divnoprev.Visible = false;
                                divmaxpdflimit.Visible = false;
                                gdviewer1.Visible = false;
                                xlsviewer1.Visible = false;
                                pdfviewer1.Visible = false;
                                rtfviewernew1.Visible = true;
                                dvemailreader1.Visible = false;
                                btnPreviewPDF.ClientVisible = Common.FileFolderRight(ids[0], RIGHT.READ);
                                rtfviewernew1.Height = Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - rtfHt);
                                rtfviewernew1.Width = Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]));
                                // The upper-cased extension chooses the load format. An extension
                                // not listed here loads nothing, though the viewer is still shown
                                // and sized.
                                switch (Path.GetExtension(ids[1]).ToUpper(Common.getculture()))
                                {
                                    case ".RTF":
                                        rtfviewernew1.LoadRtfData(ids[0], clsfs.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Rtf);
                                        break;
                                    case ".DOC":
                                        rtfviewernew1.LoadRtfData(ids[0], clsfs.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Doc);
                                        break;
                                    case ".DOCX":
                                    case ".DOCM":
                                        rtfviewernew1.LoadRtfData(ids[0], clsfs.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.OpenXml);
                                        break;
                                    case ".MHT":
                                        rtfviewernew1.LoadRtfData(ids[0], clsfs.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Mht);
                                        break;
                                    case ".ODT":
                                        rtfviewernew1.LoadRtfData(ids[0], clsfs.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.OpenDocument);
                                        break;
                                    case ".TXT":
                                    case ".LOG":
                                    case ".INI":
                                    case ".SQL":
                                    case ".XML":
                                    case ".CONFIG":
                                        rtfviewernew1.LoadRtfData(ids[0], clsfs.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.PlainText);
                                        break;
                                    case ".HTM":
                                    case ".HTML":
                                        rtfviewernew1.LoadRtfData(ids[0], clsfs.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Html);
                                        break;
                                    case ".EPUB":
                                        rtfviewernew1.LoadRtfData(ids[0], clsfs.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.ePub);
                                        break;
                                }
                                // Session["PdfFile"] holds the same stream the viewer was loaded
                                // from.
                                Session["PdfFile"] = clsfs.FileMemoryStream;

                                break;
                            case ViewerType.SpreadSheet:
                                gdviewer1.Dispose();
                                btnFullScreen.ClientVisible = true;
                                gdviewer1.Visible = false;
                                pdfviewer1.Visible = false;
                                xlsviewer1.Visible = true;
                                rtfviewernew1.Visible = false;
                                divnoprev.Visible = false;
                                divmaxpdflimit.Visible = false;
                                dvemailreader1.Visible = false;
                                btnPreviewPDF.ClientVisible = Common.FileFolderRight(ids[0], RIGHT.READ);
                                xlsviewer1.Height = Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - xlsHt);
                                xlsviewer1.Width = Unit.Pixel(Convert.ToInt32(xlsSize["xlsWidth"]));
                                string fileExtType = Path.GetExtension(ids[1]).ToUpper(Common.getculture());
                                // ".XLSX" loads as OpenXml and ".XLSM" has its own format. An
                                // extension not listed here leaves the spreadsheet viewer empty.
                                switch (fileExtType)
                                {
                                    case ".XLS":
                                        xlsviewer1.LoadXLSData(ids[0], clsfs.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.Xls);
                                        break;
                                    case ".XLSX":
                                        xlsviewer1.LoadXLSData(ids[0], clsfs.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.OpenXml);
                                        break;
                                    case ".XLSM":
                                        xlsviewer1.LoadXLSData(ids[0], clsfs.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.Xlsm);
                                        break;
                                    case ".CSV":
                                        xlsviewer1.LoadXLSData(ids[0], clsfs.FileMemoryStream, DevExpress.Spreadsheet.DocumentFormat.Csv);
                                        break;
                                }
                                Session["PdfFile"] = clsfs.FileMemoryStream;

                                break;
                            case ViewerType.Email:
                                gdviewer1.Dispose();
                                gdviewer1.Visible = false;
                                pdfviewer1.Visible = false;
                                xlsviewer1.Visible = false;
                                rtfviewernew1.Visible = false;
                                dvemailreader1.Visible = true;
                                btnPreviewPDF.ClientVisible = false;
                                btnFullScreen.ClientVisible = false;
                                // Only the height is set; the reader gets the stream together with
                                // the file name.
                                dvemailreader1.Height = Unit.Pixel(Convert.ToInt32(xlsSize["xlsHeight"]) - msgHt);
                                Session["PdfFile"] = clsfs.FileMemoryStream;
                                dvemailreader1.LoadRtfData(clsfs.FileMemoryStream, ids[1]);
                                divnoprev.Visible = false;
                                divmaxpdflimit.Visible = false;
                                break;
                            case ViewerType.Unknown:
                                SetNoPreview();
                                Session["PdfFile"] = null;
                                break;
                        }
                    }
                    else
                    {
                        // The file exists, but the user has neither the READ nor the PREVIEW
                        // right, so the no-preview state is shown.
                        SetNoPreview();
                    }
                }
                else
                    SetNoPreview();

            }
            catch (Exception ex)
            {
                // Any failure is reported, and the session stream and viewer image are dropped;
                // control visibility stays as it was when the exception was thrown.
                Common.Error_Display(ex);
                Session["PdfFile"] = null;
                Session["ViewerImageMS"] = null;
            }
            finally
            {
                // This runs on every exit, including the early returns, and closes and disposes
                // whatever object objDB refers to at that point.
                if(objDB!=null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }

        /// <summary>
        /// Hides every viewer, shows the no-preview panel and clears the session stream, image, id
        /// and name. Session["doctype"] is left as it is.
        /// </summary>
        private void SetNoPreview()
        {
            try
            {
                gdviewer1.Visible = false;
                pdfviewer1.Visible = false;
                xlsviewer1.Visible = false;
                rtfviewernew1.Visible = false;
                gdviewer1.Dispose();
                divnoprev.Visible = true;
                divmaxpdflimit.Visible = false;
                dvemailreader1.Visible = false;
                Session["PdfFile"] = null;
                Session["ViewerImageMS"] = null;
                Session["PREVFILEID"] = null;
                Session["PREVFILENAME"] = null;
                btnPreviewPDF.ClientVisible = false;
                btnFullScreen.ClientVisible = false;
                // UPMainPreview.Update is called last, after all visibility and session changes
                // are made.
                UPMainPreview.Update();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Shows the size-limit panel in place of the no-preview panel and clears the stored id and
        /// name. Unlike SetNoPreview, it changes neither pdfviewer1's visibility nor
        /// Session["PdfFile"].
        /// </summary>
        private void SetNoPreview_pdf()
        {
            try
            {
                gdviewer1.Visible = false;
                xlsviewer1.Visible = false;
                rtfviewernew1.Visible = false;
                divnoprev.Visible = false;
                divmaxpdflimit.Visible = true;
                dvemailreader1.Visible = false;
                Session["PREVFILEID"] = null;
                Session["PREVFILENAME"] = null;
                btnPreviewPDF.ClientVisible = false;
                btnFullScreen.ClientVisible = false;
                UPMainPreview.Update();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        /// <summary>
        /// Disposes and removes every existing entry before adding the new one, so after a call
        /// that does not fail the table holds only the given id. A value that is not a
        /// clsFileStream makes the cast throw, and the new entry is then not added.
        /// </summary>
        private void AddHashTable(String id, Object obj)
        {
            try
            {
                // The loop runs over a copy because removing keys from a Hashtable while
                // enumerating that same table throws.
                foreach (DictionaryEntry de in new Hashtable(htTabCollection))
                {
                    ((clsFileStream)htTabCollection[de.Key.ToString()]).Dispose();
                    RemoveHashTable(de.Key.ToString());
                }
                // The loop has already removed every key, so this check only matters if an entry
                // under the same id was added during the loop.
                if (!htTabCollection.ContainsKey(id))
                {
                    htTabCollection.Add(id, obj);
                }
            }
            catch (Exception ex)
            { Common.Error_Display(ex); }
        }
        /// <summary>
        /// An id that is not in the table is ignored.
        /// </summary>
        private void RemoveHashTable(String id)
        {
            try
            {
                if (htTabCollection.ContainsKey(id))
                {
                    htTabCollection.Remove(id);
                }
            }
            catch (Exception ex)
            { Common.Error_Display(ex); }
        }


        /// <summary>
        /// For every visible row that is not a group row, builds "INSTANCEID|STEPID|DOCIDS", such
        /// as "57|3|FL123", and sends the list to the client as cp_wfvalues.
        /// </summary>
        protected void GrdWrkFlowMaster_DataBound(object sender, EventArgs e)
        {
            try
            {
                ASPxGridView grdwfmaster = sender as ASPxGridView;
                List<string> wfvalues = new List<string>();
                for (int i = 0; i < grdwfmaster.VisibleRowCount; i++)
                {
                    if (!grdwfmaster.IsGroupRow(i))
                    {
                        object[] wfrowvalue = grdwfmaster.GetRowValues(i, new string[] { "INSTANCEID", "STEPID", "DOCIDS" }) as object[];
                        string wfrowvaluesingle = wfrowvalue[0].ToString() + "|" + wfrowvalue[1].ToString() + "|" + wfrowvalue[2].ToString();
                        wfvalues.Add(wfrowvaluesingle);
                    }
                }
                try
                { 
                // With no data rows the list is empty and cp_wfvalues is neither replaced nor
                // removed, so any earlier value stays.
                if (wfvalues.Count > 0)
                {
                        // The old entry is removed first so that Add does not meet a key that is
                        // already present.
                        if (grdwfmaster.JSProperties.ContainsKey("cp_wfvalues"))
                        {
                            grdwfmaster.JSProperties.Remove("cp_wfvalues");
                        }
                        
                        grdwfmaster.JSProperties.Add("cp_wfvalues", wfvalues);
                }
                }
                catch(Exception ex1)
                {

                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }


        /// <summary>
        /// A parameter starting with "REFRESHGRID" refills the grid for the focused tree node. Any
        /// other parameter is read as a row key, and that row is rebound, selected, focused, paged
        /// to, scrolled to and given its menu.
        /// </summary>
        protected void GrdWrkFlowMaster_CustomCallback(object sender, ASPxGridViewCustomCallbackEventArgs e)
        {
            try
            {
                if (e.Parameters.StartsWith("REFRESHGRID"))
                {
                    using (clsWorkflow objwf = new clsWorkflow())
                    {
                        // Only the three listed keys refill the grid; any other focused key leaves
                        // it as it is.
                        switch (TreeMain.FocusedNode.Key.ToString())
                        {
                            case "WFLOWATM":
                                objwf.fillWorkFlow(GrdWrkFlowMaster, clsWorkflow.WFFillMode.AssignedToMe);
                                break;

                            case "WFLOWPBM":
                                objwf.fillWorkFlow(GrdWrkFlowMaster, clsWorkflow.WFFillMode.ParticipatedByMe);
                                break;
                            case "WFLOWMW":
                                objwf.fillWorkFlow(GrdWrkFlowMaster, clsWorkflow.WFFillMode.ManagingAndWatching);
                                break;
                        }
                    }
                }
                else
                {
                    GrdWrkFlowMaster.DataBind();
                    // A non-numeric parameter makes Convert.ToInt32 throw, and the catch below
                    // reports it.
                    int index = GrdWrkFlowMaster.FindVisibleIndexByKeyValue(Convert.ToInt32(e.Parameters));
                    GrdWrkFlowMaster.Selection.UnselectAll();
                    GrdWrkFlowMaster.Selection.SelectRow(index);
                    GrdWrkFlowMaster.FocusedRowIndex = index;
                    // The page is the zero-based index divided by the page size: row 23 with 10
                    // rows a page lands on page 2, the third page.
                    GrdWrkFlowMaster.PageIndex = index / GrdWrkFlowMaster.SettingsPager.PageSize;
                    GrdWrkFlowMaster.ScrollToVisibleIndexOnClient = index;
                    WorkflowGridMenu(GrdWrkFlowMaster.GetRowValues(index, "STEPID").ToString(), TreeMain.FocusedNode.Key.ToString());   // the row's context menu (its right-click)
                }
                // UPMainTabs.Update runs after both the refill and the row-focus paths.
                UPMainTabs.Update();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
