/*
 * Sends a stored document to the browser as a PDF download. The file ID and name come from the FID
 * and FNAME query values, or, when FID is absent, from a SIGNREQUEST_TEMPTABLE row matched by
 * TOKENID plus a CONTAINER lookup. The blob is read from FILEVERSION for 15-character IDs and from
 * CONTAINER otherwise. The file extension picks the converter: DevExpress RichEdit for text
 * documents, a DevExpress Workbook for spreadsheets, or GdPicture for the PDF viewer type. The
 * converter fills a memory stream that is written to the response with an attachment header, and
 * any exception closes the connection and goes to Common.Error_Display.
 */
using System;
using System.Linq;
using System.Text;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Data;
using System.IO;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports;
using DevExpress.XtraReports.UI;
using DevExpress.XtraRichEdit.Export;
using DevExpress.XtraRichEdit;
using DevExpress.XtraCharts;
using DevExpress.Spreadsheet;
using HiQPdf;
using DBOperation;
using System.IO.Compression;
using JalraVex;
using DevExpress.Web.ASPxSpreadsheet;
using System.Security.Principal;
using System.Security.AccessControl;
using GdPicture10;
using System.Drawing.Printing;
namespace EvlaVia
{
    public partial class pdfblobconverted : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // Declared outside the try so that the catch can close the connection.
            clsSQLDBOperation db = null;
            try
            {

                db = new clsSQLDBOperation(Common.GetConnStr());
                db.OpenConnection();
                string FILEID = "";
                string FileName = "";
                DataTable dt;

                if (string.IsNullOrEmpty(Request["FID"]))
                {
                    // With neither FID nor TOKENID, FILEID stays empty, no row is found below, and
                    // reading row 0 throws into the catch.
                    if (!string.IsNullOrEmpty(Request["TOKENID"]))
                    {
                        using (DataTable dtSign = db.cmdDataTable("SELECT [TOKEN],[MODE],[FILEIDS],[USERID],[RCPTEMAIL],[RCPTNAME],[RCPTCOLOR],[FILENAMES] FROM [SIGNREQUEST_TEMPTABLE] WHERE TOKEN='" + Request["TOKENID"].ToString().Replace("'", "''") + "'"))
                        {
                            if (dtSign.Rows.Count > 0)
                            {
                                // The whole FILEIDS value is used as one file ID, both here and
                                // for the blob query below.
                                FILEID = dtSign.Rows[0]["FILEIDS"].ToString();
                                FileName = db.cmdExecuteScalar("SELECT FILENAME FROM CONTAINER WHERE FILEID='" + FILEID.Replace("'", "''") + "'", false).ToString();
                            }
                        }
                    }


                }
                else
                {
                    FILEID = Request["FID"].Trim();
                    FileName = Request["FNAME"].Trim();
                }

                // A 15-character ID addresses a file version, and its first 10 characters join to
                // CONTAINER.FILEID. For example, "ABCDEFGHIJ12345" matches the container row
                // "ABCDEFGHIJ". Any other length reads the current blob from CONTAINER and
                // excludes rows whose DOCUMENTTYPE is '1'.
                if (FILEID.Length == 15)
                {
                    dt = db.cmdDataTable("SELECT F.DOCUMENT , C.FILENAME FROM FILEVERSION F, CONTAINER C WHERE SUBSTRING(F.FILEID,1,10)=C.FILEID AND F.FILEID='" + FILEID.Substring(0, 15).Replace("'", "''") + "'");                    
                }
                else
                {
                    dt = db.cmdDataTable("SELECT FILENAME,DOCUMENT FROM CONTAINER WHERE FILEID='" + FILEID.Replace("'", "''") + "' AND DOCUMENTTYPE <> '1'");
                }

                // The viewer type depends only on FileName's extension, so the FNAME value or the
                // container name must carry the extension of the stored document.
                ViewerType viewertype = Common.CanOpenbyDevExpress(Path.GetExtension(FileName));

                MemoryStream pdfdoc = new MemoryStream();

                MemoryStream docByte = new MemoryStream();
                byte[] buffer = null;
                // Row 0 is read without checking the row count, so an ID with no match throws
                // here. The blob is copied into a stream and rewound so that the loaders start
                // reading at its beginning.
                buffer = (byte[])dt.Rows[0]["DOCUMENT"];
                docByte.Write(buffer, 0, buffer.Length);
                docByte.Seek(0, SeekOrigin.Begin);

                if (viewertype == ViewerType.RTF)
                {
                    RichEditDocumentServer srv1 = new RichEditDocumentServer();
                    // An extension missing from this list loads nothing, so the server's initial
                    // empty document is what gets exported.
                    switch (Path.GetExtension(FileName).ToUpper(Common.getculture()))
                    {
                        case ".RTF":
                            srv1.LoadDocument(docByte, DevExpress.XtraRichEdit.DocumentFormat.Rtf);
                            break;
                        case ".DOC":
                            srv1.LoadDocument(docByte, DevExpress.XtraRichEdit.DocumentFormat.Doc);
                            break;
                        case ".DOCX":
                            srv1.LoadDocument(docByte, DevExpress.XtraRichEdit.DocumentFormat.OpenXml);
                            break;
                        case ".DOCM":
                            srv1.LoadDocument(docByte, DevExpress.XtraRichEdit.DocumentFormat.OpenXml);
                            break;
                        case ".MHT":
                            srv1.LoadDocument(docByte, DevExpress.XtraRichEdit.DocumentFormat.Mht);
                            break;
                        case ".ODT":
                            srv1.LoadDocument(docByte, DevExpress.XtraRichEdit.DocumentFormat.OpenDocument);
                            break;
                        case ".EPUB":
                            srv1.LoadDocument(docByte, DevExpress.XtraRichEdit.DocumentFormat.ePub);
                            break;
                        case ".TXT":
                        case ".LOG":
                        case ".INI":
                        case ".SQL":
                        case ".XML":
                        case ".CONFIG":
                            srv1.LoadDocument(docByte, DevExpress.XtraRichEdit.DocumentFormat.PlainText);
                            break;
                        case ".HTM":
                        case ".HTML":
                            srv1.LoadDocument(docByte, DevExpress.XtraRichEdit.DocumentFormat.Html);
                            break;
                        default:
                            break;
                    }
                    // The PDF is written into pdfdoc, which is sent after all the branches. A
                    // viewer type other than these three leaves pdfdoc empty, and the response
                    // then has no content.
                    srv1.ExportToPdf(pdfdoc);
                    srv1.Dispose();
                }
                else if (viewertype == ViewerType.SpreadSheet)
                {
                    Workbook wb = new Workbook();
                    string ext = Path.GetExtension(FileName).ToUpper(Common.getculture());
                    switch (ext)
                    {
                        case ".XLS":
                            wb.LoadDocument(docByte, DevExpress.Spreadsheet.DocumentFormat.Xls);
                            break;
                        case ".XLSX":
                            wb.LoadDocument(docByte, DevExpress.Spreadsheet.DocumentFormat.OpenXml);
                            break;
                        case ".XLSM":
                            wb.LoadDocument(docByte, DevExpress.Spreadsheet.DocumentFormat.Xlsm);
                            break;
                        case ".CSV":
                            wb.LoadDocument(docByte, DevExpress.Spreadsheet.DocumentFormat.Csv);
                            break;
                        default:
                            break;
                    }
                    wb.ExportToPdf(pdfdoc);
                    wb.Dispose();
                }
                else if (viewertype == ViewerType.PDF)
                {
                    GdPictureImaging oGdPictureImaging = new GdPictureImaging();

                    // The document is loaded as a GdPicture image. The returned integer handle is
                    // used for saving and is then released.
                    int imgId = oGdPictureImaging.CreateGdPictureImageFromStream(docByte);

                    oGdPictureImaging.SaveAsPDF(imgId, pdfdoc, false, "", "", "", "", "Melranex");
                    oGdPictureImaging.ReleaseGdPictureImage(imgId);
                    oGdPictureImaging.Dispose();
                }
                // The connection is closed before any output is written, since nothing below uses
                // it.
                db.closeConnection();

                Response.Clear();
                // With buffering off, bytes go to the client as they are written rather than being
                // held until the page ends.
                Response.Buffer = false;
                // The download name is the original base name with ".pdf" added. UrlEncode turns
                // spaces into '+' and the final Replace turns them back, so "Q1 report.docx" is
                // sent as "Q1 report.pdf".
                Response.AddHeader("content-disposition", string.Format("attachment;filename=\"{0}\"", HttpUtility.UrlEncode((Path.GetFileNameWithoutExtension(FileName) + ".pdf").Replace("#", "%23")),Encoding.GetEncoding("ISO-8859-1")).ToString().Replace('+', ' '));
                Response.Charset = "";
                Response.ContentType = Common.GetMimeType(Path.GetFileNameWithoutExtension(FileName) + ".pdf");

                byte[] rawDocument = null;
                if (dt.Rows.Count > 0)
                    rawDocument = pdfdoc.ToArray();
                dt.Dispose();
                try { Response.AddHeader("Content-Length", rawDocument.GetLength(0).ToString()); }
                catch (Exception ex) { Common.Error_Display(ex); }
                Response.OutputStream.Write(rawDocument, 0, rawDocument.GetLength(0));
                Response.Flush();
                // Ends the connection to the client right after the flush.
                Response.Close();
            }
            catch (Exception ex)
            {
                if (db != null) db.closeConnection();
                Common.Error_Display(ex);
            }
        }
    }
}
