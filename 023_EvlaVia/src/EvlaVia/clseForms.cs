using System;
using System.IO;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Web;
using System.Drawing;
using System.Drawing.Imaging;
using DevExpress.XtraRichEdit;
using DevExpress.XtraRichEdit.API.Native;
using DevExpress.Spreadsheet;
using DevExpress.Pdf;
using DocumentFormat = DevExpress.XtraRichEdit.DocumentFormat;
using SearchOptions = DevExpress.XtraRichEdit.API.Native.SearchOptions;
using Shape = DevExpress.XtraRichEdit.API.Native.Shape;
using ShapeCollection = DevExpress.XtraRichEdit.API.Native.ShapeCollection;

namespace EvlaVia
{
    public class clseForms
    {
        public string FormName;
        public string GeneralTabDescription;
        public string EntryIDPrefix;
        public string EntryIDNumber;
        public string GeneralTabCategory;
        public string SubmitIsConfirm;
        public string SubmitConfText;
        public string VisibilityList;
        public string PublicLink;
        public string HtmlLinkCode;
        public string HtmlButtonCode;
        public string JSCode;
        public string ToField;
        public string BCCField;
        public string Subject;
        public string EmailBody;
        public string TemplateFileName;
        public string SaveLocation;
        public string SaveFileName;
        public string ConvertToPDF;
        public string AssignedProfileID;
        public bool SubmitReviewConf;
        public bool SubmitIsAssignWF;
        public bool SubmitIsDocStatus;
        public bool EmailNotification;
        public bool IncludeFormData;
        public bool DVNotification;
        public bool IncludeAttachment;
        public bool AppendFiles;
        public bool IncludeEmSubData;
        public bool IsFolderExist;
        /// <summary>
        /// Chooses the build path in CreateDocument. 1 renders the submitted values as an HTML
        /// table and turns it into PDF, 0 fills the stored template, and 2 stores the uploaded
        /// files. InsertFile checks it again: only 0 lets InsertFile convert to PDF, and only 1
        /// tries the external thumbnail helper first.
        /// </summary>
        public int CustomPDF;
        public int SubmitDocFlagID;
        public string UserName;
        public string UserEmail;
        public string UserFullName;
        /// <summary>
        /// The counter value stored in the database before this submission. GenerateEntryID adds
        /// EntryIDIncr to it to make the next custom ID, and then writes the new value back.
        /// </summary>
        public int CurrentEntryCounter;
        /// <summary>
        /// The step added to the stored counter for each submission. CreateDocument reads a blank
        /// database value as 0, and when prefix and start number are also blank, no custom ID is
        /// made.
        /// </summary>
        public int EntryIDIncr;
        /// <summary>
        /// The form ID from the last CreateDocument call. GenerateEntryID uses it as the key of its
        /// counter updates, and CreateNotification uses it as the REFID of every notification it
        /// adds.
        /// </summary>
        private string eFormID;
        private bool IsCreateDoc;
        /// <summary>
        /// Set from ISASSIGNPROFILE. When it is true, the form's profile ID, property IDs and
        /// filled-in property values are loaded for InsertFile and AssignProfileToFolder. When it
        /// is false, strAsgProfileID is cleared and InsertFile looks up the folder's default
        /// profile instead.
        /// </summary>
        private bool IsAssignProfile;
        /// <summary>
        /// When it is true, a folder that did not exist before this submission also gets the form's
        /// profile and property values through AssignProfileToFolder.
        /// </summary>
        private bool IsAssignProToFLD;
        public bool IsConvertToPDF;
        /// <summary>
        /// Server-side names of the uploaded files in the application's Upload folder. Each index
        /// lines up with the caption at the same index in the uploadControlName list passed to
        /// CreateDocument, which DrawImage and the Word append step draw above each image.
        /// </summary>
        public ArrayList upFiles;

        public string GeneralCategoryTheme = string.Empty;


        public string SubmitAssignWF = string.Empty;
        public string ManagerList = String.Empty;
        public string QRCode = String.Empty;
        public string DVUsers = String.Empty;
        public string AssignedProValue = String.Empty;
        /// <summary>
        /// Submission number. It is parsed as an integer by the PDF heading, by the task email and
        /// by both UpdateDateAndTime overloads, so it has to hold digits before any of them run.
        /// </summary>
        public string InstanceID = "";
        /// <summary>
        /// Comma-separated property IDs from the form settings. InsertFile passes them as
        /// PROPERTYIDS, and AssignProfileToFolder passes them with ♠ separators.
        /// </summary>
        public string assignedProIDs = "";
        /// <summary>
        /// Property values after placeholder filling and with ♦ turned into commas. InsertFile
        /// sends them as PROPERTYVALS and also uses their length as the parameter size.
        /// </summary>
        public string assignedProValues = "";
        public string designerName = "";
        /// <summary>
        /// The submitted controls kept by CreateDocument. Every placeholder and report method looks
        /// rows up in it by ID, CONTROL, HEADER, TEXT and VALUE, so it must be set before any of
        /// them is called.
        /// </summary>
        DataTable dtControl;
        /// <summary>
        /// Working bytes of the document being built. Each step replaces the whole array, and
        /// InsertFile stores whatever it holds when called, so in CreateDocument the last
        /// assignment before each InsertFile call decides what gets saved.
        /// </summary>
        byte[] FileContent = new byte[1024];
        string ConString = Common.GetConnStr();
        /// <summary>
        /// A fixed en-US culture used for ToUpper on extensions and control types. This keeps
        /// comparisons such as "JPG" or "SIGNATURE" from changing with the server's current
        /// culture.
        /// </summary>
        public CultureInfo cl = new CultureInfo("en-US", true);
        /// <summary>
        /// Comma-joined file IDs returned by NEWFILE, one per stored file in call order. Example:
        /// three stored files give "A,B,C". GenerateNotification hands this list to the email queue
        /// as attachments.
        /// </summary>
        public String importedFileID = "";
        /// <summary>
        /// Default Word format, replaced by CreateDocument from the template extension.
        /// ReplaceDynamicItems and InsertFile use it for every later load and save of Word bytes.
        /// </summary>
        public DocumentFormat wordFormat = DocumentFormat.OpenXml;
        /// <summary>
        /// Default spreadsheet format. CreateDocument sets it to Xls or OpenXml from the template
        /// extension, and the Excel loads and saves read it from here.
        /// </summary>
        public DevExpress.Spreadsheet.DocumentFormat excelFormat = DevExpress.Spreadsheet.DocumentFormat.OpenXml;
        /// <summary>
        /// Set by CreateDocument. When it is "FROMSHARECODES", the database calls use a fixed user
        /// ID, email senders come from server settings, and user tokens are left empty instead of
        /// using the session user.
        /// </summary>
        public String openedFrom = "";
        string DocOptions = "";
        string saveFilePathNameLocation = "";
        /// <summary>
        /// Holds the stored SAVELOCATION first, as a folder ID and a path template joined by ♠.
        /// CreateDynamicFolder then replaces it with the resolved folder ID, which InsertFile and
        /// GetProfileID use.
        /// </summary>
        string saveFilePathIDLocation = "";
        /// <summary>
        /// Template extension without the dot, such as "docx". It chooses DocType in
        /// CreateDocument, and the no-conversion path appends it to the saved name.
        /// </summary>
        string fileExtension = "";
        /// <summary>
        /// Profile ID that InsertFile sends as PROFILEID. When it is empty, the first InsertFile
        /// call fills it with the folder's default profile, and later files of the same submission
        /// reuse that value.
        /// </summary>
        string strAsgProfileID = "";
        /// <summary>
        /// Save-name template from the form settings. Before each InsertFile it is filled from the
        /// submission and cleaned, so after the first pass it holds the final name.
        /// </summary>
        public string svFileName = "";
        /// <summary>
        /// The cleaned save name without extension, copied out before each InsertFile so the caller
        /// can read the name of the last stored file.
        /// </summary>
        public string outFileName = "";
        private enum DocType
        {
            WORD,
            EXCEL,
            PDF,
        }

        public clseForms()
        {

        }

