/*
 * Shows an Outlook .msg or MIME .eml email passed in as a stream: header fields fill the labels,
 * the body goes into the HTML editor, and named attachments are written to a per-session folder
 * and listed in a data view. LoadRtfData is the entry point. It resets the previous display and
 * picks a parser by file extension. It then saves each attachment under a cleaned, non-clashing
 * name using RemoveInvalidFileNameChars and FileExistsMakeNew, and passes the saved path to
 * AddDocs. AddDocs keeps the attachment list in ViewState and rebinds the data view after every
 * row. Page_Init separately prepares a per-session folder for images inserted through the editor.
 */
using System;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using DevExpress.Web;
using DevExpress.Web.ASPxHtmlEditor;
using DevExpress.Web.ASPxTreeList;
using DevExpress.XtraRichEdit;
using DevExpress.XtraSpreadsheet;
using MsgReader.Mime.Header;
using MsgReader.Outlook;
using Image = System.Drawing.Image;

namespace EvlaVia.Controls
{
    public class dvEmailReader : System.Web.UI.UserControl
    {
        private DataTable dtAttachment = new DataTable();
        private HtmlEditorImportFormat _fileformat;
        private FileType ftype;
        protected ASPxLabel lblSubject;
        protected ASPxLabel ASPxLabel1;
        protected ASPxLabel lblFrom;
        protected ASPxLabel ASPxLabel2;
        protected ASPxLabel lblSent;
        protected ASPxLabel ASPxLabel3;
        protected ASPxLabel lblTo;
        protected ASPxLabel ASPxLabel4;
        protected ASPxLabel lblCc;
        protected ASPxLabel ASPxLabel5;
        protected ASPxDataView dvAttachment;
        protected ASPxHtmlEditor heEmail;
        protected void Page_Init(object sender, EventArgs e)
        {

            try
            {
    
                // The folder is keyed by session ID, so each session gets its own upload target
                // for the editor's insert-image dialog.
                string tempfile = Path.Combine(Server.MapPath("EmailImages"), Session.SessionID.ToString());
                if (!System.IO.Directory.Exists(tempfile))
                {
                    System.IO.Directory.CreateDirectory(tempfile);
                }
               
                heEmail.SettingsDialogs.InsertImageDialog.SettingsImageUpload.UploadFolder = tempfile;
                // Clearing the items leaves the editor with an empty right-click menu.
                heEmail.ContextMenuItems.Clear();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }
        public HtmlEditorImportFormat fileformat
        {
            get
            {
                return _fileformat;
            }
            set
            {
                _fileformat = value;
            }
        }
        /// <summary>
        /// Expects a seekable stream, because it rewinds to position 0 before parsing. Any
        /// exception is passed to Common.Error_Display instead of being thrown, so a bad file
        /// leaves whatever fields were already set.
        /// </summary>
        public void LoadRtfData(MemoryStream fStream, string FileName)
        {
            try
            {
                fStream.Seek(0, SeekOrigin.Begin);
                // The old table, the binding and the ViewState copy are all cleared, so AddDocs
                // builds a fresh table and the previous email's attachments do not carry over.
                dtAttachment.Clear();
                dtAttachment.AcceptChanges();
                dvAttachment.DataSource = null;
                dvAttachment.DataBind();
                ViewState["dtAttachment"] = null;

                lblFrom.Text = "";
                lblTo.Text = "";
                lblSent.Text = "";
                lblCc.Text = "";
                lblSubject.Text = "";

                // GetTemporaryFolder deletes and recreates the session's attachment folder, so
                // files from an earlier email are removed. On failure it returns "", and the
                // tempfile.Length > 0 tests in both attachment loops then skip saving entirely.
                string tempfile = GetTemporaryFolder();

                // The extension is uppercased with Common.getculture(), so "mail.msg" and
                // "MAIL.MSG" both select MSG.
                if (Path.GetExtension(FileName).ToUpper(Common.getculture()) == ".MSG")
                    ftype = FileType.MSG;
                else if (Path.GetExtension(FileName).ToUpper(Common.getculture()) == ".EML")
                    ftype = FileType.EML;

                switch (ftype)
                {
                    case FileType.MSG:
                       
                        var message = new Storage.Message(fStream, FileAccess.Read);
                         
                        lblFrom.Text = message.GetEmailSender(false, false);
                        lblTo.Text = message.GetEmailRecipients(RecipientType.To, false, false);
                        lblSent.Text = message.SentOn.ToString();
                        lblCc.Text = message.GetEmailRecipients(RecipientType.Cc, false, false);
                        lblSubject.Text = message.Subject;

                        string BodyHtml = message.BodyHtml;
                        bool HtmlFlag = true;

                        // A null HTML body makes the code fall back to the plain-text body below.
                        if (BodyHtml == null)
                        { HtmlFlag = false; }


                        string SaveTo = "";
                        // The loop visits each attachment; it is skipped only when tempfile is
                        // empty.
                        for (int i = 0; tempfile.Length > 0 && i <= message.Attachments.Count - 1; i++)
                        {
                            // Exact type checks separate file attachments from embedded messages.
                            // Entries of either kind with a null file name are skipped.
                            if (message.Attachments[i].GetType() == typeof(Storage.Attachment))
                            {
                                if (((Storage.Attachment)message.Attachments[i]).FileName == null)
                                    continue;
                                // For example, an attachment named "a?b.pdf" becomes "ab.pdf". If
                                // that file already exists in the folder, it is saved as
                                // "ab_2.pdf".
                                SaveTo = FileExistsMakeNew(tempfile + "\\" + RemoveInvalidFileNameChars(((Storage.Attachment)message.Attachments[i]).FileName));
                                System.IO.File.WriteAllBytes(SaveTo, ((Storage.Attachment)message.Attachments[i]).Data);
                            }
                            else if (message.Attachments[i].GetType() == typeof(Storage.Message))
                            {
                                if (((Storage.Message)message.Attachments[i]).FileName == null)
                                    continue;
                                // An embedded message is written out through its own Save method
                                // rather than as raw bytes.
                                SaveTo = FileExistsMakeNew(tempfile + "\\" + RemoveInvalidFileNameChars(((Storage.Message)message.Attachments[i]).FileName));
                                ((Storage.Message)message.Attachments[i]).Save(SaveTo);
                            }
                            AddDocs(SaveTo);
                        }

                        // The plain-text body is HTML-encoded first, then each CRLF becomes <P>,
                        // so the line breaks still show in the editor.
                        if (HtmlFlag == true)
                        { heEmail.Html = BodyHtml; }
                        else
                        { heEmail.Html = Server.HtmlEncode(message.BodyText).Replace("\r\n", "<P>"); }
                          

                        break;

                    case FileType.EML:
                        var EMLmessage = MsgReader.Mime.Message.Load(fStream);

                        // To, Cc and From are each set only when present, so a missing header
                        // leaves that label empty after the reset above.
                        if (EMLmessage.Headers != null)
                        {
                            if (EMLmessage.Headers.To != null)
                                lblTo.Text = EMLmessage.GetEmailAddresses(EMLmessage.Headers.To, false, false);
                            if (EMLmessage.Headers.Cc != null)
                                lblCc.Text = EMLmessage.GetEmailAddresses(EMLmessage.Headers.Cc, false, false);
                            if (EMLmessage.Headers.From != null)
                                lblFrom.Text = EMLmessage.Headers.From.Raw.ToString();
                        }
                        lblSent.Text = EMLmessage.Headers.DateSent.ToString();
                        lblSubject.Text = EMLmessage.Headers.Subject ?? string.Empty;
           
                        for (int i = 0; tempfile.Length > 0 && i <= EMLmessage.Attachments.Count - 1; i++)
                        {
                            // A null file name becomes "", and the length check then skips that
                            // attachment. A name made only of invalid characters is skipped the
                            // same way.
                            string EMLFileName = RemoveInvalidFileNameChars(EMLmessage.Attachments[i].FileName ?? string.Empty);
                            if (EMLFileName.Length == 0)
                                continue;
                            string EMLSaveTo = FileExistsMakeNew(tempfile + "\\" + EMLFileName);
                            EMLmessage.Attachments[i].Save(new FileInfo(EMLSaveTo));
                            AddDocs(EMLSaveTo);
                        }
                        // Bodies are decoded as UTF-8 whatever charset the message declares. HTML
                        // is preferred, then text, and otherwise the editor is emptied.
                        if (EMLmessage.HtmlBody != null)
                            heEmail.Html = System.Text.Encoding.UTF8.GetString(EMLmessage.HtmlBody.Body);
                        else if (EMLmessage.TextBody != null)
                            heEmail.Html = Server.HtmlEncode(System.Text.Encoding.UTF8.GetString(EMLmessage.TextBody.Body)).Replace("\r\n", "<P>");
                        else
                            heEmail.Html = string.Empty;


                        break;
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }
        /// <summary>
        /// Adds a trailing backslash only when it is missing, so a file name can be appended
        /// directly: "C:\t" gives "C:\t\", and "C:\t\" is returned unchanged.
        /// </summary>
        public string CheckForSlash(string line)
        {
            if (line.EndsWith("\\"))
            {
                return line;
            }
            else
            {
                return line + "\\";
            }
        }
        /// <summary>
        /// Returns the first free name without creating the file. For "C:\t\a.pdf" where that file
        /// and "a_2.pdf" both exist, the loop tries "a_2.pdf", then "a_3.pdf", and returns it.
        /// Numbering starts at 2 because the unnumbered name counts as the first.
        /// </summary>
        public string FileExistsMakeNew(string fileName)
        {

            var fileNumber = 2;


            var path = CheckForSlash(System.IO.Path.GetDirectoryName(fileName));

            var newFileName = fileName;

            while (System.IO.File.Exists(newFileName))
            {
                newFileName = path + System.IO.Path.GetFileNameWithoutExtension(fileName) + "_" + fileNumber + System.IO.Path.GetExtension(fileName);
                fileNumber++;
            }

            return newFileName;
        }
        public string RemoveInvalidFileNameChars(string fileName)
        {
            // Removes every character that Path.GetInvalidFileNameChars lists, one character at a
            // time. An empty input comes back empty.
            return System.IO.Path.GetInvalidFileNameChars().Aggregate(fileName, (current, c) => current.Replace(c.ToString(CultureInfo.InvariantCulture), string.Empty));
        }
        /// <summary>
        /// The table lives in ViewState, so the list survives postbacks. The first call, after
        /// LoadRtfData has cleared ViewState, creates the three columns.
        /// </summary>
        private void AddDocs(string Filename)
        {
            try
            {
                DataTable dt = new DataTable();
                DataRow newRow;
                if (ViewState["dtAttachment"] == null)
                {
                    dt.Columns.Add("ICON", Type.GetType("System.String"));
                    dt.Columns.Add("ATTACHMENTNAME", Type.GetType("System.String"));
                    dt.Columns.Add("FILENAMEPATH", Type.GetType("System.String"));
                }
                else
                {
                    dt = (DataTable)ViewState["dtAttachment"];
                }
                string ExtensionOnly = null;
                string file = null;
                ExtensionOnly = Path.GetExtension(Filename).Replace(".", "");
                // Hands the saved file to UploadingUtils.RemoveFileWithDelay with a delay argument
                // of 60.
                UploadingUtils.RemoveFileWithDelay(Path.GetFileName(Filename), Filename, 60);
                // Looks for an icon named after the extension: "pdf" uses images\Folder\pdf.png if
                // it exists, otherwise images\Folder\others.png.
                if (File.Exists(Server.MapPath("images\\Folder\\" + ExtensionOnly + ".png")))
                {
                    file = string.Format("images\\Folder\\{0}.png", ExtensionOnly);
                }
                else
                {
                    file = @"images\Folder\others.png";
                }
                newRow = dt.NewRow();
                newRow["ICON"] = file;
                newRow["ATTACHMENTNAME"] = System.IO.Path.GetFileName(Filename);
                // The stored path holds ♠ in place of every backslash. Using the value as a file
                // path again requires replacing ♠ with \.
                newRow["FILENAMEPATH"] = Filename.Replace(@"\", "♠");
                dt.Rows.Add(newRow);
                // The data view is rebound after each added row, so it always shows the whole
                // table.
                dvAttachment.DataSource = dt;
                dvAttachment.DataBind();
                ViewState["dtAttachment"] = dt;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);

            }


        }
        private enum FileType
        {
            MSG = 0,
            EML = 1,
        }
        /// <summary>
        /// Gives a clean per-session folder under Upload\Attachment, deleting any existing one
        /// along with its contents. It returns "" on error after reporting it.
        /// </summary>
        private string GetTemporaryFolder()
        {
            try
            {          
                string outputDir = Path.Combine(Server.MapPath("Upload"), "Attachment");             
                outputDir = Path.Combine(outputDir, Session.SessionID.ToString());
                if (Directory.Exists(outputDir))
                {
                    Directory.Delete(outputDir,true);
                }
                Directory.CreateDirectory(outputDir);
                return outputDir;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return ""; 
            }
        }
        /// <summary>
        /// Write-only. Negative heights are ignored, and other values go straight to the HTML
        /// editor.
        /// </summary>
        public System.Web.UI.WebControls.Unit Height
        {
            set
            {
                if (value.Value >= 0)
                {
                    heEmail.Height = value;

                }
            }
        }

        protected void dvAttachment_Init(object sender, EventArgs e)
        {
            // A single space makes an empty attachment list show as blank instead of showing the
            // control's default empty-data text.
            dvAttachment.EmptyDataText = " ";
        }
    }
}