        /// <summary>
        /// Create a new document
        /// </summary>
        /// <param name="eFormID"></param>
        /// <param name="dt"></param>
        /// <param name="uploadedFiles"></param>
        /// <param name="openedFrom"></param>
        /// <param name="uploadControlName"></param>
        /// <returns></returns>
        /// 
        public bool CreateDocument(String eFormID, DataTable dt, ArrayList uploadedFiles, String openedFrom, ArrayList orgFileNames, ArrayList uploadControlName)
        {
            try
            {
                // Multi-select choice values arrive joined by ♦. They are turned into comma lists
                // before anything else reads dtControl, so templates, names, summaries and emails
                // all show readable text. Example: "Red♦Blue" becomes "Red, Blue".
                DataRow[] dr = dt.Select("Control='ChoiceList'");
                if (dr.Length > 0)
                {
                    foreach (DataRow r in dr)
                    {
                        r["Text"] = r["Text"].ToString().Replace("♦", ", ");
                    }
                }
                // Commits the edits so the rows are Unchanged. generateReportTable relies on this:
                // it marks rows for deletion while looping by index, and Delete only removes rows
                // at once when they are in the Added state.
                dt.AcceptChanges();
                this.openedFrom = openedFrom;
                this.upFiles = uploadedFiles;
                this.eFormID = eFormID;
                // dtControl must be set before the profile property values are filled further
                // down, because ReplaceDynamicFieldsForProperty copies and reads it.
                dtControl = dt;
                DataSet ds = new DataSet();
                DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(ConString);
                ArrayList param = new ArrayList();
                ArrayList val = new ArrayList();
                ArrayList isinput = new ArrayList();
                ArrayList ptype = new ArrayList();
                ArrayList plength = new ArrayList();

                param.Add("EFORMID");
                val.Add(eFormID);
                isinput.Add(ParameterDirection.Input);
                ptype.Add(SqlDbType.VarChar);
                plength.Add(10);

                // The procedure returns several result sets, read by position: 0 general settings,
                // 1 submit confirmation, 2 notification settings, 3 document and assignment
                // settings, and 6 the entry counter. Tables 1 to 3 are read at row 0 with no row
                // check, so each must return a row whenever table 0 does.
                dbo.storeProcedureDataset("WEBEFORM_GETEFORMDATA", ref ds, param, val, "Test", isinput);

                // When the form ID has no settings row, nothing is built or sent, and the method
                // still returns true.
                if (ds.Tables[0].Rows.Count > 0)
                {
                    FormName = Convert.ToString(ds.Tables[0].Rows[0]["NAME"]);
                    designerName = Convert.ToString(ds.Tables[0].Rows[0]["EFORMNAME"]);
                    GeneralTabDescription = Convert.ToString(ds.Tables[0].Rows[0]["DESCRIPTION"]);
                    EntryIDPrefix = Convert.ToString(ds.Tables[0].Rows[0]["EID_PREFIX"]);
                    EntryIDNumber = Convert.ToString(ds.Tables[0].Rows[0]["EID_STARTNO"]);
                    // A blank EID_INCRNO is read as 0, because Convert.ToInt32 cannot parse an
                    // empty string.
                    EntryIDIncr = Convert.ToInt32(ds.Tables[0].Rows[0]["EID_INCRNO"].ToString() == "" ? 0 : ds.Tables[0].Rows[0]["EID_INCRNO"]);
                    GeneralTabCategory = Convert.ToString(ds.Tables[0].Rows[0]["CATEGORYNAME"]);

                    // Table 6 holds the current counter. Without a row there, EntryID stays null,
                    // and the PDF heading and the task email leave out the custom ID line.
                    if (ds.Tables[6].Rows.Count > 0)
                    {
                        CurrentEntryCounter = Convert.ToInt32(ds.Tables[6].Rows[0]["CURRENTCOUNTERVALUE"]);
                        if (EntryIDPrefix != "" || EntryIDNumber != "" || EntryIDIncr != 0)
                        {
                            // GenerateEntryID also writes the new counter back, so each submission
                            // that gets here uses up one step. Example: prefix "INV-", start
                            // "0007", step 1 and counter 7 give counter 8, padded to four digits,
                            // which is "INV-0008".
                            EntryID = GenerateEntryID(EntryIDPrefix, EntryIDNumber, EntryIDIncr, CurrentEntryCounter);
                        }
                    }

                    // An empty database value is swapped for false before Convert.ToBoolean, which
                    // would throw on an empty string. Every flag read below follows the same
                    // pattern.
                    IsCreateDoc = Convert.ToBoolean(ds.Tables[3].Rows[0]["ISCREATEDOC"].ToString() != "" ? ds.Tables[3].Rows[0]["ISCREATEDOC"] : false);
                    if (IsCreateDoc)
                    {
                        // These columns are read only when a document is to be made. FILECONTENT
                        // is cast straight to byte[], so the template bytes must be present
                        // whenever ISCREATEDOC is set.
                        CustomPDF = Convert.ToInt32(ds.Tables[3].Rows[0]["CUSTUMPDF"]);
                        fileExtension = Convert.ToString(ds.Tables[3].Rows[0]["FILEEXTENSION"]);
                        FileContent = ((byte[])(ds.Tables[3].Rows[0]["FILECONTENT"]));
                        // Still the raw ID♠path form at this point. CheckFolderExist needs that
                        // form, and CreateDynamicFolder replaces it further down.
                        saveFilePathIDLocation = Convert.ToString(ds.Tables[3].Rows[0]["SAVELOCATION"]);
                        svFileName = Convert.ToString(ds.Tables[3].Rows[0]["SAVEFILENAME"]);
                        IsConvertToPDF = Convert.ToBoolean(ds.Tables[3].Rows[0]["CONVERTTOPDF"]);
                        AppendFiles = Convert.ToBoolean(ds.Tables[3].Rows[0]["APPENDFILES"]);
                    }

                    SubmitIsAssignWF = Convert.ToBoolean(ds.Tables[3].Rows[0]["ISASSIGNWF"].ToString() != "" ? ds.Tables[3].Rows[0]["ISASSIGNWF"] : false);
                    if (SubmitIsAssignWF)
                    {
                        // The workflow ID is kept only when the workflow option is on. InsertFile
                        // sends it as WFID unless a File control in the submission has a value.
                        SubmitAssignWF = Convert.ToString(ds.Tables[3].Rows[0]["ASSIGNEDWFID"]);
                    }
                    SubmitIsDocStatus = Convert.ToBoolean(ds.Tables[3].Rows[0]["ISDOCSTATUS"].ToString() != "" ? ds.Tables[3].Rows[0]["ISDOCSTATUS"] : false);
                    if (SubmitIsDocStatus)
                    {
                        // InsertFile sends this flag ID as FLAGID. When it stays 0, a DB null is
                        // sent instead.
                        SubmitDocFlagID = Convert.ToInt32(ds.Tables[3].Rows[0]["DOCFLAGID"]);
                    }
                    IsAssignProfile = Convert.ToBoolean(ds.Tables[3].Rows[0]["ISASSIGNPROFILE"].ToString() != "" ? ds.Tables[3].Rows[0]["ISASSIGNPROFILE"] : false);
                    if (IsAssignProfile)
                    {
                        // The form's own profile and property settings. Property values can hold
                        // {{Header - ID}} placeholders, which are filled on the next lines.
                        strAsgProfileID = Convert.ToString(ds.Tables[3].Rows[0]["ASSIGNEDPROFILEID"]);
                        assignedProIDs = Convert.ToString(ds.Tables[3].Rows[0]["ASSIGNEDPROIDS"]);
                        assignedProValues = Convert.ToString(ds.Tables[3].Rows[0]["ASSIGNPROVALUES"]);
                        if (assignedProValues != "")
                        {
                            // Fills the placeholders from the submitted fields, then turns the ♦
                            // separators into commas. This needs dtControl, which was set above.
                            assignedProValues = ReplaceDynamicFieldsForProperty(assignedProValues);
                            assignedProValues = assignedProValues.Replace('♦', ',');
                        }
                    }
                    else
                    {
                        // With no assigned profile, InsertFile looks up the folder's default
                        // profile instead.
                        strAsgProfileID = "";
                    }

                    // Used after the folder is resolved: only a folder that did not exist before
                    // gets the profile.
                    IsAssignProToFLD = Convert.ToBoolean(ds.Tables[3].Rows[0]["ISASSIGNPROTOFLD"].ToString() != "" ? ds.Tables[3].Rows[0]["ISASSIGNPROTOFLD"] : false);

                    DVNotification = Convert.ToBoolean(ds.Tables[2].Rows[0]["DVNOTIFICATION"].ToString() != "" ? ds.Tables[2].Rows[0]["DVNOTIFICATION"] : false);
                    if (DVNotification)
                    {
                        DVUsers = Convert.ToString(ds.Tables[2].Rows[0]["DVUSERS"]);
                        // The stored DVUSERS setting goes through the database function
                        // WF_GETUSERIDS, with single quotes doubled, and its result replaces the
                        // setting. GenerateNotification later splits that result on commas into
                        // user IDs.
                        DVUsers = Convert.ToString(dbo.cmdExecuteScalar("SELECT DBO.WF_GETUSERIDS('" + DVUsers.Replace("'", "''") + "',NULL,NULL)",false));

                        // IncludeFormData is read only when DV notification is on. Otherwise it
                        // keeps its default of false, and the task email has no field table.
                        if (ds.Tables[2].Rows[0]["INCLUDEFORMDATA"].ToString() != "")
                        {
                            IncludeFormData = Convert.ToBoolean(ds.Tables[2].Rows[0]["INCLUDEFORMDATA"]);
                        }
                    }
                    // Email settings are loaded only when mail notification is on.
                    // GenerateNotification fills placeholders in To, BCC, subject and body later,
                    // not here.
                    EmailNotification = Convert.ToBoolean(ds.Tables[2].Rows[0]["MAILNOTIFICATION"].ToString() != "" ? ds.Tables[2].Rows[0]["MAILNOTIFICATION"] : false);
                    if (EmailNotification)
                    {
                        ToField = Convert.ToString(ds.Tables[2].Rows[0]["TOFIELD"]);
                        BCCField = Convert.ToString(ds.Tables[2].Rows[0]["BCCFIELD"]);
                        Subject = Convert.ToString(ds.Tables[2].Rows[0]["SUBJECT"]);
                        EmailBody = Convert.ToString(ds.Tables[2].Rows[0]["BODY"]);
                        IncludeAttachment = Convert.ToBoolean(ds.Tables[2].Rows[0]["INCLUDEATTACHMENT"]);
                        IncludeEmSubData = Convert.ToBoolean(ds.Tables[2].Rows[0]["INCLUDEFORMDATAINMAIL"]);
                    }

                    // An empty ISCONF_MSGORURL is stored as "-1", so callers always get a value to
                    // compare.
                    SubmitIsConfirm = Convert.ToString(ds.Tables[1].Rows[0]["ISCONF_MSGORURL"]) == "" ? "-1" : ds.Tables[1].Rows[0]["ISCONF_MSGORURL"].ToString();
                    SubmitConfText = Convert.ToString(ds.Tables[1].Rows[0]["CONF_TEXT"]);
                    SubmitReviewConf = Convert.ToBoolean(ds.Tables[1].Rows[0]["REVIEWCONF"].ToString() != "" ? ds.Tables[1].Rows[0]["REVIEWCONF"] : false);
                    String DocType = "";
                    // The confirmation text can hold {{ID}} placeholders and date tokens, which
                    // are filled from this submission.
                    SubmitConfText = ReplaceDynamicFields(SubmitConfText);
                    if (IsCreateDoc)
                    {
                        // The template extension picks the DevExpress format that every later load
                        // and save of FileContent uses. An unknown extension leaves DocType empty,
                        // and ReplaceDynamicItems then returns the bytes unchanged.
                        if (fileExtension.ToString().ToUpper(cl) == "DOC" || fileExtension.ToString().ToUpper(cl) == "DOCX")
                        {
                            DocType = "WORD";
                            if (fileExtension.ToString().ToUpper(cl) == "DOC") { wordFormat = DocumentFormat.Doc; }
                            else if (fileExtension.ToString().ToUpper(cl) == "DOCX") { wordFormat = DocumentFormat.OpenXml; }
                        }

                        else if (fileExtension.ToString().ToUpper(cl) == "XLS" || fileExtension.ToString().ToUpper(cl) == "XLSX")
                        {
                            DocType = "EXCEL";
                            if (fileExtension.ToString().ToUpper(cl) == "XLS") { excelFormat = DevExpress.Spreadsheet.DocumentFormat.Xls; }
                            else if (fileExtension.ToString().ToUpper(cl) == "XLSX") { excelFormat = DevExpress.Spreadsheet.DocumentFormat.OpenXml; }
                        }
                        else if (fileExtension.ToString().ToUpper(cl) == "PDF")
                        {
                            DocType = "PDF";
                        }
                        // Must run before CreateDynamicFolder, because CheckFolderExist splits the
                        // ID♠path form, and CreateDynamicFolder replaces the value with a plain
                        // folder ID.
                        IsFolderExist = CheckFolderExist(saveFilePathIDLocation);
                        // An empty result means folder resolution failed. The method then returns
                        // false before storing any file or sending any notification.
                        saveFilePathIDLocation = CreateDynamicFolder(saveFilePathIDLocation);
                        if (saveFilePathIDLocation == "")
                            return false;

                        // The profile is put only on a folder that did not exist before this
                        // submission, so an existing folder's properties are not overwritten.
                        if (IsAssignProToFLD && !IsFolderExist)
                        {
                            AssignProfileToFolder(saveFilePathIDLocation);
                            
                        }

                        //generate the pdf file
                        if (CustomPDF == 1)
                        {
                            // Summary mode: the rows from generateReportTable become a two-column
                            // HTML table under a heading with form name, submission number,
                            // optional custom ID and time. ConvertHtmlToPdf renders it, and the
                            // PDF bytes become FileContent.
                            RichEditDocumentServer wordDoc = new RichEditDocumentServer();
                            wordDoc.HtmlText = "";
                            // generateReportTable gets a copy because it deletes gross-total rows.
                            // dtControl stays whole for later placeholder filling and emails.
                            DataTable dt1 = generateReportTable(dtControl.Copy());
                            string tableHead = "Form: <B>" + FormName + " </B>";
                            // InstanceID is parsed as Int32 here, so a value that is not a number
                            // throws. The outer catch then returns false.
                            tableHead += "<BR/>Submission#: <B>" + Convert.ToInt32(InstanceID) + "</B>";
                            if (EntryID != null)
                            {
                                tableHead += "<BR/>Custom ID: <B>" + EntryID + "</B>";
                            }
                            // The invariant culture keeps the month name in English whatever the
                            // server culture is.
                            tableHead += "<BR/>Submitted: <B>" + DateTime.Now.ToString("MMM dd yyyy hh:mm:ss tt", CultureInfo.InvariantCulture).ToString() + "</B>";

                            tableHead += "<BR/><BR/><table cellpadding=\"5\" cellspacing=\"2\" style=\"background-color:#dddddd; max-width:800px; border-collapse: collapse; border: 1px solid black;\">";
                            for (int i = 0; i < dt1.Rows.Count; i++)
                            {
                                // Signature text is placed as an image source, attribute-encoded.
                                // generateReportTable has already HTML-encoded the text of the
                                // other plain fields.
                                if (dt1.Rows[i]["TYPE"].ToString().ToUpper(cl) == "SIGNATURE")
                                {
                                    tableHead += "<tr>";
                                    tableHead += "<td style=\"width:210px;word-wrap:break-word;background-color:#EEEEEE; border: 1px solid black;\" vertical-align: middle; >";
                                    // Only the part of the header before the first "*" is shown.
                                    // Example: "Email*" shows as "Email".
                                    tableHead += dt1.Rows[i]["HEADER"].ToString().Split('*').First();
                                    tableHead += "</td>";
                                    tableHead += "<td style=\"height:50px;word-wrap:break-word;width:490px;background-color:#FFF; border: 1px solid black;\" vertical-align: middle;>";
                                    tableHead += "<img src=\"" + HttpUtility.HtmlAttributeEncode(dt1.Rows[i]["TEXT"].ToString()) + "\" style='height:100px !important; width:55%!important;'>";
                                    tableHead += "</td>";
                                    tableHead += "</tr>";
                                }

                                else if (dt1.Rows[i]["TYPE"].ToString().ToUpper(cl) == "FORMULATABLE")
                                {
                                    // A formula table gets a header row with an empty second cell.
                                    // A following cell spanning both columns holds the table
                                    // rebuilt by CreateHTMLTableFromFormulaField.
                                    tableHead += "<tr>";
                                    tableHead += "<td style=\"width:210px;word-wrap:break-word;background-color:#EEEEEE; border: 1px solid black;\" vertical-align: middle; >";
                                    tableHead += dt1.Rows[i]["HEADER"].ToString().Split('*').First();
                                    tableHead += "</td><td></td></tr>";
                                    tableHead += "<td style=\"height:auto;\tword-wrap:break-word;width:600px;background-color:#FFF; border: 1px solid black;\" vertical-align: middle; colspan=\"2\">";
                                    tableHead += CreateHTMLTableFromFormulaField(dt1.Rows[i]["TEXT"].ToString());
                                    tableHead += "</td>";
                                    tableHead += "</tr>";
                                }
                                else
                                {
                                    tableHead += "<tr>";
                                    tableHead += "<td style=\"width:210px;word-wrap:break-word;display: inline-block;background-color:#EEEEEE; border: 1px solid black;\" vertical-align: middle; >";
                                    tableHead += dt1.Rows[i]["HEADER"].ToString().Split('*').First();
                                    tableHead += "</td>";
                                    tableHead += "<td style=\"height:auto;word-wrap:break-word;width:600px;background-color:#FFF; border: 1px solid black;\" vertical-align: middle;>";
                                    // ♦ becomes a plain comma and ♠ a comma followed by a space,
                                    // so joined lists read as text.
                                    tableHead += dt1.Rows[i]["TEXT"].ToString().Replace('♦', ',').ToString().Replace("♠", ", ").ToString();
                                    tableHead += "</td>";
                                    tableHead += "</tr>";
                                }
                            }
                            tableHead += "</table>";

                            tableHead += "<p style=\"text-align:center !important;\"><font size=\"1\"> Document Management Software by <a href=\"http://www.samplevendor.example\" target=\"_blank\" style=\"text-decoration:none;\"><span style=\"color: red;\">Sample</span><span style=\"color: black;\">Vendor</span></a></font></p><br/>";

                            MemoryStream stream = new MemoryStream();
                            ConvertHtmlToPdf PdfConvertor = new ConvertHtmlToPdf();
                            stream = PdfConvertor.converttoHTML(tableHead);
                            // The rewind comes before ToArray, and the bytes are copied out before
                            // the stream is closed.
                            stream.Seek(0, SeekOrigin.Begin);
                            FileContent = stream.ToArray();
                            stream.Close();
                            stream.Dispose();

                            // With AppendFiles, the rendered summary is loaded into a PDF
                            // processor and the uploads are added after it. Each image gets its
                            // own Letter page, and each PDF is appended whole; other file types
                            // are not added in this mode.
                            if (AppendFiles)
                            {
                                MemoryStream stream2 = new MemoryStream(FileContent);
                                stream2.Position = 0;
                                stream2.Seek(0, SeekOrigin.Begin);
                                DevExpress.Pdf.PdfDocumentProcessor pdfDocumentProcessor1 = new DevExpress.Pdf.PdfDocumentProcessor();
                                // The second argument makes the processor read the whole stream
                                // while loading, so the stream can be closed on the next lines.
                                pdfDocumentProcessor1.LoadDocument(stream2, true);

                                stream2.Close();
                                stream2.Dispose();
                                for (int i = 0; i < upFiles.Count; i++)
                                {
                                    // The extension is the text after the last dot, compared
                                    // upper-cased. Example: "scan.final.jpg" counts as JPG, and a
                                    // name with no dot is compared as a whole.
                                    if (upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "JPG" ||
                                        upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "JPEG" ||
                                        upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "PNG" ||
                                        upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "TIFF"||
                                        upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "GIF"||
                                        upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "TIF")
                                    {
                                        // The graphics object is created before the page is added.
                                        // It draws onto the last page, the one just added, at 72
                                        // units per inch on both axes.
                                        using (DevExpress.Pdf.PdfGraphics pdfGraphics1 = pdfDocumentProcessor1.CreateGraphics())
                                        {
                                            pdfDocumentProcessor1.AddNewPage(DevExpress.Pdf.PdfPaperSize.Letter);
                                            // The caption comes from uploadControlName at the same
                                            // index, so both lists must have the same order and
                                            // length.
                                            DrawImage(upFiles[i].ToString(), pdfGraphics1, uploadControlName[i].ToString());
                                            pdfGraphics1.AddToPageForeground(pdfDocumentProcessor1.Document.Pages[pdfDocumentProcessor1.Document.Pages.Count - 1], 72.0f, 72.0f);
                                        }
                                    }
                                    else if (upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "PDF")
                                    {
                                        // Uploaded PDFs are appended from the Upload folder under
                                        // the application path.
                                        pdfDocumentProcessor1.AppendDocument(HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "\\Upload\\" + upFiles[i]?.ToString()));
                                    }
                                }
                                MemoryStream streamNew = new MemoryStream();
                                // The merged PDF replaces FileContent. That is the byte array
                                // InsertFile stores.
                                pdfDocumentProcessor1.SaveDocument(streamNew);
                                FileContent = new byte[streamNew.ToArray().Length];
                                FileContent = streamNew.ToArray();

                                // The save-name template is filled from the submission, stripped
                                // of special characters and line breaks, cut to 180 characters,
                                // and replaced by the NoName resource text when empty. The same
                                // steps repeat before every save below.
                                svFileName = ReplaceDynamicFields(svFileName);
                                svFileName = GalbeRio.ModMain.RemoveSpecialChars(svFileName);
                                svFileName = svFileName.Replace("\r\n", "");
                                if (svFileName.Length > 180)
                                {
                                    svFileName = svFileName.Substring(0, 180);
                                }
                                if (svFileName == "")
                                {
                                    svFileName = Resources.Resource.NoName;
                                }
                                outFileName = svFileName;
                                // Stored with a .pdf name and docType WORD. Because CustomPDF is
                                // 1, InsertFile skips its conversion block and stores FileContent
                                // as it is.
                                InsertFile(svFileName + ".pdf", "WORD");
                                // This path sends notifications and returns here. It does not
                                // reach the GenerateNotification call at the end of the method, so
                                // notifications are not sent twice.
                                GenerateNotification();
                                streamNew.Close();
                                streamNew.Dispose();
                                return true;
                            }
                            else
                            {
                                // Without AppendFiles, the rendered summary is stored alone.
                                // Control then falls through to the GenerateNotification call at
                                // the end.
                                svFileName = ReplaceDynamicFields(svFileName);
                                svFileName = GalbeRio.ModMain.RemoveSpecialChars(svFileName);
                                svFileName = svFileName.Replace("\r\n", "");
                                if (svFileName.Length > 180)
                                {
                                    svFileName = svFileName.Substring(0, 180);
                                }
                                if (svFileName == "")
                                {
                                    svFileName = Resources.Resource.NoName;

                                }
                                outFileName = svFileName;
                                // Stored as it is for the same reason as in the AppendFiles case:
                                // with CustomPDF 1, InsertFile does not convert.
                                InsertFile(svFileName + ".pdf", "WORD");

                            }

                        }
                        //If DO Not generate custom PDF
                        else if (CustomPDF == 0)
                        {
                            // Template mode: every {{ID}} placeholder in the Word or Excel
                            // template is replaced with its submitted value first, and all steps
                            // below work on the filled bytes.
                            FileContent = ReplaceDynamicItems(FileContent, DocType);
                            if (DocType == "WORD")
                            {
                                // For Word templates with AppendFiles, each uploaded image is
                                // added after the text under a caption line. Uploaded PDFs wait
                                // for the PDF step below, and TIF is not in this list.
                                if (AppendFiles)
                                {
                                    MemoryStream stream = new MemoryStream(FileContent);
                                    stream.Position = 0;
                                    stream.Seek(0, SeekOrigin.Begin);
                                    DevExpress.XtraRichEdit.RichEditDocumentServer server1 = new DevExpress.XtraRichEdit.RichEditDocumentServer();
                                    server1.LoadDocument(stream, wordFormat);
                                    stream.Close();
                                    stream.Dispose();
                                    for (int i = 0; i < upFiles.Count; i++)
                                    {
                                        if (upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "JPG" ||
                                            upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "JPEG" ||
                                            upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "PNG" ||
                                            upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "TIFF"||
                                            upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "GIF")
                                        {
                                            System.Drawing.Image img = System.Drawing.Image.FromFile(HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "\\Upload\\" + upFiles[i]?.ToString()));
                                            // An image wider than a Letter page (in points) is
                                            // shrunk to fit Letter width and height with its
                                            // aspect ratio kept. Narrower images keep their size.
                                            if (img.Width > (int)DevExpress.Pdf.PdfPaperSize.Letter.Width)
                                            {
                                                img = ScaleImage(img, (int)DevExpress.Pdf.PdfPaperSize.Letter.Width, (int)DevExpress.Pdf.PdfPaperSize.Letter.Height);
                                            }
                                            server1.Document.AppendSingleLineText(uploadControlName[i].ToString());
                                            server1.Document.Images.Append(img);
                                        }
                                    }
                                    MemoryStream streamNew = new MemoryStream();
                                    // The document is saved in the template's own Word format, so
                                    // the next steps still see Word bytes.
                                    server1.SaveDocument(streamNew, wordFormat);
                                    FileContent = new byte[streamNew.ToArray().Length];
                                    FileContent = streamNew.ToArray();
                                    streamNew.Close();
                                    streamNew.Dispose();
                                }
                            }

                            // Name cleanup, the same as in the summary path, before deciding
                            // whether to convert.
                            svFileName = ReplaceDynamicFields(svFileName);
                            svFileName = GalbeRio.ModMain.RemoveSpecialChars(svFileName);
                            svFileName = svFileName.Replace("\r\n", "");
                            if (svFileName.Length > 180)
                            {
                                svFileName = svFileName.Substring(0, 180);
                            }
                            if (svFileName == "")
                            {
                                svFileName = Resources.Resource.NoName;
                            }
                            // With conversion on, the stored name gets .pdf. With AppendFiles, the
                            // PDF is built right here; without it, InsertFile does the conversion.
                            if (IsConvertToPDF)
                            {
                                if (AppendFiles)
                                {
                                    MemoryStream stream1 = new MemoryStream();
                                    stream1.Write(FileContent, 0, FileContent.Length);

                                    stream1.Seek(0, SeekOrigin.Begin);
                                    DevExpress.XtraRichEdit.RichEditDocumentServer wordDoc1 = new RichEditDocumentServer();
                                    DevExpress.Spreadsheet.Workbook ExlDoc = new DevExpress.Spreadsheet.Workbook();
                                    // The template extension is put back onto the name so that
                                    // Path.GetExtension can read it. An extension outside the four
                                    // cases leaves stream1 holding the filled template bytes
                                    // unchanged.
                                    string ext = Path.GetExtension(svFileName + "." + fileExtension).ToUpper(Common.getculture());
                                    switch (ext)
                                    {
                                        case ".DOC":
                                            wordDoc1.LoadDocument(stream1, DocumentFormat.Doc);
                                            // The template is loaded first and the stream is then
                                            // emptied, so the same stream becomes the export
                                            // target. Emptying it earlier would throw away the
                                            // source bytes.
                                            stream1.SetLength(0);
                                            wordDoc1.ExportToPdf(stream1);
                                            break;

                                        case ".DOCX":

                                            wordDoc1.LoadDocument(stream1, DocumentFormat.OpenXml);
                                            stream1.SetLength(0);
                                            wordDoc1.ExportToPdf(stream1);
                                            break;

                                        case ".XLS":

                                            ExlDoc.LoadDocument(stream1, DevExpress.Spreadsheet.DocumentFormat.Xls);
                                            stream1.SetLength(0);
                                            ExlDoc.ExportToPdf(stream1);
                                            break;

                                        case ".XLSX":

                                            ExlDoc.LoadDocument(stream1, DevExpress.Spreadsheet.DocumentFormat.OpenXml);
                                            stream1.SetLength(0);
                                            ExlDoc.ExportToPdf(stream1);
                                            break;
                                    }
                                    wordDoc1.Dispose();
                                    ExlDoc.Dispose();

                                    stream1.Seek(0, SeekOrigin.Begin);
                                    DevExpress.Pdf.PdfDocumentProcessor pdfDocumentProcessor1 = new DevExpress.Pdf.PdfDocumentProcessor();
                                    // The exported PDF is read fully into the processor, so
                                    // stream1 can be closed before the uploads are appended.
                                    pdfDocumentProcessor1.LoadDocument(stream1, true);

                                    stream1.Close();
                                    stream1.Dispose();
                                    for (int i = 0; i < upFiles.Count; i++)
                                    {
                                        
                                        // Only uploaded PDFs are appended in this mode. Images
                                        // were already added to Word templates above, and Excel
                                        // templates get no images.
                                        if (upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "PDF")
                                        {
                                            pdfDocumentProcessor1.AppendDocument(HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "\\Upload\\" + upFiles[i]?.ToString()));
                                        }
                                    }

                                    MemoryStream streamNew = new MemoryStream();
                                    pdfDocumentProcessor1.SaveDocument(streamNew);
                                    FileContent = new byte[streamNew.ToArray().Length];
                                    FileContent = streamNew.ToArray();
                                    streamNew.Close();
                                    streamNew.Dispose();

                                    // Inside this branch all three conditions are true, so DocType
                                    // becomes PDF for the stored file.
                                    if (AppendFiles && IsConvertToPDF && CustomPDF == 0)
                                    {
                                        DocType = "PDF";
                                    }

                                    outFileName = svFileName;
                                    // docType PDF sends InsertFile to its branch that only counts
                                    // pages, so the merged PDF built here is stored unchanged.
                                    InsertFile(svFileName + ".pdf", "PDF");
                                }
                                else
                                {
                                    outFileName = svFileName;
                                    // Without AppendFiles, InsertFile gets the filled Word or
                                    // Excel bytes with their type and exports them to PDF itself,
                                    // because the name ends in .pdf and CustomPDF is 0.
                                    InsertFile(svFileName + ".pdf", DocType);
                                }
                            }
                            else
                            {
                                // No conversion: the file is stored under the template's own
                                // extension. For Word and Excel templates the name does not end in
                                // .pdf, so InsertFile stores the bytes as they are.
                                InsertFile(svFileName + "." + fileExtension, "WORD");
                            }
                        }
                        else if (CustomPDF == 2)
                        {
                            // Uploads-only mode: no template or summary is made, and the uploaded
                            // files themselves become the stored documents.
                            if (AppendFiles)
                            {
                                // Set when at least one image or PDF was added to the merged PDF,
                                // so an empty PDF is not saved.
                                bool hasPdf = false;
                                DevExpress.Pdf.PdfDocumentProcessor pdfDocumentProcessor1 = new DevExpress.Pdf.PdfDocumentProcessor();
                                pdfDocumentProcessor1.CreateEmptyDocument();
                                for (int i = 0; i < upFiles.Count; i++)
                                {
                                    if (upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "JPG" ||
                                        upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "JPEG" ||
                                        upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "PNG" ||
                                        upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "TIFF"||
                                        upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "GIF"||
                                        upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "TIF")
                                    {
                                        hasPdf = true;
                                        using (DevExpress.Pdf.PdfGraphics pdfGraphics1 = pdfDocumentProcessor1.CreateGraphics())
                                        {
                                            pdfDocumentProcessor1.AddNewPage(DevExpress.Pdf.PdfPaperSize.Letter);
                                            DrawImage(upFiles[i].ToString(), pdfGraphics1, uploadControlName[i].ToString());
                                            pdfGraphics1.AddToPageForeground(pdfDocumentProcessor1.Document.Pages[pdfDocumentProcessor1.Document.Pages.Count - 1], 72.0f, 72.0f);
                                        }
                                    }
                                    else if (upFiles[i].ToString().Split('.').Last().ToString().ToUpper(cl) == "PDF")
                                    {
                                        hasPdf = true;
                                        pdfDocumentProcessor1.AppendDocument(HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "\\Upload\\" + upFiles[i]?.ToString()));
                                    }
                                    else
                                    {
                                        // An upload that is neither an image nor a PDF is stored
                                        // on its own, under the save name with its own extension.
                                        // Its bytes are read from the Upload folder by a relative
                                        // path.
                                        MemoryStream stream1 = new MemoryStream(Common.GetBytesFromFile(HttpContext.Current.Server.MapPath("../Upload/" + upFiles[i]?.ToString())));
                                        stream1.Seek(0, SeekOrigin.Begin);
                                        FileContent = stream1.ToArray();
                                        svFileName = ReplaceDynamicFields(svFileName);
                                        svFileName = GalbeRio.ModMain.RemoveSpecialChars(svFileName);
                                        svFileName = svFileName.Replace("\r\n", "");
                                        if (svFileName.Length > 180)
                                        {
                                            svFileName = svFileName.Substring(0, 180);
                                        }
                                        if (svFileName == "")
                                        {
                                            svFileName = Resources.Resource.NoName;
                                        }
                                        outFileName = svFileName;
                                        // The same save name is used for every such file. Each one
                                        // still gets its own NEWFILE call and file ID.
                                        InsertFile(svFileName + "." + upFiles[i].ToString().Split('.').Last(), "WORD");

                                        stream1.Close();
                                        stream1.Dispose();
                                    }

                                }
                                // The merged PDF of all images and PDFs is stored once, after the
                                // loop.
                                if (hasPdf)
                                {
                                    MemoryStream streamNew = new MemoryStream();
                                    pdfDocumentProcessor1.SaveDocument(streamNew);
                                    FileContent = new byte[streamNew.ToArray().Length];
                                    FileContent = streamNew.ToArray();

                                    svFileName = ReplaceDynamicFields(svFileName);
                                    svFileName = GalbeRio.ModMain.RemoveSpecialChars(svFileName);
                                    svFileName = svFileName.Replace("\r\n", "");
                                    if (svFileName.Length > 180)
                                    {
                                        svFileName = svFileName.Substring(0, 180);
                                    }
                                    if (svFileName == "")
                                    {
                                        svFileName = Resources.Resource.NoName;
                                    }
                                    outFileName = svFileName;
                                    InsertFile(svFileName + ".pdf", "WORD");
                                    streamNew.Close();
                                    streamNew.Dispose();
                                }
                                // Returns here so the notification at the end of the method is not
                                // sent a second time.
                                GenerateNotification();
                                return true;
                            }
                            else
                            {
                                // Without AppendFiles, each upload is stored separately, named
                                // after the user's original file name without its extension. An
                                // original name with no dot makes Substring throw, which the outer
                                // catch turns into false.
                                for (int i = 0; i < uploadedFiles.Count; i++)
                                {
                                    MemoryStream stream1 = new MemoryStream(Common.GetBytesFromFile(HttpContext.Current.Server.MapPath("../Upload/" + uploadedFiles[i]?.ToString())));
                                    stream1.Seek(0, SeekOrigin.Begin);
                                    FileContent = stream1.ToArray();
                                    // Example: original name "Q3 report.xlsx" gives the name "Q3
                                    // report", and the extension comes from the stored upload name
                                    // at the same index.
                                    svFileName = GalbeRio.ModMain.RemoveSpecialChars(orgFileNames[i].ToString().Substring(0, orgFileNames[i].ToString().LastIndexOf('.')));
                                    svFileName = svFileName.Replace("\r\n", "");
                                    if (svFileName.Length > 180)
                                    {
                                        svFileName = svFileName.Substring(0, 180);
                                    }
                                    if (svFileName == "")
                                    {
                                        svFileName = Resources.Resource.NoName;
                                    }
                                    outFileName = svFileName;
                                    InsertFile(svFileName + "." + uploadedFiles[i].ToString().Split('.').Last(), "WORD");
                                    stream1.Close();
                                    stream1.Dispose();
                                }
                            }
                        }
                    }
                    // Reached by the summary path without AppendFiles, by the template path, by
                    // uploads-only without AppendFiles, and when no document is made.
                    GenerateNotification();
                }
                return true;
            }
            catch (Exception ex)
            {
                // Any failure, whether in the database reads, the conversions or InsertFile, is
                // reported through Common.Error_Display and returned as false. Files already
                // stored by earlier InsertFile calls stay stored.
                Common.Error_Display(ex);
                return false;
            }
        }

        /// <summary>
        /// Builds the display rows used by the PDF summary and the email tables, with columns
        /// HEADER, TEXT, TYPE and ID. Separate name parts and address parts are merged into one row
        /// per group. Text is HTML-encoded except for signatures and formula tables, whose callers
        /// use it as an image source or parse it as markup.
        /// </summary>
        private DataTable generateReportTable(DataTable dtControl)
        {
            DataTable dt = new DataTable();
            dt.Columns.Add("HEADER");
            dt.Columns.Add("TEXT");
            dt.Columns.Add("TYPE");
            dt.Columns.Add("ID");
            try
            {
                for (int i = 0; i < dtControl.Rows.Count; i++)
                {
                    // Gross-total rows are marked for deletion in the copy that was passed in, so
                    // they never appear in a summary. Delete only marks Unchanged rows, so the
                    // indexes stay valid during the loop, and AcceptChanges then removes them.
                    if (dtControl.Rows[i]["ID"].ToString().ToUpper().StartsWith("IDGROSSTOTAL_"))
                    {
                        dtControl.Rows[i].Delete();
                    }
                }
                dtControl.AcceptChanges();

                DataTable dtName = new DataTable();
                dtName.Columns.Add("ID");
                dtName.Columns.Add("HEADER");
                dtName.Columns.Add("TEXT");

                DataTable dtAddress = new DataTable();
                dtAddress.Columns.Add("ID");
                dtAddress.Columns.Add("HEADER");
                dtAddress.Columns.Add("TEXT");

                // Each first-name control starts one full-name group. The ID text after
                // IDFULLNAME_FNAME links it to its middle-name and last-name controls.
                DataRow[] dr = dtControl.Select("Control = 'Name'");
                ArrayList index = new ArrayList();

                for (int i = 0; i < dr.Length; i++)
                {
                    if (dr[i]["ID"].ToString().ToUpper(cl).StartsWith("IDFULLNAME_FNAME"))
                    {
                        index.Add(dr[i]["ID"].ToString());
                    }
                }

                string fName = "", lName = "", mName = "";
                for (int i = 0; i < index.Count; i++)
                {
                    DataRow dr1 = dtName.NewRow();
                    fName = ""; lName = ""; mName = "";

                    // Example: ID idFullName_Fname2 gives the suffix "2", so the group reads
                    // idFullName_Mname2 and idFullName_Lname2. Select compares IDs without regard
                    // to case, so the upper-cased suffix still matches.
                    string IDindex = index[i].ToString().ToUpper(cl).Replace("IDFULLNAME_FNAME", "");
                    string headerFName = "";

                    string s = "idFullName_Fname" + IDindex;
                    dr1[0] = s;
                    dr = dtControl.Select("ID = '" + s + "'");
                    if (dr.Length != 0)
                    {
                        fName = EncodeFieldText(dr[0]["TEXT"].ToString());
                        // The group's header is the first-name header up to its first dot.
                        headerFName = dr[0]["HEADER"].ToString().Split('.').First();
                    }

                    s = "idFullName_Mname" + IDindex;
                    dr = dtControl.Select("ID = '" + s + "'");
                    if (dr.Length != 0)
                    {
                        mName = EncodeFieldText(dr[0]["TEXT"].ToString());
                    }

                    s = "idFullName_Lname" + IDindex;
                    dr = dtControl.Select("ID = '" + s + "'");
                    if (dr.Length != 0)
                    {
                        lName = EncodeFieldText(dr[0]["TEXT"].ToString());
                    }
                    dr1[1] = headerFName;
                    // With no middle name the text is "First Last". Otherwise it is "First Middle
                    // Last". Missing parts stay empty strings, which can leave extra spaces.
                    if (mName.ToString() == "")
                    {
                        dr1[2] = fName.ToString() + " " + lName.ToString();
                    }
                    else
                    {
                        dr1[2] = fName.ToString() + " " + mName.ToString() + " " + lName.ToString();
                    }
                    dtName.Rows.Add(dr1);

                }

                // Address groups work the same way, keyed by the first street-line control and its
                // ID suffix.
                dr = dtControl.Select("Control = 'Address'");
                ArrayList index1 = new ArrayList();

                for (int i = 0; i < dr.Length; i++)
                {
                    if (dr[i]["ID"].ToString().ToUpper(cl).StartsWith("IDADD_ST1ADDRESS_"))
                    {
                        index1.Add(dr[i]["ID"].ToString());
                    }
                }

                string add1 = "", add2 = "", city = "", state = "", zip = "", country = "";
                for (int i = 0; i < index1.Count; i++)
                {
                    DataRow dr1 = dtAddress.NewRow();
                    add1 = ""; add2 = ""; city = ""; state = ""; zip = ""; country = "";

                    string IDindex = index1[i].ToString().ToUpper(cl).Replace("IDADD_ST1ADDRESS_", "");
                    string headerAdd1 = "";

                    string s = "idAdd_St1Address_" + IDindex;
                    dr1[0] = s;
                    dr = dtControl.Select("ID = '" + s + "'");
                    if (dr.Length != 0)
                    {
                        add1 = EncodeFieldText(dr[0]["TEXT"].ToString());
                        headerAdd1 = dr[0]["HEADER"].ToString().Split('.').First();
                    }

                    s = "idAdd_Add2_" + IDindex;
                    dr = dtControl.Select("ID = '" + s + "'");
                    if (dr.Length != 0)
                    {
                        add2 = EncodeFieldText(dr[0]["TEXT"].ToString());
                    }

                    s = "idAdd_City_" + IDindex;
                    dr = dtControl.Select("ID = '" + s + "'");
                    if (dr.Length != 0)
                    {
                        city = EncodeFieldText(dr[0]["TEXT"].ToString());
                    }
                    s = "idAdd_State_" + IDindex;

                    string idAdd_StateCan = "", idAdd_StateUSA = "";
                    idAdd_StateCan = "idAddState_CAN_" + IDindex;
                    idAdd_StateUSA = "idAddState_USA_" + IDindex;

                    // State can come from a free-text control or from a Canada or USA state list
                    // with the same suffix. The first matching row wins.
                    dr = dtControl.Select("ID = '" + s + "' OR ID = '" + idAdd_StateCan + "' OR ID = '" + idAdd_StateUSA + "'  ");
                    if (dr.Length != 0)
                    {
                        state = EncodeFieldText(dr[0]["TEXT"].ToString());
                    }
                    s = "idAdd_Postal_" + IDindex;
                    dr = dtControl.Select("ID = '" + s + "'");
                    if (dr.Length != 0)
                    {
                        zip = EncodeFieldText(dr[0]["TEXT"].ToString());
                    }
                    s = "idAdd_Country_" + IDindex;
                    dr = dtControl.Select("ID = '" + s + "'");
                    if (dr.Length != 0)
                    {
                        country = EncodeFieldText(dr[0]["TEXT"].ToString());
                    }
                    dr1[1] = headerAdd1;
                    // The second street line gets its own line only when it is filled. Commas and
                    // BR tags separate the parts, and empty parts leave separators behind that the
                    // next lines tidy up.
                    if (add2 == "")
                    {
                        dr1[2] = add1 + ",<BR/> " + city + ", " + state + ", " + zip + ",<BR/> " + country;
                    }
                    else
                    {
                        dr1[2] = add1 + ",<BR/> " + add2 + ",<BR/> " + city + ", " + state + ", " + zip + ",<BR/> " + country;
                    }
                 
                    // These replacements remove the separators left by empty parts. Example: an
                    // address with every part empty, ",<BR/> , , ,<BR/> ", becomes empty. With
                    // only street "1 Main" and country "X", "1 Main,<BR/> , , ,<BR/> X" becomes "1
                    // Main,<BR/> ,<BR/> X" through the ", , ," step.
                    dr1[2] = dr1[2].ToString().Replace(",<BR/> ,<BR/> , , ,<BR/> ","").Trim();
                    dr1[2] = dr1[2].ToString().Replace(", , , ,",",").Trim();
                    dr1[2] = dr1[2].ToString().Replace(", , ,", ",").Trim();
                    dr1[2] = dr1[2].ToString().Replace(", ,", ",").Trim();
                    dtAddress.Rows.Add(dr1);
                }

                DataRow dr2;

                // The output keeps the order of dtControl. Name and address groups are written at
                // the row whose ID equals the group key, so only the first-name and
                // first-street-line controls produce a row, and the other parts add nothing.
                for (int i = 0; i < dtControl.Rows.Count; i++)
                {
                    dr2 = dt.NewRow();
                    if (dtControl.Rows[i]["Control"].ToString() == "Name")
                    {
                        dr = dtName.Select("ID = '" + dtControl.Rows[i]["ID"].ToString() + "'");
                        if (dr.Length != 0)
                        {
                            dr2 = dt.NewRow();
                            dr2[0] = dr[0][1].ToString();
                            dr2[1] = dr[0][2].ToString();
                            dr2[2] = dr[0][0].ToString();
                            dt.Rows.Add(dr2);
                        }
                    }
                    else if (dtControl.Rows[i]["Control"].ToString() == "Address")
                    {
                        dr = dtAddress.Select("ID = '" + dtControl.Rows[i]["ID"].ToString() + "'");
                        if (dr.Length != 0)
                        {
                            dr2 = dt.NewRow();
                            dr2[0] = dr[0][1].ToString();
                            dr2[1] = dr[0][2].ToString();
                            dr2[2] = dr[0][0].ToString();
                            dt.Rows.Add(dr2);
                        }
                    }
                    else
                    {
                        dr2 = dt.NewRow();
                        dr2[0] = dtControl.Rows[i]["HEADER"];
                        string controlType = dtControl.Rows[i]["CONTROL"].ToString().ToUpper(cl);
                        // Signature and formula-table text is kept raw because callers put it into
                        // an img src attribute or parse it as HTML markup. Encoding it here would
                        // break both uses.
                        if (controlType == "SIGNATURE" || controlType == "FORMULATABLE")
                        {
                            dr2[1] = dtControl.Rows[i]["TEXT"];
                        }
                        else
                        {
                            dr2[1] = EncodeFieldText(dtControl.Rows[i]["TEXT"].ToString());
                        }
                        dr2[2] = dtControl.Rows[i]["CONTROL"].ToString();
                        dr2[3] = dtControl.Rows[i]["ID"].ToString();
                        dt.Rows.Add(dr2);
                    }
                }
                dt.AcceptChanges();
                return dt;
                        
            }
            catch (Exception ex)
            {
                // On error, the rows built so far are returned, so a summary can come out partial
                // instead of failing.
                Common.Error_Display(ex);
                return dt;
            }
        }

        private string EncodeFieldText(string text)
        {
            // &apos; is turned back into an apostrophe before encoding, so the output shows an
            // apostrophe instead of the literal entity text.
            return HttpUtility.HtmlEncode(text.Replace("&apos;", "'"));
        }

        /// <summary>
        /// Create dynamic folder if not exists on the path
        /// </summary>
        /// <param name="folderPath"></param>
        /// <returns></returns>
        public string CreateDynamicFolder(string folderPath)
        {
            // Turns a save location into a folder ID. A value containing ♠ is read as folder ID
            // and path template: the path is filled from the submission, cleaned, cut to 180
            // characters, given a trailing backslash and sent to CREATEFOLDERPATH, and the
            // procedure's output value is returned. A value without ♠ comes back unchanged, and
            // any error returns an empty string, which CreateDocument treats as failure.
            DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            string content = "";
            try
            {
                if (folderPath.Contains("♠"))
                {
                    string[] args = folderPath.ToString().Split('♠');
                    string folderID = "";
                    string path = "";
                    folderID = args[0].ToString();
                    // Only the first two ♠ parts are used. Example: "F1♠Forms\\{{idName}}" gives
                    // parent folder F1 and the path template "Forms\\{{idName}}".
                    path = args[1].ToString();
                    
                    ArrayList param = new ArrayList();
                    ArrayList val = new ArrayList();
                    ArrayList isinput = new ArrayList();
                    ArrayList output = new ArrayList();
                    ArrayList ptype = new ArrayList();
                    ArrayList plength = new ArrayList();

                    path = ReplaceDynamicFields(path);
                    // Characters not allowed in folder names are removed, but backslashes stay so
                    // that one path can describe nested folders.
                    path = RemoveSpecialCharsForFolder(path);
                    path = path.Replace("\r\n", "");
                    if (path.Length > 180)
                    {
                        path = path.Substring(0, 180);
                    }
                    // The path sent to the procedure always ends in a backslash, whether or not
                    // the template had one.
                    if (!path.EndsWith(@"\"))
                    {
                        path += @"\";
                    }

                    param.Add("FOLDERPATH");
                    val.Add(path);
                    isinput.Add(ParameterDirection.Input);
                    ptype.Add(SqlDbType.VarChar);
                    plength.Add(255);

                    param.Add("FOLDERID");
                    val.Add(folderID );
                    isinput.Add(ParameterDirection.Input);
                    ptype.Add(SqlDbType.Char);
                    plength.Add(10);

                    param.Add("UID");
                    // Share-code submissions create folders under a fixed user ID, while other
                    // submissions use the session user.
                    if (openedFrom == "FROMSHARECODES")
                    {
                        val.Add("UR0000");
                    }
                    else{
                    val.Add(clsAppSetting.ApplicationSetting.UserID);
                    }
                    isinput.Add(ParameterDirection.Input);
                    ptype.Add(SqlDbType.Char);
                    plength.Add(6);

                    // FOLDERIDPATH is the only output parameter here, so it is the first entry the
                    // procedure call puts into output, which is read as output[0] below.
                    param.Add("FOLDERIDPATH");
                    val.Add(System.DBNull.Value);
                    isinput.Add(ParameterDirection.Output);
                    ptype.Add(SqlDbType.Char);
                    plength.Add(10);

                    param.Add("PROPROPERTYIDS");
                    val.Add(System.DBNull.Value);
                    isinput.Add(ParameterDirection.Input);
                    ptype.Add(SqlDbType.VarChar);
                    plength.Add(10);

                    param.Add("PROPROPERTYVALS");
                    val.Add(System.DBNull.Value);
                    isinput.Add(ParameterDirection.Input);
                    ptype.Add(SqlDbType.NVarChar);
                    plength.Add(10);

                    param.Add("PROFID");
                    val.Add(System.DBNull.Value);
                    isinput.Add(ParameterDirection.Input);
                    ptype.Add(SqlDbType.VarChar);
                    plength.Add(6);

                    dbo.OpenConnection();
                    dbo.storeProcedureNonQuery("CREATEFOLDERPATH", param, val, isinput, ref output, ptype, plength);
                    // The returned value is the ID of the resolved folder, and it replaces the
                    // ID♠path form in CreateDocument.
                    content = output[0].ToString();
                    param.Clear();
                    val.Clear();
                    isinput.Clear();
                    output.Clear();
                    ptype.Clear();
                    plength.Clear();
                }
                else
                {
                    content = folderPath;
                }



                return content;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
            finally
            {
                // The connection is closed on success and on failure alike.
                dbo.closeConnection();
            }
        }

        /// <summary>
        /// Check Folder exists or not 
        /// </summary>
        /// <param name="folderPath"></param>
        /// <returns></returns>
        private bool CheckFolderExist(string folderPath)
        {
            // Asks ISFOLDEREXIST whether the path exists under the folder ID. The value must have
            // the ID♠path form: without ♠, args[1] fails and the exception is rethrown to
            // CreateDocument's catch.
            try
            {

                string[] args = folderPath.ToString().Split('♠');
                string folderID = "";
                string path = "";
                folderID = args[0].ToString();
                path = args[1].ToString();

                ArrayList param = new ArrayList();
                ArrayList val = new ArrayList();
                ArrayList isinput = new ArrayList();
                ArrayList output = new ArrayList();
                ArrayList ptype = new ArrayList();
                ArrayList plength = new ArrayList();

                param.Add("FOLDERPATH");
                val.Add(path);
                isinput.Add(ParameterDirection.Input);
                ptype.Add(SqlDbType.NVarChar);
                // Path and ID are sent with lengths measured from their own values.
                plength.Add(path.Length);

                param.Add("FHEADERID");
                val.Add(folderID);
                isinput.Add(ParameterDirection.Input);
                ptype.Add(SqlDbType.VarChar);
                plength.Add(folderID.Length);

                DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                dbo.OpenConnection();
                // Writes the IsFolderExist field as well as returning it, so the field always
                // holds the last answer.
                IsFolderExist = Convert.ToBoolean(dbo.storeProcedureScalar("DBO.[ISFOLDEREXIST]", param, val, isinput, ref output, ptype, plength));
                dbo.closeConnection();
            }
            catch (Exception)
            {
                throw;
            }
            return IsFolderExist;
        }

        /// <summary>
        /// Remove special character for folder
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        private string RemoveSpecialCharsForFolder(string str)
        {
            try
            {
                // Removes | / : ? * < > and the double quote. Backslash is left in because it
                // separates nested folders in the path.
                str = str.Replace("|", "");
                str = str.Replace("/", "");
                str = str.Replace(":", "");
                str = str.Replace("?", "");
                str = str.Replace("*", "");
                str = str.Replace("<", "");
                str = str.Replace(">", "");
                str = str.Replace("\"", "");
                return str;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                throw ex;
            }
        }

        /// <summary>
        /// Replace dynamic fields with its values
        /// </summary>
        /// <param name="FileContent"></param>
        /// <param name="docType"></param>
        /// <returns></returns>
        private byte[] ReplaceDynamicItems(byte[] FileContent, String docType)
        {
            // Fills {{ID}} placeholders in the template bytes with submitted values and returns
            // new bytes in the same format. WORD and EXCEL are handled; any other docType returns
            // the input unchanged. Errors are logged and rethrown to CreateDocument.
            try
            {
                if (docType == "WORD")
                {
                    MemoryStream stream1 = new MemoryStream(FileContent);
                    RichEditDocumentServer server = new RichEditDocumentServer();
                    server.LoadDocument(stream1, wordFormat);
                    String s = "", p = "";
                    // Rows are handled one at a time. All copies of a row's placeholder in text
                    // boxes, body, first-section header and footer are replaced before the next
                    // row, and the date and user tokens are filled after each row.
                    for (int i = 0; i <= dtControl.Rows.Count - 1; i++)
                    {
                        s = "{{" + dtControl.Rows[i]["ID"].ToString() + "}}";
                        p = dtControl.Rows[i]["TEXT"].ToString();
                        if (dtControl.Rows[i]["CONTROL"].ToString() == "Signature")
                        {
                            // For signatures, only the text after the last comma is kept. It is
                            // decoded as base64 image data further down.
                            p = p.Split(',').Last().ToString();
                        }
                        if (p.Contains("&apos;"))
                        {
                            p = p.Replace("&apos;", "'");
                        }
                        server.BeginUpdate();
                        ShapeCollection docShape = server.Document.Shapes;
                        // Text boxes inside shapes hold their own sub-documents, so each one is
                        // searched on its own. Text boxes always get plain text, signatures
                        // included.
                        for (int j = 0; j <= docShape.Count - 1; j++)
                        {
                            Shape doc = docShape[j];
                            if (doc.TextBox != null)
                            {
                                DocumentRange[] ranges2 = doc.TextBox.Document.FindAll(s, DevExpress.XtraRichEdit.API.Native.SearchOptions.CaseSensitive);
                                if (ranges2.Length != 0)
                                {
                                    for (int i1 = 0; i1 <= ranges2.Length - 1; i1++)
                                    {
                                        // The value is inserted at the start of the placeholder
                                        // and the placeholder range is then deleted, so the value
                                        // ends up exactly where the placeholder was.
                                        doc.TextBox.Document.InsertText(ranges2[i1].Start, p);
                                        doc.TextBox.Document.Delete(ranges2[i1]);
                                    }
                                }
                            }
                        }
                        
                        DocumentRange[] ranges = null;
                        ranges = server.Document.FindAll(s, DevExpress.XtraRichEdit.API.Native.SearchOptions.CaseSensitive);
                        // Only the header and footer of section 0 are searched, so placeholders in
                        // the headers or footers of other sections are not filled.
                        SubDocument subDoc = server.Document.Sections[0].BeginUpdateHeader();

                        DocumentRange[] imagesHeader = subDoc.FindAll(s, DevExpress.XtraRichEdit.API.Native.SearchOptions.CaseSensitive);

                        SubDocument subDocFooter = server.Document.Sections[0].BeginUpdateFooter();
                        DocumentRange[] imagesFooter = subDocFooter.FindAll(s, DevExpress.XtraRichEdit.API.Native.SearchOptions.CaseSensitive);

                        if (dtControl.Rows[i]["CONTROL"].ToString() == "Signature")
                        {
                            foreach (DocumentRange range in ranges)
                            {
                                // The image is decoded again for each copy of the placeholder and
                                // scaled to fit 200 by 50, so a repeated signature placeholder
                                // gets separate image copies.
                                byte[] imageData = Convert.FromBase64String(p);
                                MemoryStream ms = new MemoryStream(imageData, 0, imageData.Length);
                                ms.Write(imageData, 0, imageData.Length);
                                var image = System.Drawing.Image.FromStream(ms, true);
                                // ScaleImage keeps the aspect ratio. Example: 400 by 100 gives
                                // ratios 0.5 and 0.5, so 200 by 50. 300 by 300 gives the smaller
                                // ratio 0.167, so 50 by 50.
                                image = ScaleImage(image, 200, 50);
                                server.Document.Images.Insert(range.Start, image);
                                //Delete Tag
                                server.Document.Delete(range);

                                ms.Close();
                                ms.Dispose();
                            }
                            foreach (DocumentRange range in imagesHeader)
                            {
                                byte[] imageData = Convert.FromBase64String(p);
                                MemoryStream ms = new MemoryStream(imageData, 0, imageData.Length);
                                ms.Write(imageData, 0, imageData.Length);
                                var image = System.Drawing.Image.FromStream(ms, true);
                                image = ScaleImage(image, 200, 50);
                                // Header copies are replaced through the header sub-document
                                // opened above; its EndUpdate is called after the type branches.
                                subDoc.Images.Insert(range.Start, image);
                                subDoc.Delete(range);
                                ms.Close();
                                ms.Dispose();
                            }

                            foreach (DocumentRange range in imagesFooter)
                            {

                                byte[] imageData = Convert.FromBase64String(p);
                                MemoryStream ms = new MemoryStream(imageData, 0, imageData.Length);
                                ms.Write(imageData, 0, imageData.Length);
                                var image = System.Drawing.Image.FromStream(ms, true);
                                image = ScaleImage(image, 200, 50);
                                subDocFooter.Images.Insert(range.Start, image);
                                subDocFooter.Delete(range);
                                ms.Close();
                                ms.Dispose();

                            }

                        }
                        else if (dtControl.Rows[i]["CONTROL"].ToString() == "FormulaTable")
                        {
                            foreach (DocumentRange range in ranges)
                            {
                                // The stored form markup is rebuilt into an HTML table and
                                // inserted as rich content in the body.
                                p = CreateHTMLTableFromFormulaField(p);
                                server.Document.InsertHtmlText(range.Start, p);
                                server.Document.Delete(range);
                            }
                            {
                                // Header and footer use ReplaceAll with the placeholder as a
                                // regular-expression pattern, so the value goes in as plain text
                                // there.
                                SubDocument subdoc = server.Document.Sections[0].BeginUpdateFooter();
                                subdoc.ReplaceAll(new System.Text.RegularExpressions.Regex(s), p);
                                server.Document.Sections[0].EndUpdateFooter(subdoc);
                                {
                                    SubDocument subDoc2 = server.Document.Sections[0].BeginUpdateHeader();
                                    subDoc2.ReplaceAll(new System.Text.RegularExpressions.Regex(s), p);
                                    server.Document.Sections[0].EndUpdateHeader(subDoc2);
                                }
                            }

                        }
                        else
                        {
                            // Plain fields put their text straight into the body. The header and
                            // footer get the same value just below.
                            foreach (DocumentRange range in ranges)
                            {
                                server.Document.InsertText(range.Start, p);
                                server.Document.Delete(range);
                            }
                            {
                                SubDocument subdoc = server.Document.Sections[0].BeginUpdateFooter();
                                subdoc.ReplaceAll(new System.Text.RegularExpressions.Regex(s), p);
                                server.Document.Sections[0].EndUpdateFooter(subdoc);
                                {
                                    SubDocument subDoc2 = server.Document.Sections[0].BeginUpdateHeader();
                                    subDoc2.ReplaceAll(new System.Text.RegularExpressions.Regex(s), p);
                                    server.Document.Sections[0].EndUpdateHeader(subDoc2);
                                }
                            }
                        }

                        // The header and footer sub-documents opened for the search are closed
                        // here, after all replacements for this row.
                        subDoc.EndUpdate();
                        subDocFooter.EndUpdate();

                        server.EndUpdate();
                        // Date, time, custom-ID, submission and user tokens are filled after every
                        // control row, on the same document server.
                        UpdateDateAndTime(server);



                    }
                    MemoryStream stream = new MemoryStream();
                    // The document is saved back in the template's Word format, so CreateDocument
                    // can load it again with the same setting.
                    server.SaveDocument(stream, wordFormat);
                    FileContent = stream.ToArray();
                    stream.Close();
                    stream.Dispose();
                }
                else if (docType == "EXCEL")
                {
                    MemoryStream stream1 = new MemoryStream(FileContent);
                    Workbook workbook = new Workbook();
                    workbook.LoadDocument(stream1, excelFormat);
                    // Calculates formulas before searching, so cells found by value show their
                    // current results.
                    workbook.Calculate();
                    // Only the first worksheet is searched and changed.
                    Worksheet worksheet = workbook.Worksheets[0];
                    workbook.Worksheets.ActiveWorksheet = worksheet;
                    String s = "", p = "";
                    String sgtrFld = "";
                    Boolean isGreater = false;

                    for (int i = 0; i <= dtControl.Rows.Count - 1; i++)
                    {

                        if (dtControl.Rows[i]["CONTROL"].ToString() == "Signature")
                        {
                            // Signature placeholders in spreadsheets are cleared instead of
                            // getting an image.
                            s = "{{" + dtControl.Rows[i]["ID"].ToString() + "}}";
                            p = "";
                        }
                        else
                        {
                            s = "{{" + dtControl.Rows[i]["ID"].ToString() + "}}";
                            p = dtControl.Rows[i]["TEXT"].ToString();
                        }
                        if (p.Contains("&apos;"))
                        {
                            p = p.Replace("&apos;", "'");
                        }

                        DevExpress.Spreadsheet.SearchOptions options = new DevExpress.Spreadsheet.SearchOptions();
                        // The search looks at cell values, column by column, so placeholders in
                        // formulas are not matched.
                        options.SearchBy = SearchBy.Columns;
                        options.SearchIn = SearchIn.Values;
                        IEnumerable<Cell> searchResults = worksheet.Search(s, options);
                        workbook.BeginUpdate();
                        double len;
                        int GTStext=0;
                        foreach (Cell cell in searchResults)
                        {
                            String str = cell.Value.TextValue;
                            // GTStext counts closing braces in the cell. More than two means the
                            // cell holds more than the single placeholder, so the placeholder is
                            // replaced inside the text instead of overwriting the cell. Example:
                            // "{{a}}" has 2, "{{a}} {{b}}" has 4.
                            GTStext = cell.Value.ToString().Count(x => x == '}');
                            // newLoc joins the column and top row indexes. When it equals the last
                            // cell written, the same cell is being filled again, and isGreater
                            // switches to in-text replacement. isGreater is not cleared
                            // afterwards, so it stays set for the rest of this method.
                            String newLoc = cell.ColumnIndex.ToString() + cell.TopRowIndex.ToString();
                            if (GTStext > 2 || newLoc == sgtrFld)
                            {
                                isGreater = true;
                            }
                            // A numeric value written into a cell that holds only the placeholder
                            // becomes a real number, so formulas that use it can calculate.
                            // Example: text "42" sets the cell to 42. Inside longer text the
                            // number's string form replaces the placeholder.
                            if (Double.TryParse(p, out len))
                            {
                                if (isGreater || GTStext > 2)
                                {
                                    cell.Value = str.Replace(s, len.ToString());
                                }
                                else
                                    cell.Value = len;
                            }
                            else if(p == "")
                            {
                                // An empty value clears a cell that held only the placeholder, or
                                // removes the placeholder from longer text. continue skips the
                                // update of sgtrFld.
                                if(isGreater)
                                    cell.Value = str.Replace(s, p);
                                else
                                    cell.Value = CellValue.Empty;
                                continue;
                            }
                            else
                                cell.Value = str.Replace(s, p);

                            // The counter is reset and this cell is remembered, so the next match
                            // can tell whether it is the same cell again.
                            GTStext = 0;
                            sgtrFld = newLoc;
                        }
                        workbook.EndUpdate();
                        UpdateDateAndTime(workbook);


                    }

                    // A new stream receives the saved workbook in the template's spreadsheet
                    // format.
                    stream1 = new MemoryStream();
                    workbook.SaveDocument(stream1, excelFormat);
                    FileContent = stream1.ToArray();
                    stream1.Close();
                    stream1.Dispose();
                }
                return FileContent;
            }
            catch (Exception ex)
            {

                Common.Error_Display(ex);
                // Rethrown, so CreateDocument's catch returns false instead of storing an unfilled
                // template.
                throw ex;

            }
        }

       
        /// <summary>
        /// Create the table for tabled formula field
        /// </summary>
        /// <param name="valuetoReplace"></param>
        /// <returns></returns>
        private string CreateHTMLTableFromFormulaField(string valuetoReplace)
        {
            // Rebuilds a formula table from the form's stored HTML by cutting out each input
            // element and keeping only its value text, so the output shows values instead of input
            // boxes. The markup must have at least two plain <table> tags and a <table tag with
            // attributes. Otherwise an index fails, and the catch returns an empty string.
            valuetoReplace = valuetoReplace.Replace(" readonly=\"readonly\"", "");
            // Escaped single quotes and the &apos; entity become plain apostrophes before parsing,
            // so values read back as the user typed them.
            valuetoReplace = valuetoReplace.Replace("\\'", "'");
            if (valuetoReplace.Contains("&apos;"))
            {
                valuetoReplace = valuetoReplace.Replace("&apos;", "'");
            }
            // The output starts with an embedded style block that borders every cell and shades
            // header cells. The same markup goes into the PDF summary, Word templates and emails.
            string htmltable = "<style> table, th, td {border: 1px solid black;border-collapse: collapse;}td{padding-left:5px;padding-top:13px;vertical-align: middle;height:auto;}th{background-color:#D3D3D3;}.clsFrmLabel-SubLabel{text-align:right;font-weight:bold;padding-right:5px;}</style> <table style='border: 1px solid black;width:100%'>";
            try
            {

                StringBuilder myhtmlbuilder = new StringBuilder();
                // tableParts keeps the split on plain <table> for the last section read below.
                // Part 1 is the first plain table, and part 2 follows the second plain <table>
                // tag.
                string[] head = valuetoReplace.ToString().Split(new string[] { "<table>" }, StringSplitOptions.None);
                string[] tableParts = head;
                head = head[1].ToString().Split(new string[] { "</table>" }, StringSplitOptions.None);
                htmltable = htmltable + "";
                // Every piece after the first started with an input element, and the loop keeps
                // only that element's value text.
                head = head[0].ToString().Split(new string[] { "<input " }, StringSplitOptions.None);
                string nameVal = "";


                for (int val = 0; val < head.Length; val++)
                {
                    if (val == 0)
                    {
                        htmltable += head[val].ToString();
                    }
                    else
                    {

                        // Example: the piece `type="text" value="5"></td>` keeps `"5"></td>` after
                        // " value=". Dropping the character before the first '<' removes the '>',
                        // and removing quotes gives `5</td>`. A piece with no value becomes
                        // `type=text</td>`, which the next line reduces to `</td>`.
                        nameVal = head[val].ToString().Split(new string[] { " value=" }, StringSplitOptions.None).Last().ToString();
                        nameVal = nameVal.ToString().Remove(nameVal.IndexOf('<') - 1, 1);
                        nameVal = nameVal.ToString().Replace("\"", "");
                        nameVal = nameVal.Replace("type=text", "");
                        htmltable += nameVal;
                    }
                   
                }

                // The table opened with attributes comes next. Its hidden rows are cut out before
                // its inputs are flattened.
                head = valuetoReplace.ToString().Split(new string[] { "<table " }, StringSplitOptions.None);
                head = head[1].ToString().Split(new string[] { "</table>" }, StringSplitOptions.None);
                nameVal = head[0].ToString().Substring(head[0].ToString().IndexOf('>') + 1, head[0].ToString().Length - head[0].ToString().IndexOf('>') - 1);

                string[] childs;
                string indent = head[0].ToString();
                bool hiddenRowFound;

                do
                {
                    hiddenRowFound = false;
                    // Each pass splits at rows styled "display: none;" (with a space). It keeps
                    // the text before the first such row plus whatever follows that row's first
                    // closing tr within its piece, and repeats until no hidden row is left.
                    childs = indent.ToString().Split(new string[] { @"<tr style=""display: none;"">" }, StringSplitOptions.None);
                    string s = "";
                    for (int j = 0; j < childs.Length; j++)
                    {

                        if (j == 0)
                        {
                            s = childs[j].ToString();
                        }
                        else
                        {

                            head = childs[j].ToString().Split(new string[] { "</tr>" }, StringSplitOptions.None);
                            for (int val1 = 1; val1 < head.Length; val1++)
                            {
                                s += head[val1].ToString();
                            }
                            indent = s;
                            hiddenRowFound = true;
                            break;
                        }
                    }
                }
                while (hiddenRowFound);


                // The remaining body markup is split at input elements the same way as the header
                // part.
                string[] HeadEle = indent.ToString().Split(new string[] { "<input " }, StringSplitOptions.None);
                nameVal = "";
                // Only the output before its first </tbody> is kept, and a new row cell is opened
                // for the body values.
                htmltable = htmltable.Split(new string[] { "</tbody>".ToString() }, StringSplitOptions.None).First().ToString();
                htmltable = htmltable + "<tr><td>";
                string[] head2;
                // Starts at 1, so the markup before the first input is not copied. After each
                // value, the rest of the cell's markup is kept with its </td> tags, and quotes are
                // removed only inside the value part.
                for (int val = 1; val < HeadEle.Length; val++)
                {
                    if (val == 0)
                    {
                        htmltable += HeadEle[val].ToString();
                    }
                    else
                    {

                        nameVal = HeadEle[val].ToString().Split(new string[] { " value=" }, StringSplitOptions.None).Last().ToString();
                        nameVal = nameVal.ToString().Remove(nameVal.IndexOf('<') - 1, 1);
                        head2 = nameVal.ToString().Split(new string[] { "</td>" }, StringSplitOptions.None);
                        for (int c = 0; c < head2.Length; c++)
                        {
                            if (c == 0)
                            {
                                nameVal = head2[0].ToString().Replace("\"", "");
                                nameVal = nameVal.Replace("type=text", "");
                            }
                            else
                            {
                                nameVal = nameVal + "</td>" + head2[c].ToString();
                            }
                        }
                        htmltable += nameVal;
                    }
                }
                // The last section is the text after the second plain <table> up to its </table>.
                // One row styled "display:none;" (no space) is removed there; if there is none,
                // the section is used whole.
                head = tableParts[2].ToString().Split(new string[] { "</table>" }, StringSplitOptions.None);
                Boolean NotReplace = true;

                do
                {
                    childs = head[0].ToString().Split(new string[] { @"<tr style=""display:none;"">" }, StringSplitOptions.None);
                    String collapseHtml = "";
                    for (int j = 0; j < childs.Length; j++)
                    {
                        if (j == 0)
                        {
                            collapseHtml = childs[j].ToString();
                        }
                        else
                        {
                            NotReplace = false;
                            head = childs[j].ToString().Split(new string[] { "</tr>" }, StringSplitOptions.None);
                            for (int val1 = 1; val1 < head.Length; val1++)
                            {
                                collapseHtml += head[val1].ToString();
                            }
                            indent = collapseHtml;
                            break;
                        }
                    }
                    if (childs.Length == 1 & NotReplace)
                    {
                        indent = head[0].ToString();
                    }
                }
                while (false);
                htmltable = htmltable + "";
                head2 = indent.ToString().Split(new string[] { "<input " }, StringSplitOptions.None);
                nameVal = "";
                // The last section's inputs are flattened the same way. A section without inputs
                // adds nothing.
                if (head2.Length > 1)
                {
                    for (int val = 0; val < head2.Length; val++)
                    {
                        if (val == 0)
                        {
                            htmltable += head2[val].ToString();
                        }
                        else
                        {

                            nameVal = head2[val].ToString().Split(new string[] { " value=" }, StringSplitOptions.None).Last().ToString();
                            nameVal = nameVal.ToString().Remove(nameVal.IndexOf('<') - 1, 1);
                            nameVal = nameVal.ToString().Replace("\"", "");
                            nameVal = nameVal.Replace("type=text", "");
                            htmltable += nameVal;
                        }
                    }
                }
                htmltable += "</table>";
                // Removes the empty row openers left where sections join, centers header cells,
                // and drops the leftover expand and collapse icon markup of the form's table.
                htmltable = htmltable.Replace("<tr><td></tbody>", "").
                                      Replace("<tr><td><tbody><tr style=\"display: table-row;\"", "<tbody><tr style=\"display: table-row;\"").
                                      Replace("<tr><td></table>", "</table>").Replace("<th", "<th style=\"text-align:center; vertical-align:middle;\"").Replace("<div><span class=fa fa-minus clsvisible=true></span><span class=fa fa-plus clsvisible=true></span></div>", "").Replace("<tr><td><tbody><tr style=\"display:table-row;\">","");
                htmltable = htmltable.Replace("<div></div>", "");
                return htmltable;
            }
            catch (Exception)
            {
                // Any parsing failure yields an empty string, so the caller places an empty cell
                // instead of failing the whole document.
                return "";
            }
        }

        /// <summary>
        /// Insert file
        /// </summary>
        /// <param name="SaveFileName"></param>
        /// <param name="docType"></param>
        public void InsertFile(String SaveFileName, String docType = "WORD")
        {
            // Stores the current FileContent as a new file in the resolved folder through NEWFILE.
            // Depending on mode and type it first converts to PDF, then adds a thumbnail and page
            // count, and appends the returned file ID to importedFileID. Security, audit, profile,
            // properties, flag and workflow come from the folder row and from fields set by
            // CreateDocument.
            string success = "";
            GdPicture10.GdPictureImaging gdPictureImaging1 = new GdPicture10.GdPictureImaging();
            GdPicture10.GdPicturePDF gdPicturePDF1 = new GdPicture10.GdPicturePDF();
            try
            {
                // FileName puts the current millisecond, 0 to 999, in front of the save name.
                // Example: at .347 seconds "Report.pdf" becomes "347Report.pdf". It is only used
                // to read the extension and to name a path in the Upload folder; the database gets
                // SaveFileName.
                String FileName = System.DateTime.Now.Millisecond.ToString() + SaveFileName;
                DBOperation.clsSQLDBOperation objdb = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objdb.OpenConnection();
                // The folder row supplies security and audit settings. Rows[0] is read without a
                // check, so the folder ID has to exist in FOLDERSTRUCTURE.
                DataTable dt = objdb.cmdDataTable("SELECT FOLDERID,SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" + saveFilePathIDLocation.Replace("'", "''") + "'");

                ArrayList colsname = new ArrayList();
                ArrayList colsval = new ArrayList();
                ArrayList isinput = new ArrayList();
                ArrayList isoutput = new ArrayList();
                ArrayList plength = new ArrayList();
                ArrayList ptype = new ArrayList();

                // The five lists are positional: each parameter adds one entry to every list
                // except isoutput, so they must stay aligned when parameters are added or removed.
                colsname.Add("OPERATION");
                colsval.Add("EFORM");
                // The integer 1 equals ParameterDirection.Input. FILEID below uses InputOutput so
                // that the new file ID comes back.
                isinput.Add(1);
                ptype.Add(SqlDbType.VarChar);
                plength.Add(10);

                colsname.Add("FILE_STATUS");
                colsval.Add("NEWFILE");
                isinput.Add(1);
                ptype.Add(SqlDbType.VarChar);
                plength.Add(10);

                colsname.Add("SRCFLID");
                colsval.Add(System.DBNull.Value);
                isinput.Add(1);
                ptype.Add(SqlDbType.Char);
                plength.Add(10);

                colsname.Add("FID");
                colsval.Add(saveFilePathIDLocation);
                isinput.Add(1);
                ptype.Add(SqlDbType.Char);
                plength.Add(10);

                colsname.Add("FNAME");
                colsval.Add(SaveFileName);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(255);

                colsname.Add("FDESC");
                string desc = string.Empty;
                colsval.Add(String.Empty);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(500);

                colsname.Add("UID");
                if (openedFrom == "FROMSHARECODES")
                {
                    colsval.Add("UR0000");
                }
                else
                {
                    colsval.Add(clsAppSetting.ApplicationSetting.UserID);
                }
                isinput.Add(1);
                ptype.Add(SqlDbType.Char);
                plength.Add(6);

                colsname.Add("VERNOTE");
                colsval.Add(Resources.Resource.Original_file);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(255);

                colsname.Add("NOTES");
                colsval.Add("");
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(0);

                colsname.Add("LINKTO");
                colsval.Add(System.DBNull.Value);
                isinput.Add(1);
                ptype.Add(SqlDbType.Char);
                plength.Add(10);

                colsname.Add("OCRFLAG");
                // The OCR flag depends on the stored name's extension: PDF, TIF or TIFF, or
                // anything else.
                if (Path.GetExtension(FileName.ToUpper(Common.getculture())) == ".PDF")
                {
                    colsval.Add(OCR.Import);
                }
                else if (Path.GetExtension(FileName.ToUpper(Common.getculture())) == ".TIF" || Path.GetExtension(FileName.ToUpper(Common.getculture())) == ".TIFF")
                {
                    colsval.Add(OCR.NotdoOCRImport);
                }
                else
                {
                    colsval.Add(OCR.OtherThanPDF);
                }
                isinput.Add(1);
                ptype.Add(SqlDbType.SmallInt);
                plength.Add(2);

                colsname.Add("SECTIONID");
                colsval.Add("");
                isinput.Add(1);
                ptype.Add(SqlDbType.Char);
                plength.Add(10);

                colsname.Add("SEID");
                // The new file inherits the security ID of the target folder.
                colsval.Add(dt.Rows[0]["SECURITYID"].ToString());
                isinput.Add(1);
                ptype.Add(SqlDbType.Char);
                plength.Add(10);

                colsname.Add("ATID");
                bool blnAudit = false;
                // When AUDITINHERIT parses as a boolean, true or false, the folder's audit ID is
                // used. Only a value that does not parse, such as an empty or null column, falls
                // back to the fixed audit ID.
                if (bool.TryParse(dt.Rows[0]["AUDITINHERIT"].ToString(), out blnAudit))
                {
                    colsval.Add(dt.Rows[0]["AUDITID"].ToString());
                }
                else
                {
                    colsval.Add("AT00000001");
                }
                isinput.Add(1);
                ptype.Add(SqlDbType.Char);
                plength.Add(10);

                colsname.Add("USERPROFILEDECISION");
                colsval.Add("1");
                isinput.Add(1);
                ptype.Add(SqlDbType.Char);
                plength.Add(10);

                colsname.Add("PROFILEID");
                // With no profile from the form, the folder's default profile is looked up once.
                // The result stays in strAsgProfileID for the later files of the same submission.
                if (strAsgProfileID == "")
                {
                    strAsgProfileID = GetProfileID();
                }
                colsval.Add(strAsgProfileID);
                isinput.Add(1);
                ptype.Add(SqlDbType.Char);
                plength.Add(6);

                colsname.Add("PROPERTYIDS");
                colsval.Add(assignedProIDs);
                isinput.Add(1);
                ptype.Add(SqlDbType.VarChar);
                plength.Add(1000);

                colsname.Add("PROPERTYVALS");
                colsval.Add(assignedProValues);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                // The size is the actual length of the values string, which can be 0 when no
                // properties are assigned.
                plength.Add(assignedProValues.Length);

                colsname.Add("CREATEDDATE");
                colsval.Add(System.DBNull.Value);
                isinput.Add(1);
                ptype.Add(SqlDbType.DateTime);
                plength.Add(8);

                colsname.Add("MODIFIEDDATE");
                colsval.Add(System.DBNull.Value);
                isinput.Add(1);
                ptype.Add(SqlDbType.DateTime);
                plength.Add(8);

                colsname.Add("ACCESSEDDATE");
                colsval.Add(System.DBNull.Value);
                isinput.Add(1);
                ptype.Add(SqlDbType.DateTime);
                plength.Add(8);

                // The new file's ID comes back through this InputOutput parameter and is read as
                // isoutput[0] after the call.
                colsname.Add("FILEID");
                colsval.Add(System.DBNull.Value);
                isinput.Add(ParameterDirection.InputOutput);
                ptype.Add(SqlDbType.Char);
                plength.Add(10);

                // Stays 0 unless one of the branches below reads a page count. PAGECOUNT then
                // receives 0.
                System.Nullable<int> noofPage = 0;

                int image = 0;
                int outPutImage = 0;
                // The imaging and PDF license is registered before any GdPicture call in this
                // method.
                new GdPicture10.LicenseManager().RegisterKEY("YOUR_GDPICTURE_LICENSE_KEY");
                gdPictureImaging1.SetLicenseNumber("YOUR_GDPICTURE_LICENSE_KEY");
                gdPicturePDF1.SetLicenseNumber("YOUR_GDPICTURE_LICENSE_KEY");
                colsname.Add("DOCUMENT");
                // Conversion happens only in template mode (CustomPDF 0) and only when the stored
                // name ends in .pdf. WORD bytes are exported through the rich-edit server, EXCEL
                // bytes through the workbook, and any other docType is kept as it is.
                if (Path.GetExtension(FileName.ToUpper(Common.getculture())) == ".PDF"  && CustomPDF == 0)
                {
                    MemoryStream mid = new MemoryStream(FileContent);
                    MemoryStream msout = new MemoryStream();
                    if (docType == "WORD")
                    {
                        RichEditDocumentServer server1 = new RichEditDocumentServer();
                        server1.LoadDocument(mid, wordFormat);
                        server1.ExportToPdf(msout);
                        MemoryStream ms = new MemoryStream();
                        byte[] ThumnailBytes = null;
                        // The format check looks at this path in the Upload folder and decides
                        // which thumbnail branch runs. The exported PDF in msout is what the file
                        // finally contains.
                        String NewInsertFilepath = HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "\\Upload\\" + FileName);
                        if (gdPictureImaging1.GetDocumentFormatFromFile(NewInsertFilepath) == GdPicture10.DocumentFormat.DocumentFormatPDF)
                        {
                            gdPicturePDF1.LoadFromStream(msout);
                            gdPicturePDF1.SelectPage(0);
                            outPutImage = gdPicturePDF1.GetPageThumbnail(170, 220, Color.Transparent);
                            if (outPutImage != 0)
                            {
                                Bitmap DrawImage = new Bitmap(gdPictureImaging1.GetBitmapFromGdPictureImage(outPutImage));
                                DrawImage.Save(ms, ImageFormat.Png);
                                ms.Position = 0;
                                ThumnailBytes = new byte[ms.Length];
                                ms.Read(ThumnailBytes, 0, Convert.ToInt32(ms.Length));
                                ms.Close();
                                ms.Dispose();
                                DrawImage.Dispose();
                                noofPage = gdPicturePDF1.GetPageCount();
                            }
                            gdPictureImaging1.ReleaseGdPictureImage(outPutImage);
                            gdPicturePDF1.CloseDocument();
                        }
                        else
                        {
                            image = gdPictureImaging1.CreateGdPictureImageFromFile(NewInsertFilepath);
                            if (image != 0)
                            {
                                gdPictureImaging1.ConvertTo32BppARGB(image);
                                outPutImage = gdPictureImaging1.CreateThumbnailHQ(image, 170, 220, Color.Transparent);
                            }
                            if (outPutImage != 0)
                            {
                                Bitmap DrawImage = new Bitmap(gdPictureImaging1.GetBitmapFromGdPictureImage(outPutImage));
                                ThumnailBytes = new byte[mid.Length];
                                mid.Read(ThumnailBytes, 0, Convert.ToInt32(mid.Length));
                                DrawImage.Dispose();
                                if (NewInsertFilepath.ToUpper().EndsWith("TIFF") || NewInsertFilepath.ToUpper().EndsWith("TIF"))
                                {
                                    gdPictureImaging1.TiffGetPageCount(image);
                                }
                            }
                            gdPictureImaging1.ReleaseGdPictureImage(outPutImage);
                            gdPictureImaging1.ReleaseGdPictureImage(image);
                            gdPicturePDF1.CloseDocument();
                        }
                        // FileContent becomes the exported PDF, whichever thumbnail branch ran
                        // before.
                        FileContent = msout.ToArray();
                    }
                    else if (docType == "EXCEL")
                    {
                        DevExpress.Spreadsheet.Workbook server1 = new DevExpress.Spreadsheet.Workbook();
                        server1.LoadDocument(mid, excelFormat);
                        server1.ExportToPdf(msout);
                        gdPicturePDF1.LoadFromStream(msout);
                        gdPicturePDF1.SelectPage(0);
                        outPutImage = gdPicturePDF1.GetPageThumbnail(170, 220, Color.Transparent);
                        if (outPutImage != 0)
                        {
                            MemoryStream ms = new MemoryStream();
                            byte[] ThumnailBytes = null;
                            Bitmap DrawImage = new Bitmap(gdPictureImaging1.GetBitmapFromGdPictureImage(outPutImage));
                            DrawImage.Save(ms, ImageFormat.Png);
                            ms.Position = 0;
                            ThumnailBytes = new byte[ms.Length];
                            ms.Read(ThumnailBytes, 0, Convert.ToInt32(ms.Length));
                            ms.Close();
                            mid.Close();
                            ms.Dispose();
                            mid.Dispose();
                            DrawImage.Dispose();
                            // The page count is read from the exported spreadsheet PDF once its
                            // first-page thumbnail has rendered.
                            noofPage = gdPicturePDF1.GetPageCount();
                        }

                        gdPictureImaging1.ReleaseGdPictureImage(outPutImage);
                        gdPicturePDF1.CloseDocument();
                        // The spreadsheet's PDF export replaces the template bytes for storage.
                        FileContent = msout.ToArray();
                    }
                    else
                    {
                        // Any other docType keeps FileContent. When the Upload path is recognized
                        // as a PDF, the page count is read from FileContent itself.
                        byte[] tmpImageSource = new byte[1024];
                        tmpImageSource = FileContent;
                        String NewInsertFilepath = HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "\\Upload\\" + FileName);
                        if (gdPictureImaging1.GetDocumentFormatFromFile(NewInsertFilepath) == GdPicture10.DocumentFormat.DocumentFormatPDF)
                        {
                            Stream s = new MemoryStream(tmpImageSource);
                            gdPicturePDF1.LoadFromStream(s);
                            gdPicturePDF1.SelectPage(0);
                            outPutImage = gdPicturePDF1.GetPageThumbnail(170, 220, Color.Transparent);
                            if (outPutImage != 0)
                            {
                                noofPage = gdPicturePDF1.GetPageCount();
                            }
                            gdPictureImaging1.ReleaseGdPictureImage(outPutImage);
                            gdPicturePDF1.CloseDocument();
                            s.Close();
                            s.Dispose();
                        }
                    }
                    mid.Close();
                    mid.Dispose();
                    msout.Close();
                    msout.Dispose();
                }
                else
                {
                    // Files that need no conversion are stored as given. The page count is read
                    // from FileContent when the Upload path is recognized as a PDF.
                    byte[] tmpImageSource = new byte[1024];
                    tmpImageSource = FileContent;
                    String NewInsertFilepath = HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "\\Upload\\" + FileName);
                    if (gdPictureImaging1.GetDocumentFormatFromFile(NewInsertFilepath) == GdPicture10.DocumentFormat.DocumentFormatPDF)
                    {
                        Stream s = new MemoryStream(tmpImageSource);
                        gdPicturePDF1.LoadFromStream(s);
                        gdPicturePDF1.SelectPage(0);
                        outPutImage = gdPicturePDF1.GetPageThumbnail(170,
                                                                     220,
                                                                     Color.Transparent);
                        if (outPutImage != 0)
                        {
                            noofPage = gdPicturePDF1.GetPageCount();
                        }
                        gdPictureImaging1.ReleaseGdPictureImage(outPutImage);
                        gdPicturePDF1.CloseDocument();
                        s.Close();
                        s.Dispose();
                    }
                }

                // The DOCUMENT parameter gets the final bytes, and its size parameter is the byte
                // length, or 0 for a null array.
                colsval.Add(FileContent);
                isinput.Add(1);
                ptype.Add(SqlDbType.VarBinary);
                long filesize = 0;
                if (FileContent != null)
                {
                    filesize = FileContent.Length;
                }
                else
                {
                    filesize = 0;
                }
                plength.Add(filesize);
                colsname.Add("THUMBNAIL");
                double ThumbNaillength = 0;
                // Thumbnail: in summary mode a viewer-supported extension first tries
                // Common.CreateThumbnailNew on the Upload path. If that returns null, page 1 of
                // FileContent is rendered at 170 by 220, which is also the only way used in other
                // modes. Unsupported extensions store no thumbnail.
                if (Common.CanOpenbyGDPictureViewer(Path.GetExtension(FileName)) & CustomPDF == 1)
                {
                    byte[] BinaryData = Common.CreateThumbnailNew((System.Web.HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "\\Upload\\" + FileName)), 170, 220, ref noofPage, 1);
                    if (BinaryData != null)
                    {
                        colsval.Add(BinaryData);
                        if ((object)BinaryData != System.DBNull.Value)
                        {
                            ThumbNaillength = BinaryData.Length;
                        }
                        else
                        {
                            ThumbNaillength = 0;
                        }
                    }
                    else
                    {
                        MemoryStream wb1 = new MemoryStream(FileContent);
                        gdPicturePDF1.LoadFromStream(wb1);
                        gdPicturePDF1.SelectPage(0);
                        // Renders page 1 of the stored bytes as a 170 by 220 image with a
                        // transparent background, and saves it as PNG.
                        outPutImage = gdPicturePDF1.GetPageThumbnail(170, 220, Color.Transparent);
                        if (outPutImage != 0)
                        {
                            MemoryStream ms = new MemoryStream();
                            Bitmap DrawImage = new Bitmap(gdPictureImaging1.GetBitmapFromGdPictureImage(outPutImage));
                            DrawImage.Save(ms, ImageFormat.Png);
                            colsval.Add(ms.ToArray());
                            ThumbNaillength = ms.ToArray().Length;
                            DrawImage.Dispose();
                            noofPage = gdPicturePDF1.GetPageCount();
                            ms.Close();
                            ms.Dispose();
                        }
                        else
                        {
                            colsval.Add(System.DBNull.Value);
                            ThumbNaillength = 0;
                        }
                        gdPictureImaging1.ReleaseGdPictureImage(outPutImage);
                        gdPicturePDF1.CloseDocument();
                        wb1.Close();
                        wb1.Dispose();
                    }
                }
                else if (Common.CanOpenbyGDPictureViewer(Path.GetExtension(FileName)))
                {
                    MemoryStream wb1 = new MemoryStream(FileContent);
                    gdPicturePDF1.LoadFromStream(wb1);
                    gdPicturePDF1.SelectPage(0);
                    outPutImage = gdPicturePDF1.GetPageThumbnail(170, 220, Color.Transparent);
                    if (outPutImage != 0)
                    {
                        MemoryStream ms = new MemoryStream();
                        Bitmap DrawImage = new Bitmap(gdPictureImaging1.GetBitmapFromGdPictureImage(outPutImage));
                        DrawImage.Save(ms, ImageFormat.Png);
                        colsval.Add(ms.ToArray());
                        ThumbNaillength = ms.ToArray().Length;
                        DrawImage.Dispose();
                        noofPage = gdPicturePDF1.GetPageCount();
                        ms.Close();
                        ms.Dispose();
                    }
                    else
                    {
                        colsval.Add(System.DBNull.Value);
                        ThumbNaillength = 0;
                    }
                    gdPictureImaging1.ReleaseGdPictureImage(outPutImage);
                    gdPicturePDF1.CloseDocument();
                    wb1.Close();
                    wb1.Dispose();
                }
                else
                {
                    colsval.Add(System.DBNull.Value);
                    ThumbNaillength = 0;
                }

                isinput.Add(1);
                ptype.Add(SqlDbType.VarBinary);
                // The thumbnail size is the PNG length, or 0 when no thumbnail is stored.
                plength.Add(ThumbNaillength);

                colsname.Add("PAGECOUNT");
                // PAGECOUNT gets whatever count was read above, 0 when none was.
                if (noofPage != null)
                {
                    colsval.Add(noofPage);
                }
                else
                {
                    colsval.Add(System.DBNull.Value);
                }
                isinput.Add(1);
                ptype.Add(SqlDbType.Int);
                plength.Add(4);

                colsname.Add("FSIZE");
                // FSIZE repeats the byte length that was sent as the DOCUMENT size.
                colsval.Add(filesize);
                isinput.Add(1);
                ptype.Add(SqlDbType.Float);
                plength.Add(8);

                colsname.Add("DOCUMENTTYPE");
                colsval.Add("0");
                isinput.Add(1);
                ptype.Add(SqlDbType.Char);
                plength.Add(1);

                colsname.Add("BASEDATE");
                colsval.Add(System.DBNull.Value);
                isinput.Add(1);
                ptype.Add(SqlDbType.DateTime);
                plength.Add(8);

                colsname.Add("DISPOSITIONDATE");
                colsval.Add(System.DBNull.Value);
                isinput.Add(1);
                ptype.Add(SqlDbType.DateTime);
                plength.Add(8);

                colsname.Add("SERIESID");
                colsval.Add(System.DBNull.Value);
                isinput.Add(1);
                ptype.Add(SqlDbType.Char);
                plength.Add(10);


                //// Custom Fields
                colsname.Add("CUSTFIELDIDS");
                colsval.Add(System.DBNull.Value);
                isinput.Add(1);
                ptype.Add(SqlDbType.VarChar);
                plength.Add(1000);

                colsname.Add("CUSTFIElDVALUES");
                colsval.Add(System.DBNull.Value);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(1000);


                colsname.Add("HOLDTYPE");
                colsval.Add(System.DBNull.Value);
                isinput.Add(1);
                ptype.Add(SqlDbType.VarChar);
                plength.Add(0);

                colsname.Add("HOLDREASON");
                colsval.Add(System.DBNull.Value);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(0);

                colsname.Add("VOLUME");
                colsval.Add(System.DBNull.Value);
                isinput.Add(1);
                ptype.Add(SqlDbType.Float);
                plength.Add(0);


                colsname.Add("FLAGID");
                // A flag is sent only when the form sets a document status; 0 sends a DB null.
                if (SubmitDocFlagID != 0)
                {
                    colsval.Add(SubmitDocFlagID);
                }
                else
                {
                    colsval.Add(System.DBNull.Value);
                }
                isinput.Add(1);
                ptype.Add(SqlDbType.Int);
                plength.Add(4);

                colsname.Add("WFID");

                // When any File control has a non-empty Value, no workflow is assigned. Otherwise
                // the form's workflow ID is used if one is set.
                if (dtControl.Select("Control='File' AND Value <> ''").Length > 0)
                {
                    colsval.Add(System.DBNull.Value);
                }
                else if (SubmitAssignWF != "")
                {
                    colsval.Add(SubmitAssignWF);
                }
                else
                {
                    colsval.Add(System.DBNull.Value);
                }
                isinput.Add(1);
                ptype.Add(SqlDbType.Char);
                plength.Add(10);

                colsname.Add("HASHCODEB");
                byte[] HashData = null;
                // Calling GetExtension twice returns the same upper-cased extension. MSG and EML
                // files are hashed by their message ID, so the same mail gives the same hash;
                // other files are hashed by content.
                string str = System.IO.Path.GetExtension(Path.GetExtension(FileName.ToUpper(Common.getculture())));
                if (str == ".MSG" || str == ".EML")
                {
                    string strmsgid = Common.GetMsgId(FileContent, str);
                    HashData = GalbeRio.ModMain.GetHash(ref strmsgid);
                }
                else
                {
                    HashData = GalbeRio.ModMain.GetHash(ref FileContent);
                }
                colsval.Add(HashData);
                isinput.Add(1);
                ptype.Add(SqlDbType.Binary);
                plength.Add(8);

                // SQL errors roll back and retry after a one-second pause, and the fifth failure
                // is rethrown, so one file gets up to five attempts. Other exceptions are rethrown
                // at once.
                int i1 = 0;
                while (true)
                {
                    try
                    {
                        objdb.BeginTran();
                        objdb.storeProcedureNonQuery("NEWFILE", colsname, colsval, isinput, ref isoutput, ptype, plength);
                        success = isoutput[0].ToString();
                        // IDs are joined with commas in storage order. Example: a second file with
                        // ID B after A gives "A,B".
                        if (importedFileID != "")
                        {
                            importedFileID = importedFileID + "," + success;
                        }
                        else
                        {
                            importedFileID = success;
                        }
                        objdb.CommitTran();
                        colsname.Clear();
                        colsval.Clear();
                        isinput.Clear();
                        isoutput.Clear();
                        ptype.Clear();
                        plength.Clear();
                        break;
                    }
                    catch (System.Data.SqlClient.SqlException sqlDBException)
                    {
                        // The transaction is rolled back before the pause, so the failed attempt
                        // leaves no partial row.
                        objdb.RollbackTran();
                        System.Threading.Thread.Sleep(1000);
                        i1++;
                        if (i1 > 4)
                        {
                            throw sqlDBException;
                        }
                        else
                        {
                            Common.Error_Display(sqlDBException);
                        }
                    }
                    catch (Exception ex)
                    {
                        success = "Ex[Upload]: " + ex.Message;
                        Common.Error_Display(ex);
                        throw ex;
                    }
                    finally
                    {
                        // Each attempt closes the connection and deletes any file named FileName
                        // in the Upload folder, whether the attempt worked or not.
                        objdb.closeConnection();
                        objdb.Dispose();
                        if (File.Exists(HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "\\Upload\\" + FileName)))
                        {
                            File.Delete(HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "\\Upload\\" + FileName));
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                gdPictureImaging1.Dispose();
                gdPicturePDF1.Dispose();
                success = "Ex[Upload]: " + ex.Message;
                Common.Error_Display(ex);
                // Rethrown after logging, so CreateDocument's catch returns false for the whole
                // submission.
                throw ex;
            }
        }


        private static byte[] GetData(string path)
        {
            string str = "this is my text";
            return System.Text.Encoding.ASCII.GetBytes(str);
        }
        private void DrawImage(string fileName, DevExpress.Pdf.PdfGraphics graphics, string OriginalFileName)
        {
            // Draws one uploaded image on the current PDF page: the caption at the top left in
            // 15-point Segoe UI, then the image starting at (10, 25). An image wider than a Letter
            // page is first scaled to fit the Letter size less 10 in each dimension.
            try
            {
                DataTable dt1 = new DataTable();
                DataTable dtControlCopy = dtControl.Copy();

                System.Drawing.Image newImage = System.Drawing.Image.FromFile(HttpContext.Current.Server.MapPath(HttpContext.Current.Request.ApplicationPath + "\\Upload\\" + fileName));
                if (newImage.Width > (int)DevExpress.Pdf.PdfPaperSize.Letter.Width)
                {
                    newImage = ScaleImage(newImage, (int)DevExpress.Pdf.PdfPaperSize.Letter.Width - 10, (int)DevExpress.Pdf.PdfPaperSize.Letter.Height - 10);
                }

                graphics.DrawString(OriginalFileName, new System.Drawing.Font("Segoe UI", 15, FontStyle.Regular), new SolidBrush(Color.FromArgb(255, Color.Black)), new PointF(0, 0));

                // The drawn rectangle is 10 units smaller than the image in each direction.
                // Example: a 500 by 300 image is drawn as 490 by 290 starting at (10, 25).
                graphics.DrawImage(newImage, new System.Drawing.RectangleF(10, 25, newImage.Width - 10, newImage.Height - 10));
            }
            catch (Exception)
            {
                throw;
            }
        }

        private System.Drawing.Image ScaleImage(System.Drawing.Image ImageToScale, int MaxWidth, int MaxHeight)
        {
            // Fits the image inside MaxWidth by MaxHeight with the aspect ratio kept, by applying
            // the smaller of the two ratios to both sides. Images smaller than the box are
            // enlarged. The result is a new bitmap, and the original is not disposed.
            var ratioX = (double)MaxWidth / ImageToScale.Width;
            var ratioY = (double)MaxHeight / ImageToScale.Height;
            var ratio = Math.Min(ratioX, ratioY);

            // Casting to int cuts off the fraction, so a side can end up one pixel short. Example:
            // 333 times 0.15 is 49.95, which becomes 49.
            var newWidth = (int)(ImageToScale.Width * ratio);
            var newHeight = (int)(ImageToScale.Height * ratio);

            var newImage = new Bitmap(newWidth, newHeight);
            using (var graphics = Graphics.FromImage(newImage))
                graphics.DrawImage(ImageToScale, 0, 0, newWidth, newHeight);

            return newImage;
        }


        /// <summary>
        /// Get Profile ID
        /// </summary>
        /// <returns></returns>
        private string GetProfileID()
        {
            // Reads the folder's profiles through GETALL with INTID 2 and a fixed user ID, and
            // returns the one flagged DEFAULTPROFILE = 1. Any error, including no default row,
            // returns the fixed fallback profile ID.
            try
            {
                ArrayList paramname = new ArrayList();
                ArrayList paramvalue = new ArrayList();
                DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                string strUserID = "UR0000";
                
                dbo.OpenConnection();
                paramname.Clear();
                paramvalue.Clear();
                paramname.Add("INTID");
                paramvalue.Add(2);
                paramname.Add("FID");
                paramvalue.Add(saveFilePathIDLocation);
                paramname.Add("UID");
                paramvalue.Add(strUserID);

                DataRow[] dr = dbo.storeProcedureDataTable("GETALL", paramname, paramvalue, null).Select("DEFAULTPROFILE = 1");
                dbo.Dispose();
                return dr[0]["PROFILEID"].ToString();
            }
            catch (Exception)
            {
                return "PF0001";
            }
        }


        /// <summary>
        /// Generate Entry ID
        /// </summary>
        /// <param name="prefix"></param>
        /// <param name="number"></param>
        /// <param name="incrNo"></param>
        /// <param name="curretEntryCounter"></param>
        /// <returns></returns>
        private string GenerateEntryID(string prefix, string number, int incrNo, int curretEntryCounter)
        {
            // Adds incrNo to the stored counter, pads it on the left with zeros to the length of
            // the start number, and puts the prefix in front. The new counter and the padded
            // number are written back so the next submission continues from here. A longer counter
            // is not cut: start "09" with counter 99 plus 1 gives "100".
            try
            {
                String sNumber = "";
                int numberLen = number.Length;
                curretEntryCounter = curretEntryCounter + incrNo;
                int curretEntryCounterLen = curretEntryCounter.ToString().Length;
                for (int i = 0; i < (numberLen - curretEntryCounterLen); i++)
                {
                    sNumber = sNumber + "0";
                }
                String countNumber = sNumber + curretEntryCounter.ToString();
                sNumber = prefix + countNumber;

                DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                dbo.OpenConnection();
                // Both updates use doubled quotes for the form ID. The start number is overwritten
                // with the padded value, so later IDs keep the same width.
                dbo.cmdExecuteNonQuery("UPDATE WEBEFORM_ENTRYIDINFO SET CURRENTCOUNTERVALUE = " + curretEntryCounter.ToString() + " WHERE EFORMID ='" + eFormID.Replace("'", "''") + "'");
                dbo.cmdExecuteNonQuery("UPDATE WEBEFORM_MASTER SET EID_STARTNO = '" + countNumber.Replace("'", "''") + "' WHERE EFORMID ='" + eFormID.Replace("'", "''") + "'");
                dbo.closeConnection();
                dbo.Dispose();

                return sNumber;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                // On error the custom ID is an empty string, not null, so the heading still shows
                // a Custom ID line with no value.
                return "";
            }
        }

        /// <summary>
        /// Null until GenerateEntryID runs. The PDF heading and the task email show a custom ID
        /// line only when it is not null.
        /// </summary>
        public string EntryID;

        /// <summary>
        /// Insert entry into pending notifications and store text
        /// </summary>
        private void GenerateNotification()
        {
            // Queues the form's notification email when it is enabled, with importedFileID as
            // attachments only when IncludeAttachment is set. For DV notification it then queues
            // task emails and adds one system notification per ID in DVUsers. Placeholders in
            // address, subject and body are filled at this point, so files must be stored first
            // for their IDs to be attached.
            try
            {
                if (EmailNotification)
                {
                    if (IncludeAttachment)
                    {
                        // To, BCC, subject and body each pass through ReplaceDynamicFields, which
                        // can also drop one trailing comma from an address list.
                        SendQuickEmail(ReplaceDynamicFields(ToField), "", ReplaceDynamicFields(EmailBody), ReplaceDynamicFields(Subject), ReplaceDynamicFields(BCCField), "", importedFileID);
                    }
                    else
                    {
                        SendQuickEmail(ReplaceDynamicFields(ToField), "", ReplaceDynamicFields(EmailBody), ReplaceDynamicFields(Subject), ReplaceDynamicFields(BCCField), "", "");
                    }
                }

                if (DVNotification)
                {
                    // Task emails go to the same comma-separated DVUsers list, and the vendor-name
                    // argument is passed as changedto.
                    SendTaskEmailAlert(eFormID, DVUsers, Resources.Resource.eFormNotification, TaskType.newTask, "SampleVendor");
                    // Each ID from the database function's comma-separated result gets its own
                    // notification row.
                    String[] toUsers = DVUsers.ToString().Split(',').ToArray();
                    for (int i = 0; i < toUsers.Length; i++)
                    {
                        CreateNotification("", toUsers[i].ToString(), Resources.Resource.eFormTasks, "", JalraVex.SYSTEMNOFICATIONTYPE.NEWEFORM);
                    }
                }
            }
            catch (Exception ex)
            {
                // Notification failures are only logged, so a stored document is not reported as
                // failed because of an email problem.
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Replace the text with dynamic elements
        /// </summary>
        /// <param name="s"></param>
        /// <returns></returns>
        private string ReplaceDynamicFields(String s)
        {
            // Fills {{ID}} placeholders in plain text through a temporary rich-edit document, then
            // the date, time and user tokens through UpdateDateAndTime, and removes one trailing
            // comma. The text comes back as plain text, and any error returns an empty string.
            try
            {
                RichEditDocumentServer richEditControl1 = new RichEditDocumentServer();
                richEditControl1.Text = s;
                String s1 = "", p1 = "";
                for (int i = 0; i <= dtControl.Rows.Count - 1; i++)
                {
                    // The ID is trimmed, so stray spaces around IDs stored in dtControl do not
                    // stop a match.
                    s1 = "{{" + dtControl.Rows[i]["ID"].ToString().Trim() + "}}";
                    p1 = dtControl.Rows[i]["TEXT"].ToString();
                    if (p1.Contains("&apos;"))
                    {
                        p1 = p1.Replace("&apos;", "'");
                    }
                    // File-upload values join their names with ♠ and are reduced to the first name
                    // without its extension. Example: "scan.pdf♠notes.docx" becomes "scan". A
                    // first name with no dot makes Substring throw, and the method returns an
                    // empty string.
                    if (p1.Contains("♠"))
                    {
                        p1 = p1.Split('♠').First().ToString();
                        p1 = p1.Substring(0, p1.LastIndexOf('.'));
                    }
                    richEditControl1.BeginUpdate();
                    // The search is case-sensitive, so {{idname}} does not match the ID idName.
                    foreach (DocumentRange range in richEditControl1.Document.FindAll(s1, DevExpress.XtraRichEdit.API.Native.SearchOptions.CaseSensitive))
                    {
                        richEditControl1.Document.InsertText(range.Start, p1);
                        richEditControl1.Document.Delete(range);

                    }

                    richEditControl1.EndUpdate();
                }
                UpdateDateAndTime(richEditControl1);
                // One trailing comma is removed after trimming. Example: "Red, Blue," becomes
                // "Red, Blue".
                if (richEditControl1.Text.Trim().EndsWith(","))
                {
                    richEditControl1.Text = richEditControl1.Text.Trim().Substring(0, richEditControl1.Text.Trim().Length - 1);
                }

                return richEditControl1.Text;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }

        /// <summary>
        /// Replace text with dynamic fields from profile
        /// </summary>
        /// <param name="s"></param>
        /// <returns></returns>
        private string ReplaceDynamicFieldsForProperty(String s)
        {
            // Fills placeholders of the form {{Header - ID}} used by profile property values. When
            // the text asks for a ".Full" name, extra Name rows are added to a copy of the
            // controls, joining the first, optional middle and last name text. idProfileIndex_
            // fields give VALUE instead of TEXT.
            try
            {
                RichEditDocumentServer richEditControl1 = new RichEditDocumentServer();
                richEditControl1.Text = s;
                String s1 = "", p1 = "";
                DataTable dtTemp = dtControl.Copy();
                int internalIcrementer = 0;

                if (s.Contains(".Full -"))
                {
                    // The last-name rows are paired in order with the first-name rows through
                    // internalIcrementer, so the name groups must appear in the same order in both
                    // lists.
                    DataRow[] data = dtTemp.Select("ID LIKE 'idFullName_Lname%'");
                    for (int icrementer = 0; icrementer < dtControl.Rows.Count; icrementer++)
                    {
                        if (dtControl.Rows[icrementer]["ID"].ToString().StartsWith("idFullName_Fname"))
                        {
                            DataRow dNew = dtTemp.NewRow();
                            // A middle name is detected only when the row right after the first
                            // name has MNAME in its ID. A first name in the last row makes this
                            // index step past the end, and the method returns an empty string.
                            if (dtControl.Rows[icrementer + 1]["ID"].ToString().ToUpper().Contains("MNAME"))
                            {
                                dNew["Control"] = Convert.ToString("Name");
                                // The header becomes the first-name header up to its first dot
                                // plus ".Full". Example: "Customer.First" gives "Customer.Full".
                                dNew["Header"] = Convert.ToString((dtTemp.Rows[icrementer]["Header"].ToString().Split('.'))[0] + ".Full");
                                // "idFullName_Lname" is 16 characters, so Substring(16) keeps the
                                // group suffix. Example: idFullName_Lname3 gives idFormField_3,
                                // and the placeholder is then {{Customer.Full - idFormField_3}}.
                                dNew["ID"] = Convert.ToString("idFormField_" + data[internalIcrementer]["ID"].ToString().Substring(16, data[internalIcrementer]["ID"].ToString().Length - 16));
                                dNew["Name"] = Convert.ToString(dtTemp.Rows[icrementer]["Name"]?.ToString() + " " + data[internalIcrementer]["Name"]?.ToString());
                                dNew["Value"] = Convert.ToString(dtTemp.Rows[icrementer]["Value"]?.ToString() + " " + dtTemp.Rows[icrementer + 1]["Value"]?.ToString() + " " + data[internalIcrementer]["Value"]?.ToString());
                                dNew["Text"] = Convert.ToString(dtTemp.Rows[icrementer]["Text"]?.ToString() + " " + dtTemp.Rows[icrementer + 1]["Text"]?.ToString() + " " + data[internalIcrementer]["Text"]?.ToString());
                            }
                            else
                            {
                                dNew["Control"] = Convert.ToString("Name");
                                dNew["Header"] = Convert.ToString((dtTemp.Rows[icrementer]["Header"].ToString().Split('.'))[0] + ".Full");
                                dNew["ID"] = Convert.ToString("idFormField_" + data[internalIcrementer]["ID"].ToString().Substring(16, data[internalIcrementer]["ID"].ToString().Length - 16));
                                dNew["Name"] = Convert.ToString(dtTemp.Rows[icrementer]["Name"]?.ToString() + " " + data[internalIcrementer]["Name"]?.ToString());
                                dNew["Value"] = Convert.ToString(dtTemp.Rows[icrementer]["Value"]?.ToString() + " " + data[internalIcrementer]["Value"]?.ToString());
                                dNew["Text"] = Convert.ToString(dtTemp.Rows[icrementer]["Text"]?.ToString() + " " + data[internalIcrementer]["Text"]?.ToString());
                            }
                            dtTemp.Rows.Add(dNew);
                            internalIcrementer++;
                        }
                    }
                }

                for (int i = 0; i <= dtTemp.Rows.Count - 1; i++)
                {
                    // Both header and ID are trimmed and joined by " - ", which must match the
                    // text stored in the property value exactly, since the search is
                    // case-sensitive.
                    s1 = "{{" + dtTemp.Rows[i]["Header"].ToString().Trim() + " - " + dtTemp.Rows[i]["ID"].ToString().Trim() + "}}";
                    if (dtTemp.Rows[i]["ID"].ToString().StartsWith("idProfileIndex_"))
                    {
                        p1 = dtTemp.Rows[i]["VALUE"].ToString();
                    }
                    else
                    {
                        p1 = dtTemp.Rows[i]["TEXT"].ToString();
                    }
                    // File-upload values keep every file name, joined by ", ", instead of being
                    // cut to the first name as in ReplaceDynamicFields.
                    if (dtTemp.Rows[i]["ID"].ToString().ToUpper().StartsWith("IDFUPD_"))
                    {
                        p1 = p1.Replace("♠", ", ");
                    }
                    if (p1.Contains("&apos;"))
                    {
                        p1 = p1.Replace("&apos;", "'");
                    }
                    richEditControl1.BeginUpdate();
                    foreach (DocumentRange range in richEditControl1.Document.FindAll(s1, DevExpress.XtraRichEdit.API.Native.SearchOptions.CaseSensitive))
                    {
                        richEditControl1.Document.InsertText(range.Start, p1);
                        richEditControl1.Document.Delete(range);

                    }

                    richEditControl1.EndUpdate();
                }
                // Only the copy is disposed, so the rows added above never reach dtControl.
                dtTemp.Dispose();
                UpdateDateAndTime(richEditControl1);
                return richEditControl1.Text;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }

        /// <summary>
        /// Update Date and Time in the text
        /// </summary>
        /// <param name="docServer"></param>
        /// <returns></returns>
        private void UpdateDateAndTime(RichEditDocumentServer docServer)
        {
            // Replaces date, time, custom-ID, submission-ID and user tokens in the body and the
            // first-section header and footer of a rich-edit document. Each FORMAT is wrapped in
            // another pair of braces for the search, so "{DDMMYYYY}" matches "{{{DDMMYYYY}}}",
            // "CUSTOMID" matches "{{CUSTOMID}}" and "{{USERNAME}}" matches "{{{{USERNAME}}}}".
            try
            {
                DataTable dt = new DataTable();
                dt.Columns.Add("FORMAT");
                dt.Columns.Add("VALUE");

                DataRow dr = dt.NewRow();
                // Values use the server's clock and current culture. Example: "ddMMyyyy" gives
                // eight digits, day first, and "MMM" gives the month abbreviation in that culture.
                dr["VALUE"] = DateTime.Now.ToString("ddMMyyyy");
                dr["FORMAT"] = "{DDMMYYYY}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("MM/dd/yyyy");
                dr["FORMAT"] = "{MM/DD/YYYY}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("MMddyyyy");
                dr["FORMAT"] = "{MMDDYYYY}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("yyyyMMdd");
                dr["FORMAT"] = "{YYYYMMDD}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("dd");
                dr["FORMAT"] = "{DD}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("ddd");
                dr["FORMAT"] = "{DDD}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("MM");
                dr["FORMAT"] = "{MM}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("MMM");
                dr["FORMAT"] = "{MMM}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("yy");
                dr["FORMAT"] = "{YY}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("yyyy");
                dr["FORMAT"] = "{YYYY}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("HHmmss");
                dr["FORMAT"] = "{HHmmss}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("hhmmsstt");
                dr["FORMAT"] = "{hhmmsstt}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("HH");
                dr["FORMAT"] = "{HH}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("hh");
                dr["FORMAT"] = "{hh}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                // Minute and second are stored as plain numbers without padding, so five minutes
                // gives "5", not "05".
                dr["VALUE"] = DateTime.Now.Minute;
                dr["FORMAT"] = "{mm}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.Second;
                dr["FORMAT"] = "{ss}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("tt");
                dr["FORMAT"] = "{tt}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                // A null EntryID puts an empty value into the row, so the custom-ID token is
                // replaced with nothing.
                dr["VALUE"] = EntryID;
                dr["FORMAT"] = "CUSTOMID";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                // A non-numeric InstanceID throws here, before any replacement, so the catch
                // leaves every token in the text.
                dr["VALUE"] = Convert.ToInt64(InstanceID);
                dr["FORMAT"] = "SUBMISSIONID";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                DBOperation.clsSQLDBOperation objdb = new DBOperation.clsSQLDBOperation(ConString);
                // Share-code submissions have no session user, so all three user tokens are
                // replaced with empty text.
                if (openedFrom == "FROMSHARECODES")
                {
                    dr["VALUE"] = "";
                    dr["FORMAT"] = "{{USERNAME}}";
                    dt.Rows.Add(dr);
                    dr = dt.NewRow();
                    dr["VALUE"] = "";
                    dr["FORMAT"] = "{{USEREMAIL}}";
                    dt.Rows.Add(dr);
                    dr = dt.NewRow();
                    dr["VALUE"] = "";
                    dr["FORMAT"] = "{{USERFULLNAME}}";
                }
                else
                {
                    // Rows[0] is read without a check, so a missing user row throws and no tokens
                    // are replaced in this call.
                    DataTable dt2 = objdb.cmdDataTable("SELECT USERNAME,FULLNAME,EMAIL FROM USERMASTER WHERE USERID='" + Convert.ToString(clsAppSetting.ApplicationSetting.UserID).Replace("'", "''") + "'");

                    dr["VALUE"] = dt2.Rows[0]["USERNAME"].ToString();
                    dr["FORMAT"] = "{{USERNAME}}";
                    dt.Rows.Add(dr);
                    dr = dt.NewRow();
                    dr["VALUE"] = dt2.Rows[0]["EMAIL"].ToString();
                    dr["FORMAT"] = "{{USEREMAIL}}";
                    dt.Rows.Add(dr);
                    dr = dt.NewRow();
                    dr["VALUE"] = dt2.Rows[0]["FULLNAME"].ToString();
                    dr["FORMAT"] = "{{USERFULLNAME}}";
                    dt2.Dispose();
                }
                // Adds the last user row, full name, in either branch.
                dt.Rows.Add(dr);


                dt.AcceptChanges();
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    docServer.BeginUpdate();
                    // Header and footer ranges are found before any body text changes. The header
                    // and footer are opened again below for editing and closed with the matching
                    // EndUpdate calls.
                    DevExpress.XtraRichEdit.API.Native.DocumentRange[] ranges = docServer.Document.FindAll("{{" + dt.Rows[i]["FORMAT"]?.ToString() + "}}", DevExpress.XtraRichEdit.API.Native.SearchOptions.CaseSensitive);
                    DevExpress.XtraRichEdit.API.Native.DocumentRange[] imagesHeader = docServer.Document.Sections[0].BeginUpdateHeader().FindAll("{{" + dt.Rows[i]["FORMAT"]?.ToString() + "}}", DevExpress.XtraRichEdit.API.Native.SearchOptions.CaseSensitive);
                    DevExpress.XtraRichEdit.API.Native.DocumentRange[] imagesFooter = docServer.Document.Sections[0].BeginUpdateFooter().FindAll("{{" + dt.Rows[i]["FORMAT"]?.ToString() + "}}", DevExpress.XtraRichEdit.API.Native.SearchOptions.CaseSensitive);

                    foreach (DevExpress.XtraRichEdit.API.Native.DocumentRange range in ranges)
                    {
                        // Inserting at the start and then deleting the range leaves the value
                        // where the token was.
                        docServer.Document.InsertText(range.Start, dt.Rows[i]["VALUE"].ToString());
                        docServer.Document.Delete(range);
                    }

                    DevExpress.XtraRichEdit.API.Native.SubDocument subDoc = docServer.Document.Sections[0].BeginUpdateHeader();
                    foreach (DevExpress.XtraRichEdit.API.Native.DocumentRange range in imagesHeader)
                    {
                        subDoc.InsertText(range.Start, dt.Rows[i]["VALUE"].ToString());
                        subDoc.Delete(range);
                    }
                    docServer.Document.Sections[0].EndUpdateHeader(subDoc);

                    SubDocument subDocFooter = docServer.Document.Sections[0].BeginUpdateFooter();
                    foreach (DevExpress.XtraRichEdit.API.Native.DocumentRange range in imagesFooter)
                    {
                        subDocFooter.InsertText(range.Start, dt.Rows[i]["VALUE"].ToString());
                        subDocFooter.Delete(range);
                    }
                    docServer.Document.Sections[0].EndUpdateFooter(subDocFooter);

                    docServer.EndUpdate();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Update date and Time in excel 
        /// </summary>
        /// <param name="exlServer"></param>
        /// <returns></returns>
        private void UpdateDateAndTime(DevExpress.Spreadsheet.Workbook exlServer)
        {
            // Does the same token filling for the first worksheet of a workbook, without the
            // MM/DD/YYYY form. Here user tokens are matched as {{USERNAME}}, {{USEREMAIL}} and
            // {{USERFULLNAME}}, and they are filled from the application settings even for
            // share-code submissions.
            try
            {
                DataTable dt = new DataTable();
                dt.Columns.Add("FORMAT");
                dt.Columns.Add("VALUE");

                DataRow dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("ddMMyyyy");
                dr["FORMAT"] = "{DDMMYYYY}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("MMddyyyy");
                dr["FORMAT"] = "{MMDDYYYY}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("yyyyMMdd");
                dr["FORMAT"] = "{YYYYMMDD}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("dd");
                dr["FORMAT"] = "{DD}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("ddd");
                dr["FORMAT"] = "{DDD}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("MM");
                dr["FORMAT"] = "{MM}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("MMM");
                dr["FORMAT"] = "{MMM}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("yy");
                dr["FORMAT"] = "{YY}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("yyyy");
                dr["FORMAT"] = "{YYYY}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("HHmmss");
                dr["FORMAT"] = "{HHmmss}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("hhmmsstt");
                dr["FORMAT"] = "{hhmmsstt}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("HH");
                dr["FORMAT"] = "{HH}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("hh");
                dr["FORMAT"] = "{hh}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.Minute;
                dr["FORMAT"] = "{mm}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.Second;
                dr["FORMAT"] = "{ss}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = DateTime.Now.ToString("tt");
                dr["FORMAT"] = "{tt}";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = EntryID;
                dr["FORMAT"] = "CUSTOMID";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = Convert.ToInt64(InstanceID);
                dr["FORMAT"] = "SUBMISSIONID";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = clsAppSetting.ApplicationSetting.UserName;
                dr["FORMAT"] = "USERNAME";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = clsAppSetting.ApplicationSetting.UserEmail;
                dr["FORMAT"] = "USEREMAIL";
                dt.Rows.Add(dr);

                dr = dt.NewRow();
                dr["VALUE"] = clsAppSetting.ApplicationSetting.UserFullName;
                dr["FORMAT"] = "USERFULLNAME";
                dt.Rows.Add(dr);

                dt.AcceptChanges();
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    DevExpress.Spreadsheet.Worksheet worksheet = exlServer.Worksheets[0];
                    exlServer.Worksheets.ActiveWorksheet = worksheet;
                    DevExpress.Spreadsheet.SearchOptions options = new DevExpress.Spreadsheet.SearchOptions();
                    options.SearchBy = SearchBy.Columns;
                    options.SearchIn = SearchIn.Values;
                    IEnumerable<Cell> searchCell = worksheet.Search("{{" + dt.Rows[i]["FORMAT"].ToString() + "}}", options);
                    exlServer.BeginUpdate();
                    foreach (Cell cell in searchCell)
                    {
                        String str = cell.Value.TextValue;
                        // The whole cell becomes text with the token replaced, even when the token
                        // was its only content.
                        cell.Value = str.Replace("{{" + dt.Rows[i]["FORMAT"].ToString() + "}}", dt.Rows[i]["VALUE"].ToString());
                    }
                    exlServer.EndUpdate();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Send Quick Email
        /// </summary>
        /// <param name="EmailTo"></param>
        /// <param name="EmailFrom"></param>
        /// <param name="EmailBody"></param>
        /// <param name="EmailSubject"></param>
        /// <param name="EmailBcc"></param>
        /// <param name="EmailCC"></param>
        /// <param name="AttachmentIDs"></param>
        /// <returns></returns>
        public bool SendQuickEmail(String EmailTo, String EmailFrom, String EmailBody, String EmailSubject, String EmailBcc, String EmailCC, String AttachmentIDs)
        {
            // Queues one email through ADDEMAILALERTQUEUE instead of sending it directly. The
            // sender is the session user, or for share-code submissions the server's configured
            // sender name and address, joined by ♠ either way. A fixed footer is always appended,
            // and any error returns false.
            ArrayList paramname = new ArrayList();
            ArrayList paramvalue = new ArrayList();
            try
            {
                DBOperation.clsSQLDBOperation objdb = new DBOperation.clsSQLDBOperation(Common.GetConnStr());

                objdb.OpenConnection();
                paramname.Clear();
                paramvalue.Clear();
                paramname.Add("EMAILALERTID");
                // Each queued email gets a new GUID as its alert ID.
                paramvalue.Add(System.Guid.NewGuid());
                paramname.Add("EMAILFROM");
                if (openedFrom == "FROMSHARECODES")
                {
                    paramvalue.Add(objdb.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='SENDERNAME'",false)?.ToString() + "♠" + objdb.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='SENDEREMAIL'",false)?.ToString());
                }
                else
                {
                    paramvalue.Add(clsAppSetting.ApplicationSetting.UserFullName + "♠" + clsAppSetting.ApplicationSetting.UserEmail);
                }
                paramname.Add("EMAILTO");
                paramvalue.Add(EmailTo.Trim());
                paramname.Add("EMAILCC");
                // An empty CC or BCC is sent as a DB null, not an empty string.
                if (EmailCC != "")
                {
                    paramvalue.Add(EmailCC.Trim());
                }
                else
                {
                    paramvalue.Add(System.DBNull.Value);
                }
                paramname.Add("EMAILBCC");
                if (EmailBcc != "")
                {
                    paramvalue.Add(EmailBcc.Trim());
                }
                else
                {
                    paramvalue.Add(System.DBNull.Value);
                }
                paramname.Add("EMAILSUBJECT");
                paramvalue.Add(EmailSubject);

                // When IncludeEmSubData is set, a heading with the form's designer name and a
                // table of every submitted field are appended to the body.
                if (IncludeEmSubData)
                {
                    EmailBody += "<p><BR/></p><table class=MsoNormalTable border=0 cellspacing=0 cellpadding=0 align=left width=484 style='width:362.65pt'>";
                    EmailBody += "<tr style='height:12.8pt'> <td style='background:#CCCCCC;padding:.75pt .75pt .75pt .75pt;height:12.8pt'> <p style='mso-element:frame;mso-element-frame-hspace:2.25pt;mso-element-wrap:around;mso-element-anchor-vertical:paragraph;mso-element-anchor-horizontal:column;mso-height-rule:exactly'> <b> <span style='font-family:\"Calibri\",sans-serif;color:black'>" + Resources.Resource.efDetails + " " + designerName+" </span> </b> <span style='font-family:\"Calibri\",sans-serif;color:black'> <o:p> </o:p> </span> </p> </td> </tr></table>";

                    EmailBody += "<br/><br/><table cellpadding=\"5\" cellspacing=\"2\" style=\"background-color:#dddddd; max-width:700px;\">";
                    EmailBody += "<tr>";
                    EmailBody += "<th>";
                    EmailBody += Resources.Resource.efField;
                    EmailBody += "</th>";
                    EmailBody += "<th>";
                    EmailBody += Resources.Resource.efValue;
                    EmailBody += "</th>";
                    EmailBody += "</tr>";
                    // A copy is passed because generateReportTable deletes gross-total rows from
                    // the table it receives.
                    DataTable dt1 = generateReportTable(dtControl.Copy());
                    for (int i = 0; i < dt1.Rows.Count; i++)
                    {
                        if (dt1.Rows[i]["TYPE"].ToString().ToUpper(cl) == "SIGNATURE")
                        {
                            EmailBody += "<tr>";
                            EmailBody += "<td style=\"width:210px;background-color:#EEEEEE;word-break:break-all;\" vertical-align: middle;>";
                            EmailBody += dt1.Rows[i]["HEADER"].ToString().Split('*').First();
                            EmailBody += "</td>";
                            EmailBody += "<td style=\"height:50px;width:490px;background-color:#FFF;word-break:break-all;\" vertical-align: middle;>";
                            // The signature text becomes an attribute-encoded image source, the
                            // same way as in the PDF summary.
                            EmailBody += "<img src=\"" + HttpUtility.HtmlAttributeEncode(dt1.Rows[i]["TEXT"].ToString()) + "\" style=\"height:100px; width:50%;\">";
                            EmailBody += "</td>";
                            EmailBody += "</tr>";
                        }

                        else if (dt1.Rows[i]["TYPE"].ToString().ToUpper(cl) == "FORMULATABLE")
                        {
                            EmailBody += "<tr>";
                            EmailBody += "<td style=\"width:210px;background-color:#EEEEEE;word-break:break-all; border: 1px solid black;\" vertical-align: middle; >";
                            EmailBody += dt1.Rows[i]["HEADER"].ToString().Split('*').First();
                            EmailBody += "</td><td></td></tr>";
                            EmailBody += "<td style=\"height:auto;\twidth:600px;background-color:#FFF;word-break:break-all; border: 1px solid black;\" vertical-align: middle; colspan=\"2\">";
                            EmailBody += CreateHTMLTableFromFormulaField(dt1.Rows[i]["TEXT"].ToString());
                            EmailBody += "</td>";
                            EmailBody += "</tr>";
                        }
                        else
                        {
                            EmailBody += "<tr>";
                            EmailBody += "<td style=\"width:210px;background-color:#EEEEEE;word-break:break-all;\" vertical-align: middle;>";
                            EmailBody += dt1.Rows[i]["HEADER"].ToString().Split('*').First();
                            EmailBody += "</td>";
                            EmailBody += "<td style=\"height:50px;width:600px;background-color:#FFF;word-break:break-all;\" vertical-align: middle;>";
                            // Separators become commas and one trailing comma is dropped. Example:
                            // "Red, Blue," becomes "Red, Blue".
                            String address = dt1.Rows[i]["TEXT"].ToString().Replace("♦", ", ").ToString().Replace("♠", ", ").ToString();
                            if (address.ToString().Trim().EndsWith(","))
                            {
                                address = address.Substring(0, address.ToString().Trim().Length - 1);
                            }
                            EmailBody += address;
                            EmailBody += "</td>";
                            EmailBody += "</tr>";
                        }
                    }

                    EmailBody += "</table><BR/>";
                }
                EmailBody += "<BR>";
                EmailBody += "<table width=100% cellspacing=0 border=0 align=Left style=\"font-family: verdana; font-size: 7.5pt;color: black\"><tr ><td><em>Document Management Software by</em> <span style=\"font-family: verdana; font-size: 7.5pt;color: #2E75B6\"><em><a href=\"http://www.samplevendor.example\"><span style=\"color: #ff0000\">Sample</span><span style=\"color: #000000\">Vendor</span></a></em></span></td></tr></table>";
                paramname.Add("EMAILBODY");
                paramvalue.Add(EmailBody);
                paramname.Add("ATTACHFILEID");
                // Comma-joined file IDs to attach, or an empty string for no attachments.
                paramvalue.Add(AttachmentIDs);
                objdb.storeProcedureNonQuery("ADDEMAILALERTQUEUE", paramname, paramvalue);
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                paramname = null;
                paramvalue = null;
            }

        }
        public bool SendTaskEmailAlert(string strTaskId, string TOUSERID, string strTask, TaskType eType, string changedto)
        {
            // Queues one alert email per user ID in the comma-separated TOUSERID through
            // ADDEMAILALERTQUEUE. The body lists form name, submission number, optional custom ID,
            // time and the server's public IP, plus the field table when IncludeFormData is set.
            // Any error returns false.
            ArrayList paramname = new ArrayList();
            ArrayList paramvalue = new ArrayList();
            DBOperation.clsSQLDBOperation objdb = null;
            try
            {

                String strMessage = null;
                String strTo = null;
                bool blIsCorrectUser = false;

                String[] arrInAvailableList = TOUSERID.Split(new string[] { "," }, StringSplitOptions.None);

                objdb = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objdb.OpenConnection();

                String strEmailFrom;
                String strFullName;
                // Share-code submissions use the server's configured sender, and others use the
                // session user's name and email.
                if (openedFrom == "FROMSHARECODES")
                {
                    strEmailFrom = objdb.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='SENDEREMAIL'",false).ToString();
                    strFullName = objdb.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='SENDERNAME'",false).ToString();
                }
                else
                {
                    strEmailFrom = clsAppSetting.ApplicationSetting.UserEmail;
                    paramvalue.Add(clsAppSetting.ApplicationSetting.UserEmail);
                    strFullName = clsAppSetting.ApplicationSetting.UserFullName;
                }
                for (short strAI = 0; strAI <= arrInAvailableList.Length - 1; strAI++)
                {
                    string safeUserID = arrInAvailableList[strAI].Replace("'", "''");
                    // A user is mailed only when DELFLAG is not "0" and GENERALEMAILALERT reads
                    // exactly "False". A user ID with no row makes the scalar call fail, and the
                    // method returns false.
                    if (objdb.cmdExecuteScalar("SELECT DELFLAG FROM USERMASTER WHERE USERID='" + safeUserID + "'",false).ToString() != "0")
                    {
                        blIsCorrectUser = true;
                        if (objdb.cmdExecuteScalar("SELECT GENERALEMAILALERT FROM USERMASTER WHERE USERID='" + safeUserID + "'",false).ToString() == "False")
                        {
                            if (blIsCorrectUser == true)
                            {
                                paramname.Clear();
                                paramvalue.Clear();
                                paramname.Add("EMAILALERTID");
                                paramvalue.Add(System.Guid.NewGuid());
                                paramname.Add("EMAILFROM");
                                paramvalue.Add(strFullName + "♠" + strEmailFrom);
                                paramname.Add("EMAILTO");
                                // A stored email of "-1" skips the user without queueing anything.
                                strTo = objdb.cmdExecuteScalar("SELECT EMAIL FROM USERMASTER WHERE USERID='" + safeUserID + "'",false).ToString();
                                if (strTo != "-1")
                                {
                                    paramvalue.Add(strTo);
                                    paramname.Add("EMAILCC");
                                    paramvalue.Add(System.DBNull.Value);
                                    paramname.Add("EMAILBCC");
                                    paramvalue.Add(System.DBNull.Value);
                                    paramname.Add("EMAILSUBJECT");
                                    paramvalue.Add(Resources.Resource.eFormAlert_Title + " " + strTask);
                                    string UserName = objdb.cmdExecuteScalar("SELECT CASE WHEN FULLNAME IS NULL THEN USERNAME WHEN FULLNAME='' THEN USERNAME ELSE FULLNAME END UNAME FROM USERMASTER WHERE USERID='" + safeUserID + "'",false).ToString();
                                    strMessage = "<head> <meta http-equiv=Content-Type content=\"text/html; charset=us-ascii\"> <meta name=Generator content=\"Microsoft Word 15 (filtered medium)\"> <style> <!-- /* Font Definitions */ @font-face { font-family:\"Cambria Math\"; panose-1:2 4 5 3 5 4 6 3 2 4; } @font-face { font-family:Calibri; panose-1:2 15 5 2 2 2 4 3 2 4; } /* Style Definitions */ p.MsoNormal, li.MsoNormal, div.MsoNormal { margin:0in; margin-bottom:.0001pt; font-size:12.0pt; font-family:\"Times New Roman\",serif; } a:link, span.MsoHyperlink { mso-style-priority:99; color:#0563C1; text-decoration:underline; } a:visited, span.MsoHyperlinkFollowed { mso-style-priority:99; color:#954F72; text-decoration:underline; } p { mso-style-priority:99; mso-margin-top-alt:auto; margin-right:0in; mso-margin-bottom-alt:auto; margin-left:0in; font-size:12.0pt; font-family:\"Times New Roman\",serif; } p.msonormal0, li.msonormal0, div.msonormal0 { mso-style-name:msonormal; mso-style-priority:99; mso-margin-top-alt:auto; margin-right:0in; mso-margin-bottom-alt:auto; margin-left:0in; font-size:12.0pt; font-family:\"Times New Roman\",serif; } span.EmailStyle19 { mso-style-type:personal; font-family:\"Calibri\",sans-serif; color:#1F497D; } span.EmailStyle20 { mso-style-type:personal; font-family:\"Calibri\",sans-serif; color:#1F497D; } span.EmailStyle21 { mso-style-type:personal-compose; font-family:\"Calibri\",sans-serif; color:windowtext; } .MsoChpDefault { mso-style-type:export-only; font-size:10.0pt; } @page WordSection1 { size:8.5in 11.0in; margin:1.0in 1.0in 1.0in 1.0in; } div.WordSection1 { page:WordSection1; } --></style> <!--[if gte mso 9]><xml><o:shapedefaults v:ext=\"edit\" spidmax=\"1026\" /></xml><![endif]--> <!--[if gte mso 9]><xml><o:shapelayout v:ext=\"edit\"><o:idmap v:ext=\"edit\" data=\"1\" /></o:shapelayout></xml><![endif]--> </head>";
                                    strMessage = strMessage + Resources.Resource.eFormEntry + " <B>" + FormName.ToString() + "</B>:<BR/><BR/>";
                                    strMessage = strMessage + "<table class=MsoNormalTable border=0 cellspacing=0 cellpadding=0 align=left> <tr> <td style='background:#CCCCCC;padding:.75pt .75pt .75pt .75pt'> <p style='mso-element:frame;mso-element-frame-hspace:2.25pt;mso-element-wrap:around;mso-element-anchor-vertical:paragraph;mso-element-anchor-horizontal:column;mso-height-rule:exactly'> <b> <span style='font-family:\"Calibri\",sans-serif;color:black'>" + Resources.Resource.efSubDetails + " </span> </b> <span style='font-family:\"Calibri\",sans-serif;color:black'> <o:p> </o:p> </span> </p> </td> </tr>";
                                    // InstanceID is parsed as Int64 for the submission line, so it
                                    // must hold digits.
                                    strMessage = strMessage + "<tr> <td style='padding:.75pt .75pt .75pt .75pt'> <table class=MsoNormalTable border=0 cellspacing=0 cellpadding=0 align=left width=484 style='width:362.85pt'> <tr style='height:13.55pt'> <td style='padding:.75pt .75pt .75pt .75pt;height:13.55pt'> <p style='mso-element:frame;mso-element-frame-hspace:2.25pt;mso-element-wrap:around;mso-element-anchor-vertical:paragraph;mso-element-anchor-horizontal:column;mso-height-rule:exactly'> <i> <span style='font-family:\"Calibri\",sans-serif;color:gray'>" + Resources.Resource.efSubID + " </span> </i> <span style='font-family:\"Calibri\",sans-serif;color:black'>  </span> </p> </td> <td style='padding:.75pt .75pt .75pt 7.5pt;height:13.55pt'>" + Convert.ToInt64(InstanceID).ToString() + " </td> </tr>";
                                    if (EntryID != null)
                                    {
                                        strMessage = strMessage + "<tr style='height:13.55pt'> <td style='padding:.75pt .75pt .75pt .75pt;height:13.55pt'> <p style='mso-element:frame;mso-element-frame-hspace:2.25pt;mso-element-wrap:around;mso-element-anchor-vertical:paragraph;mso-element-anchor-horizontal:column;mso-height-rule:exactly'> <i> <span style='font-family:\"Calibri\",sans-serif;color:gray'>" + Resources.Resource.efCustID + " <o:p> </o:p> </span> </i> </p> </td> <td style='padding:.75pt .75pt .75pt 7.5pt;height:13.55pt'> " + EntryID + " </td> </tr>";
                                    }
                                    // The time uses a fixed month-day-year pattern in the server's
                                    // current culture.
                                    strMessage = strMessage + "<tr style='height:13.55pt'> <td style='padding:.75pt .75pt .75pt .75pt;height:13.55pt'> <p style='mso-element:frame;mso-element-frame-hspace:2.25pt;mso-element-wrap:around;mso-element-anchor-vertical:paragraph;mso-element-anchor-horizontal:column;mso-height-rule:exactly'> <i> <span style='font-family:\"Calibri\",sans-serif;color:gray'>" + Resources.Resource.efDataTime + " <o:p> </o:p> </span> </i> </p> </td> <td style='padding:.75pt .75pt .75pt 7.5pt;height:13.55pt'> " + System.DateTime.Now.ToString("MM-dd-yyyy h:mm:ss tt") + " </td> </tr>";

                                    // The IP shown is the web server's own public address, fetched
                                    // from a public lookup service once for each recipient. A
                                    // failed request ends the method through the catch with false.
                                    using (System.Net.WebClient wc = new System.Net.WebClient())
                                    {
                                        var json = wc.DownloadString("http://ipinfo.io/json");
                                        var sIPASrtring = (new System.Web.Script.Serialization.JavaScriptSerializer().DeserializeObject(json)) as System.Collections.Generic.Dictionary<string, object>;
                                        var ipAdd = sIPASrtring["ip"];
                                        strMessage = strMessage + "<tr style='height:12.9pt'> <td style='padding:.75pt .75pt .75pt .75pt;height:12.9pt'> <p style='mso-element:frame;mso-element-frame-hspace:2.25pt;mso-element-wrap:around;mso-element-anchor-vertical:paragraph;mso-element-anchor-horizontal:column;mso-height-rule:exactly'> <i> <span style='font-family:\"Calibri\",sans-serif;color:gray'>" + Resources.Resource.efIP + " </span> </i> <span style='font-family:\"Calibri\",sans-serif;color:black'> <o:p> </o:p> </span> </p> </td> <td style='padding:.75pt .75pt .75pt 7.5pt;height:12.9pt'> " + ipAdd?.ToString() + " </td> </tr>";
                                    }
                                    strMessage = strMessage + "</table> </td> </tr> </table> <p>&nbsp;</p> <p>&nbsp;</p><BR/><BR/>";


                                    // Adds the same field table as SendQuickEmail, built from a
                                    // fresh copy of dtControl.
                                    if (IncludeFormData)
                                    {
                                        strMessage += "<p><BR/></p><table class=MsoNormalTable border=0 cellspacing=0 cellpadding=0 align=left width=484 style='width:362.65pt'>";
                                        strMessage += "<tr style='height:12.8pt'> <td style='background:#CCCCCC;padding:.75pt .75pt .75pt .75pt;height:12.8pt'> <p style='mso-element:frame;mso-element-frame-hspace:2.25pt;mso-element-wrap:around;mso-element-anchor-vertical:paragraph;mso-element-anchor-horizontal:column;mso-height-rule:exactly'> <b> <span style='font-family:\"Calibri\",sans-serif;color:black'>" + Resources.Resource.efDetails + " "+designerName+" </span> </b> <span style='font-family:\"Calibri\",sans-serif;color:black'> <o:p> </o:p> </span> </p> </td> </tr></table>";

                                        strMessage += "<br/><br/><table cellpadding=\"5\" cellspacing=\"2\" style=\"background-color:#dddddd; max-width:700px;\">";
                                        strMessage += "<tr>";
                                        strMessage += "<th>";
                                        strMessage += Resources.Resource.efField;
                                        strMessage += "</th>";
                                        strMessage += "<th>";
                                        strMessage += Resources.Resource.efValue;
                                        strMessage += "</th>";
                                        strMessage += "</tr>";
                                        DataTable dt1 = generateReportTable(dtControl.Copy());
                                        for (int i = 0; i < dt1.Rows.Count; i++)
                                        {
                                            if (dt1.Rows[i]["TYPE"].ToString().ToUpper(cl) == "SIGNATURE")
                                            {
                                                strMessage += "<tr>";
                                                strMessage += "<td style=\"width:210px;background-color:#EEEEEE;word-break:break-all;\" vertical-align: middle;>";
                                                strMessage += dt1.Rows[i]["HEADER"].ToString().Split('*').First();
                                                strMessage += "</td>";
                                                strMessage += "<td style=\"height:50px;width:490px;background-color:#FFF;word-break:break-all;\" vertical-align: middle;>";
                                                strMessage += "<img src=\"" + HttpUtility.HtmlAttributeEncode(dt1.Rows[i]["TEXT"].ToString()) + "\" style=\"height:100px; width:50%;\">";
                                                strMessage += "</td>";
                                                strMessage += "</tr>";
                                            }

                                            else if (dt1.Rows[i]["TYPE"].ToString().ToUpper(cl) == "FORMULATABLE")
                                            {
                                                strMessage += "<tr>";
                                                strMessage += "<td style=\"width:210px;background-color:#EEEEEE;word-break:break-all; border: 1px solid black;\" vertical-align: middle; >";
                                                strMessage += dt1.Rows[i]["HEADER"].ToString().Split('*').First();
                                                strMessage += "</td><td></td></tr>";
                                                strMessage += "<td style=\"height:auto;\twidth:600px;background-color:#FFF;word-break:break-all; border: 1px solid black;\" vertical-align: middle; colspan=\"2\">";
                                                strMessage += CreateHTMLTableFromFormulaField(dt1.Rows[i]["TEXT"].ToString());
                                                strMessage += "</td>";
                                                strMessage += "</tr>";
                                            }
                                            else
                                            {
                                                strMessage += "<tr>";
                                                strMessage += "<td style=\"width:210px;background-color:#EEEEEE;word-break:break-all;\" vertical-align: middle;>";
                                                strMessage += dt1.Rows[i]["HEADER"].ToString().Split('*').First();
                                                strMessage += "</td>";
                                                strMessage += "<td style=\"height:50px;width:600px;background-color:#FFF;word-break:break-all;\" vertical-align: middle;>";
                                                String address = dt1.Rows[i]["TEXT"].ToString().Replace("♦", ", ").ToString().Replace("♠", ", ").ToString();
                                                if (address.ToString().Trim().EndsWith(","))
                                                {
                                                    address = address.Substring(0, address.ToString().Trim().Length - 1);
                                                }
                                                strMessage += address;
                                                strMessage += "</td>";
                                                strMessage += "</tr>";
                                            }
                                        }

                                        strMessage += "</table><BR/>";
                                        strMessage += "<BR>";
                                    }
                                    strMessage += "<table width=100% cellspacing=0 border=0 align=Left style=\"font-family: verdana; font-size: 7.5pt;color: black\"><tr ><td><em>Document Management Software by</em> <span style=\"font-family: verdana; font-size: 7.5pt;color: #2E75B6\"><em><a href=\"http://www.samplevendor.example\"><span style=\"color: #ff0000\">Sample</span><span style=\"color: #000000\">Vendor</span></a></em></span></td></tr></table>";
                                    paramname.Add("EMAILBODY");
                                    paramvalue.Add(strMessage);
                                    paramname.Add("ATTACHFILEID");
                                    paramvalue.Add(System.DBNull.Value);
                                    // Each recipient gets its own queued email with its own GUID
                                    // and no attachments.
                                    objdb.storeProcedureNonQuery("ADDEMAILALERTQUEUE", paramname, paramvalue);
                                }
                            }
                        }
                    }
                }

                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
            finally
            {
                // The connection is closed and the lists released whether or not an error
                // occurred.
                if (objdb != null)
                {
                    objdb.closeConnection();
                }
                paramname = null;
                paramvalue = null;
            }

        }

        public void CreateNotification(string RefID, string UID, string strtask, string strEvent, JalraVex.SYSTEMNOFICATIONTYPE NotifyType)
        {
            // Adds one in-app notification for user UID through ADDNOTIFICATION, with title and
            // content chosen by NotifyType. A user whose DELFLAG reads "0" gets nothing. REFID is
            // taken from eFormID, and the status is "N".
            try
            {
                string eventype = "";
                string eventtitle = "";
                string eventcontent = "";
                System.Collections.ArrayList paramname = default(System.Collections.ArrayList);
                System.Collections.ArrayList paramvalue = default(System.Collections.ArrayList);
                paramname = new System.Collections.ArrayList();
                paramvalue = new System.Collections.ArrayList();
                string UName = "";

                DBOperation.clsSQLDBOperation objdb = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objdb.OpenConnection();

                if (objdb.cmdExecuteScalar("SELECT DELFLAG FROM USERMASTER WHERE USERID='" + UID.Replace("'", "''") + "'",false).ToString() == "0")
                {
                    return;
                }
                if (openedFrom == "FROMSHARECODES")
                {
                    // Share-code submissions name the fixed user account as the actor, and others
                    // use the session user's name.
                    UName = objdb.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='UR0000'",false).ToString();
                }
                else
                {
                    UName = clsAppSetting.ApplicationSetting.UserName;
                }

                switch (NotifyType)
                {
                    case JalraVex.SYSTEMNOFICATIONTYPE.NEWEVENT:
                        eventype = "TASKEVENT";
                        eventtitle = Resources.Resource.TaskNotify_ChangeEvent + " " + UName;
                        eventcontent = strEvent + " " + Resources.Resource.TaskNotify_for + " " + strtask;
                        break;
                    case JalraVex.SYSTEMNOFICATIONTYPE.NEWNOTEIN:
                        eventype = "NOTEIN";
                        eventtitle = Resources.Resource.TaskNotify_NewNoteBy + " " + UName;
                        eventcontent = Resources.Resource.TaskNotify_NewNoteAdded + " " + strtask;
                        break;
                    case JalraVex.SYSTEMNOFICATIONTYPE.NEWNOTEOUT:
                        eventype = "NOTEOUT";
                        eventtitle = Resources.Resource.TaskNotify_NewNoteBy + " " + UName;
                        eventcontent = Resources.Resource.TaskNotify_NewNoteAdded + " " + strtask;
                        break;
                    case JalraVex.SYSTEMNOFICATIONTYPE.NEWTASKIN:
                        eventype = "TASKIN";
                        eventtitle = Resources.Resource.TaskNotify_NewTaskFrom + " " + UName;
                        eventcontent = strtask;
                        break;
                    case JalraVex.SYSTEMNOFICATIONTYPE.NEWEFORM:
                        eventype = "EFORMS";
                        eventtitle = Resources.Resource.eFormNotification;
                        // The eForm notification formats its resource text with the form name and
                        // the acting user's name.
                        eventcontent = string.Format(Resources.Resource.eFormSubmision,FormName, UName);
                        break;
                }

                paramname.Add("REFID");
                paramname.Add("USERID");
                paramname.Add("EVENTTITLE");
                paramname.Add("EVENTCONTENT");
                paramname.Add("EVENTTYPE");
                paramname.Add("EVENTStatus");
                paramvalue.Clear();
                paramvalue.Add(eFormID);
                paramvalue.Add(UID);
                paramvalue.Add(eventtitle);
                paramvalue.Add(eventcontent);
                paramvalue.Add(eventype);
                paramvalue.Add("N");

                objdb.storeProcedureNonQuery("ADDNOTIFICATION", paramname, paramvalue);

                objdb.closeConnection();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);

            }
        }

        /// <summary>
        /// Save rules into the database 
        /// </summary>
        /// <param name="IntID"></param>
        /// <param name="WEFormID"></param>
        /// <param name="ruleName"></param>
        /// <param name="ControlField"></param>
        /// <param name="ControlFieldIDs"></param>
        /// <param name="ConditionFieldIDs"></param>
        /// <param name="ConditionValues"></param>
        /// <param name="CompareFieldIDs"></param>
        /// <param name="CompareValues"></param>
        /// <param name="Action"></param>
        /// <param name="ActionFields"></param>
        /// <param name="RuleData"></param>
        /// <param name="tempRuleID"></param>
        /// <param name="conditionTobeChecked"></param>
        /// <param name="RuleLevel"></param>
        /// <param name="SetValueIDs"></param>
        /// <param name="SetValueControls"></param>
        /// <param name="SetValueTo"></param>
        /// <param name="SetValue"></param>
        /// <returns></returns>
        public Boolean SaveRules(int IntID, string WEFormID, string ruleName, string ControlField, string ControlFieldIDs, string ConditionFieldIDs, string ConditionValues, string CompareFieldIDs, string CompareValues, string Action, string ActionFields, string RuleData, int tempRuleID, string conditionTobeChecked, int RuleLevel, String SetValueIDs, String SetValueControls, String SetValueTo, String SetValue)
        {
            // Sends all parts of a rule to WEBEFORM_RULE as input parameters. String sizes are
            // taken from the values, so a null string throws before the call and the method
            // returns false. RuleData is HTML-encoded first, and its length is measured after
            // encoding.
            try
            {
                DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(ConString);
                ArrayList paramname = new ArrayList();
                ArrayList paramval = new ArrayList();
                ArrayList isinput = new ArrayList();
                ArrayList ptype = new ArrayList();
                ArrayList plength = new ArrayList();
                ArrayList isoutput = new ArrayList();

                paramname.Add("INTID");
                paramval.Add(IntID);
                isinput.Add(1);
                ptype.Add(SqlDbType.Int);
                plength.Add(10);

                paramname.Add("EFORMID");
                paramval.Add(WEFormID);
                isinput.Add(1);
                ptype.Add(SqlDbType.VarChar);
                plength.Add(10);

                paramname.Add("RULENAME");
                paramval.Add(ruleName);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(ruleName.ToString().Length);

                paramname.Add("CONTROLFIELDS");
                paramval.Add(ControlField);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(ControlField.ToString().Length);

                paramname.Add("CONTROLFIELDID");
                paramval.Add(ControlFieldIDs);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(ControlFieldIDs.ToString().Length);

                paramname.Add("CONDITIONFIELDID");
                paramval.Add(ConditionFieldIDs);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(ConditionFieldIDs.ToString().Length);

                paramname.Add("CONDITIONVALUE");
                paramval.Add(ConditionValues);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(ConditionValues.ToString().Length);

                paramname.Add("COMPAREFIELDID");
                paramval.Add(CompareFieldIDs);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(CompareFieldIDs.ToString().Length);

                paramname.Add("COMPAREVALUE");
                paramval.Add(CompareValues);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(CompareValues.ToString().Length);

                paramname.Add("ACTION");
                paramval.Add(Action);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(Action.ToString().Length);

                paramname.Add("ACTIONFIELDS");
                paramval.Add(ActionFields);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(ActionFields.ToString().Length);

                paramname.Add("RULEDATA");
                // Encoding is applied again for the length, so the size matches the encoded text
                // actually sent.
                paramval.Add(System.Web.HttpUtility.HtmlEncode(RuleData));
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(System.Web.HttpUtility.HtmlEncode(RuleData).ToString().Length);

                paramname.Add("TEMPRULEID");
                paramval.Add(tempRuleID);
                isinput.Add(1);
                ptype.Add(SqlDbType.Int);
                plength.Add(1);

                paramname.Add("CONDITIONTOBECHECKED");
                paramval.Add(conditionTobeChecked);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(conditionTobeChecked.Length);

                paramname.Add("RULELEVEL");
                paramval.Add(RuleLevel);
                isinput.Add(1);
                ptype.Add(SqlDbType.Int);
                plength.Add(1);

                paramname.Add("SETVALUEIDS");
                paramval.Add(SetValueIDs);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(SetValueIDs.Length);

                paramname.Add("SETVALUECONTROLS");
                paramval.Add(SetValueControls);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(SetValueControls.Length);

                paramname.Add("SETVALUETO");
                paramval.Add(SetValueTo);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(SetValueTo.Length);

                paramname.Add("SETVALUE");
                paramval.Add(SetValue);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(SetValue.Length);

                dbo.storeProcedureNonQuery("WEBEFORM_RULE", paramname, paramval, isinput, ref isoutput, ptype, plength);
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }

        }

        /// <summary>
        /// Save Reports into the Database
        /// </summary>
        /// <param name="IntID"></param>
        /// <param name="REPORTID"></param>
        /// <param name="WEFormID"></param>
        /// <param name="ReportName"></param>
        /// <param name="ControlField"></param>
        /// <param name="ControlFieldIDs"></param>
        /// <param name="ConditionFieldIDs"></param>
        /// <param name="ConditionValues"></param>
        /// <param name="CompareFieldIDs"></param>
        /// <param name="CompareValues"></param>
        /// <param name="ColsToShow"></param>
        /// <param name="ConditionHTML"></param>
        /// <param name="conditionTobeChecked"></param>
        /// <param name="Details"></param>
        /// <returns></returns>
        public string SaveReports(int IntID, string REPORTID, string WEFormID, string ReportName, string ControlField, string ControlFieldIDs, string ConditionFieldIDs, string ConditionValues, string CompareFieldIDs, string CompareValues, string ColsToShow, string ConditionHTML, string conditionTobeChecked, string Details, string AutoFilterData = "")
        {
            // Saves a report's settings through WEBEFORM_SAVEREPORTDATA in the same positional
            // style as SaveRules. It returns the first output value, or an empty string when there
            // is none or on any error.
            try
            {
                DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(ConString);
                ArrayList paramname = new ArrayList();
                ArrayList paramval = new ArrayList();
                ArrayList isinput = new ArrayList();
                ArrayList ptype = new ArrayList();
                ArrayList plength = new ArrayList();
                ArrayList isoutput = new ArrayList();

                paramname.Add("INTID");
                paramval.Add(IntID);
                isinput.Add(1);
                ptype.Add(SqlDbType.Int);
                plength.Add(10);

                paramname.Add("REPORTID");
                paramval.Add(REPORTID);
                // Direction 3 equals ParameterDirection.InputOutput, so REPORTID is sent in and
                // read back as the first output value.
                isinput.Add(3);
                ptype.Add(SqlDbType.VarChar);
                plength.Add(10);

                paramname.Add("EFORMID");
                paramval.Add(WEFormID);
                isinput.Add(1);
                ptype.Add(SqlDbType.VarChar);
                plength.Add(10);

                paramname.Add("REPORTNAME");
                paramval.Add(ReportName);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(ReportName.ToString().Length);


                paramname.Add("CONTROLFIELDS");
                paramval.Add(ControlField);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(ControlField.ToString().Length);

                paramname.Add("CONTROLFIELDID");
                paramval.Add(ControlFieldIDs);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(ControlFieldIDs.ToString().Length);

                paramname.Add("CONDITIONFIELDID");
                paramval.Add(ConditionFieldIDs);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(ConditionFieldIDs.ToString().Length);

                paramname.Add("CONDITIONVALUE");
                paramval.Add(ConditionValues);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(ConditionValues.ToString().Length);

                paramname.Add("COMPAREFIELDID");
                paramval.Add(CompareFieldIDs);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(CompareFieldIDs.ToString().Length);

                paramname.Add("COMPAREVALUE");
                paramval.Add(CompareValues);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(CompareValues.ToString().Length);

                paramname.Add("COLSTOSHOW");
                paramval.Add(ColsToShow);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(ColsToShow.ToString().Length);

                paramname.Add("CONDITIONHTML");
                // The condition HTML is encoded before saving, and its size is the encoded length.
                paramval.Add(System.Web.HttpUtility.HtmlEncode(ConditionHTML));
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(System.Web.HttpUtility.HtmlEncode(ConditionHTML).ToString().Length);

                paramname.Add("CONDITIONTOBECHECKED");
                paramval.Add(conditionTobeChecked);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(conditionTobeChecked.Length);

                paramname.Add("USERID");
                // The report is saved against the session user's ID.
                paramval.Add(clsAppSetting.ApplicationSetting.UserID);
                isinput.Add(1);
                ptype.Add(SqlDbType.Char);
                plength.Add(6);

                paramname.Add("DETAILS");
                paramval.Add(Details);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(Details.Length);

                paramname.Add("AUTOFILTERDATA");
                paramval.Add(AutoFilterData);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                // AutoFilterData defaults to an empty string, which is sent with length 0.
                plength.Add(AutoFilterData.Length);

                dbo.storeProcedureNonQuery("WEBEFORM_SAVEREPORTDATA", paramname, paramval, isinput, ref isoutput, ptype, plength);
                if (isoutput.Count > 0)
                    return isoutput[0].ToString();
                return "";
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }

        }

        /// <summary>
        /// Update General Report Data
        /// </summary>
        /// <param name="REPORTID"></param>
        /// <param name="NewReportName"></param>
        /// <param name="Detail"></param>
        /// <returns></returns>
        public Boolean UpdateReportGeneralTabData(string REPORTID, string NewReportName, string Detail)
        {
            // Renames a report and updates its details through WEBEFORM_UPDATEREPORTGENERALDATA. A
            // null name or detail throws on Length and returns false.
            try
            {
                DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(ConString);
                ArrayList paramname = new ArrayList();
                ArrayList paramval = new ArrayList();
                ArrayList isinput = new ArrayList();
                ArrayList ptype = new ArrayList();
                ArrayList plength = new ArrayList();
                ArrayList isoutput = new ArrayList();

                paramname.Add("REPORTID");
                paramval.Add(REPORTID);
                isinput.Add(1);
                ptype.Add(SqlDbType.VarChar);
                plength.Add(10);

                paramname.Add("NEWREPORTNAME");
                paramval.Add(NewReportName);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(NewReportName.ToString().Length);

                paramname.Add("DETAILS");
                paramval.Add(Detail);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(Detail.ToString().Length);

                dbo.storeProcedureNonQuery("WEBEFORM_UPDATEREPORTGENERALDATA", paramname, paramval, isinput, ref isoutput, ptype, plength);
                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }

        }

        /// <summary>
        /// Update Report Column Data
        /// </summary>
        /// <param name="REPORTID"></param>
        /// <param name="ColumnData"></param>
        /// <returns></returns>
        public Boolean UpdateReportColumnTabData(string REPORTID, string ColumnData)
        {
            // Replaces a report's column settings through WEBEFORM_UPDATEREPORTCOLUMNDATA, and
            // returns false on any error.
            try
            {
                DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(ConString);
                ArrayList paramname = new ArrayList();
                ArrayList paramval = new ArrayList();
                ArrayList isinput = new ArrayList();
                ArrayList ptype = new ArrayList();
                ArrayList plength = new ArrayList();
                ArrayList isoutput = new ArrayList();

                paramname.Add("REPORTID");
                paramval.Add(REPORTID);
                isinput.Add(1);
                ptype.Add(SqlDbType.VarChar);
                plength.Add(10);

                paramname.Add("COLUMNDATA");
                paramval.Add(ColumnData);
                isinput.Add(1);
                ptype.Add(SqlDbType.NVarChar);
                plength.Add(ColumnData.ToString().Length);

                dbo.storeProcedureNonQuery("WEBEFORM_UPDATEREPORTCOLUMNDATA", paramname, paramval, isinput, ref isoutput, ptype, plength);

                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }

        /// <summary>
        /// Create Copy of the existing report
        /// </summary>
        /// <param name="REPORTID"></param>
        /// <returns></returns>
        public Boolean CreateReportCopy(string REPORTID)
        {
            // Asks WEBEFORM_CREATEREPORTCOPY to copy a report for the session user, and returns
            // false on any error.
            try
            {
                DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(ConString);
                ArrayList paramname = new ArrayList();
                ArrayList paramval = new ArrayList();
                ArrayList isinput = new ArrayList();
                ArrayList ptype = new ArrayList();
                ArrayList plength = new ArrayList();
                ArrayList isoutput = new ArrayList();

                paramname.Add("REPORTID");
                paramval.Add(REPORTID);
                isinput.Add(1);
                ptype.Add(SqlDbType.VarChar);
                plength.Add(10);

                paramname.Add("USERID");
                paramval.Add(clsAppSetting.ApplicationSetting.UserID);
                isinput.Add(1);
                ptype.Add(SqlDbType.Char);
                plength.Add(6);

                dbo.storeProcedureNonQuery("WEBEFORM_CREATEREPORTCOPY", paramname, paramval, isinput, ref isoutput, ptype, plength);

                return true;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }

        /// <summary>
        /// Get Formula
        /// </summary>
        /// <param name="FieldID"></param>
        /// <param name="EformID"></param>
        /// <returns></returns>
        public DataTable GetFormula(String FieldID, String EformID)
        {
            // Reads the rule rows for one rule name and form. WITH (INDEX(IDX_RULENAME)) is a SQL
            // Server hint that makes the query use that index. Quotes in both values are doubled,
            // and an error returns an empty table.
            DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            DataTable dt = new DataTable();
            dbo.OpenConnection();
            try
            {
                dt = dbo.cmdDataTable("SELECT RULENAME, CONTROLFIELDS, CONTROLFIELDID FROM WEBEFORM_RULES WITH (INDEX(IDX_RULENAME)) WHERE RULENAME='" + FieldID.Replace("'", "''") + "' AND EFORMID='" + EformID.Replace("'", "''") + "'");
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return dt;
        }

        /// <summary>
        /// Check whether field is used
        /// </summary>
        /// <param name="FieldID"></param>
        /// <param name="EformID"></param>
        /// <param name="RuleFor"></param>
        /// <returns></returns>
        public Boolean IsFieldUsed(String FieldID, String EformID, String RuleFor)
        {
            // Returns true as soon as the first rule named by any comma-separated entry in FieldID
            // has RuleFor inside its CONTROLFIELDID, matched as a substring. Otherwise it returns
            // false, including when the form has no rules or an error occurs.
            Boolean check = false;
            DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            DataTable dt1 = new DataTable();
            dbo.OpenConnection();
            try
            {
                dt1 = dbo.cmdDataTable("SELECT RULENAME, CONTROLFIELDS, CONTROLFIELDID FROM WEBEFORM_RULES WHERE EFORMID='" + EformID.Replace("'", "''") + "'");
                if (dt1.Rows.Count > 0)
                {
                    String[] fldlist = FieldID.Split(',');
                    if (fldlist.Length > 0)
                    {
                        for (int j = 0; j < fldlist.Length; j++)
                        {
                            string fldnm = fldlist[j].ToString();
                            // Only the first rule row with each name is checked.
                            DataRow[] dr = dt1.Select("RULENAME = '" + fldnm + "'");
                            for (int i = 0; i < dt1.Rows.Count; i++)
                            {
                                if (dr.Length > 0)
                                {
                                    if (Convert.ToString(dr[0]["CONTROLFIELDID"]).IndexOf(RuleFor) == -1)
                                    {
                                        check = false;
                                    }
                                    else
                                    {
                                        check = true;
                                        return check;
                                    }

                                }
                            }
                        }
                    }
                    else
                    {
                        return false;
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return check;
        }


        /// <summary>
        /// Get Reports
        /// </summary>
        /// <param name="REPORTID"></param>
        /// <param name="MODE"></param>
        /// <returns></returns>
        public DataTable GetReports(string REPORTID = "", int MODE = 0)
        {
            // Passes MODE and REPORTID to WEBEFORM_GETREPORTLIST. The defaults send mode 0 with an
            // empty report ID, and an error returns an empty table.
            DataTable dt = new DataTable();
            try
            {
                DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(ConString);
                ArrayList paramname = new ArrayList();
                ArrayList paramvalue = new ArrayList();
                paramname.Add("MODE");
                paramvalue.Add(MODE);
                paramname.Add("REPORTID");
                paramvalue.Add(REPORTID);
                dt = dbo.storeProcedureDataTable("WEBEFORM_GETREPORTLIST", paramname, paramvalue);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);

            }
            return dt;
        }


        /// <summary>
        /// Get Report Data
        /// </summary>
        /// <param name="REPORTID"></param>
        /// <returns></returns>
        public DataTable GetReportData(string REPORTID)
        {
            // Returns the rows of WEBEFORM_GETREPORTDATA for one report, or an empty table on
            // error.
            DataTable dt = new DataTable();
            try
            {
                DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(ConString);
                ArrayList paramname = new ArrayList();
                ArrayList paramvalue = new ArrayList();
                paramname.Add("REPORTID");
                paramvalue.Add(REPORTID);
                dt = dbo.storeProcedureDataTable("WEBEFORM_GETREPORTDATA", paramname, paramvalue);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);

            }
            return dt;
        }

        /// <summary>
        /// Assing Profile to folder
        /// </summary>
        /// <param name="FID"></param>
        public void AssignProfileToFolder(string FID)
        {
            // Puts the form's profile and property values on a folder through
            // UPDATEFILEFOLDERPROPERTY, sending the folder ID as FILEID. Property IDs are sent
            // ♠-separated, and values keep the comma form CreateDocument gave them. Errors are
            // only logged.
            try
            {
                ArrayList paramname = new ArrayList();
                ArrayList paramvalue = new ArrayList();

                paramname.Add("PROPERTYID");
                paramname.Add("PROPERTYVALUE");
                paramname.Add("FILEID");
                paramname.Add("PROFILEID");
                paramvalue.Add(assignedProIDs.ToString().Replace(',', '♠'));
                paramvalue.Add((assignedProValues));
                paramvalue.Add(FID);
                paramvalue.Add(strAsgProfileID);

                paramname.Add("USERID");
                if (openedFrom == "FROMSHARECODES")
                {
                    paramvalue.Add("UR0000");
                }
                else
                {
                    paramvalue.Add(clsAppSetting.ApplicationSetting.UserID);
                }


                DBOperation.clsSQLDBOperation objDBO = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDBO.OpenConnection();
                objDBO.storeProcedureNonQuery("UPDATEFILEFOLDERPROPERTY", paramname, paramvalue);
                objDBO.closeConnection();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Verify whether the user is allowed to access particular Edform id
        /// </summary>
        /// <param name="mode"></param>
        /// <param name="eFormID"></param>
        /// <param name="UID"></param>
        /// <returns></returns>
        public bool VerifyUser(int mode, string eFormID, string UID)
        {
            // Returns true when the first row of WEBEFORM_GETUSERWISEEFORMLIST has a COUNT other
            // than "0". A missing row or any other error gives false.
            try
            {
                DBOperation.clsSQLDBOperation dbo = new DBOperation.clsSQLDBOperation(ConString);
                ArrayList colsname = new ArrayList();
                ArrayList paramvalue = new ArrayList();
                colsname.Add("MODE");
                paramvalue.Add(mode);
                colsname.Add("EFORMID");
                paramvalue.Add(eFormID);
                colsname.Add("USERID");
                paramvalue.Add(UID);
                DataTable dt = dbo.storeProcedureDataTable("WEBEFORM_GETUSERWISEEFORMLIST", colsname, paramvalue);
                if (dt.Rows[0]["COUNT"].ToString() != "0")
                {
                    return true;
                }
                return false;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return false;
            }
        }
    }
}
