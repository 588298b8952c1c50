/*
 * Serves the page a signer reaches after acting on a signing request, and the download callback
 * behind it. On first load it reads the query values nextrecp, tokenid and subtokenid, settles on
 * one state string, shows the matching hidden message element and fills a recipient table from the
 * live or history tables; SetLicenseDetails fills the footer first. The callback logs a download
 * event when a subtokenid is present, then either writes one stored document to a GUID temp folder
 * or stages all documents, plus an optional certificate PDF built by createreport, and zips them.
 * Both download paths return a server file path as the callback result, and each database step
 * opens and closes its own clsSQLDBOperation.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using DBOperation;
using DevExpress.XtraReports.UI;
using System.IO;
using DevExpress.Compression;
using DevExpress.XtraPrinting;

using Resources;
namespace EvlaVia.SignRequest
{
    public partial class Success : System.Web.UI.Page
    {
        /// <summary>
        /// Does its work only on the first request, not on postbacks, and makes at most one message
        /// element visible; any exception is handed to Common.Error_Display.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                if (!IsPostBack)
                {
                    // nextrecp carries either a status keyword (cancel, error, signed, expired,
                    // SignReqsent, SignReqCancel) or the next signer's name; when absent it
                    // defaults to "-1", which is handled like "signed" below.
                    String sender_name = (Request["nextrecp"] ?? "-1").Trim();
                    SetLicenseDetails();

                    String tokenid;
                    // Without a tokenid nothing can be looked up, so the state is forced to
                    // norecordfound and the tokenid != "-1" test below skips the database check.
                    if (Request["tokenid"] == null)
                    {
                        tokenid = "-1";
                        sender_name = "norecordfound";
                    }
                    else
                    {
                        tokenid = Request["tokenid"].Trim();
                    }

                    String subtokenid;
                    bool blnrecpSigned;

                    // The status lookup runs only when no subtokenid came in. If the token still
                    // has a SIGNREQUEST_MASTER row, sender_name keeps the value from nextrecp;
                    // only a missing master row lets the history table override it.
                    if (Request["subtokenid"] == null && tokenid != "-1")
                    {
                        subtokenid = "-1";

                        clsSQLDBOperation operation = new clsSQLDBOperation(Common.GetConnStr());
                        operation.OpenConnection();
                        String sSQL = "SELECT STATUS,LASTACTIVITYDATE FROM [SIGNREQUEST_MASTER] WHERE TOKENID='" + tokenid.Replace("'", "''") + "'";
                        DataTable dt = operation.cmdDataTable(sSQL);
                        if (dt.Rows.Count == 0)
                        {
                            String sqlhistory = "SELECT STATUS,LASTACTIVITYDATE, DELFLAG FROM [SIGNREQUEST_HISTORY] WHERE TOKENID='" + tokenid.Replace("'", "''") + "'";
                            DataTable dthist = operation.cmdDataTable(sqlhistory);
                            if (dthist.Rows.Count > 0)
                            {
                                // DELFLAG is tested before STATUS, so a deleted request reads as
                                // cancel whatever its status; a history row matching neither test
                                // leaves sender_name unchanged.
                                if (dthist.Rows[0]["DELFLAG"].ToString() == "1")
                                {
                                    sender_name = "cancel";
                                }
                                else if (dthist.Rows[0]["STATUS"].ToString() == "3")
                                {
                                    sender_name = "signed";
                                }
                            }
                            else
                            {
                                sender_name = "norecordfound";
                            }
                        }
                        operation.closeConnection();
                        operation.Dispose();
                    }
                    else
                    {
                        // Reached when subtokenid is given, or when tokenid is "-1" and subtokenid
                        // is absent, which also yields "-1".
                        subtokenid = Request["subtokenid"] == null ? "-1" : Request["subtokenid"].Trim();
                    }

                    if (sender_name == "cancel")
                    {
                        idCancelMsg.Style["display"] = "block";
                    }
                    else if (sender_name == "error")
                    {
                        idErrormsg.Style["display"] = "block";
                    }
                    else if (sender_name == "signed" || sender_name == "-1")
                    {
                        // Shared branch for "signed" and the "-1" default: loads the recipients in
                        // RECP_ORDER from the live table and falls back to the history recipient
                        // table.
                        clsSQLDBOperation operation = new clsSQLDBOperation(Common.GetConnStr());
                        operation.OpenConnection();
                        String sqlrecipients = "SELECT SUBTOKENID, RECIPIENTNAME,STATUS,LASTACTIVITYDATE FROM SIGNREQUEST_RECIPIENTS WHERE TOKENID='" + tokenid.Replace("'", "''") + "' ORDER BY RECP_ORDER";
                        DataTable dtrecipients = operation.cmdDataTable(sqlrecipients);

                        if (dtrecipients.Rows.Count == 0) // check whether this tokenid is there in history table
                        {
                            String sqlrecipients1 = "SELECT SUBTOKENID, RECIPIENTNAME,STATUS,LASTACTIVITYDATE FROM SIGNREQHISTORY_RECIPIENT WHERE TOKENID='" + tokenid.Replace("'", "''") + "' ORDER BY RECP_ORDER";
                            dtrecipients = operation.cmdDataTable(sqlrecipients1);

                            // No recipients in either table shows the expired message; recipients
                            // found only in history show the completed message and, with
                            // blnrecpSigned true, go to myTable1.
                            if (dtrecipients.Rows.Count == 0)
                            {
                                idExpired.Style["display"] = "block";
                                blnrecpSigned = false;
                            }
                            else
                            {
                                idSignProcessCompleted.Style["display"] = "block";
                                blnrecpSigned = true;
                            }
                        }
                        else
                        {
                            // blnrecpSigned ends true only when every row has STATUS "3";
                            // recpSigned is set when the row whose SUBTOKENID equals the request's
                            // subtokenid has that status. Example: statuses 3, 3, 1 with
                            // subtokenid matching the second row give blnrecpSigned false and
                            // recpSigned true, so idAlreadySigned shows and the rows go to
                            // mytable2.
                            bool recpSigned = false;
                            blnrecpSigned = true;
                            foreach (DataRow dtRow in dtrecipients.Rows)
                            {
                                if (dtRow["STATUS"].ToString() == "3")
                                {
                                    if (dtRow["SUBTOKENID"].ToString() == subtokenid)
                                    {
                                        recpSigned = true;
                                    }
                                }
                                else
                                {
                                    blnrecpSigned = false;
                                }
                            }
                            // When not everyone has STATUS "3" and the current recipient's row
                            // doesn't either, no message element is shown; only mytable2 is
                            // filled.
                            if (!blnrecpSigned)
                            {
                                if (recpSigned)
                                {
                                    idAlreadySigned.Style["display"] = "block";
                                }
                            }
                            else
                            {
                                idSignProcessCompleted.Style["display"] = "block";
                            }
                        }
                        // Each recipient becomes a three-cell row: a tick cell and the
                        // LASTACTIVITYDATE only for STATUS "3", with the name in the middle. The
                        // target table follows blnrecpSigned, so it matches the message chosen
                        // above.
                        if (dtrecipients.Rows.Count > 0)
                        {
                            foreach (DataRow dtRow in dtrecipients.Rows)
                            {
                                HtmlTableRow myrow = new HtmlTableRow();
                                HtmlTableCell mycell = new HtmlTableCell();
                                HtmlTableCell mycell1 = new HtmlTableCell();
                                HtmlTableCell mycell2 = new HtmlTableCell();
                                if (dtRow["STATUS"].ToString() == "3")
                                {
                                    mycell.Width = "30px";
                                    mycell.Align = "Center";
                                    mycell.Attributes["class"] = "icon-tick";
                                    mycell2.InnerText = dtRow["LASTACTIVITYDATE"].ToString();
                                }
                                else
                                {
                                    mycell2.InnerText = "";
                                }
                                mycell1.InnerText = dtRow["RECIPIENTNAME"].ToString();
                                myrow.Cells.Add(mycell);
                                myrow.Cells.Add(mycell1);
                                myrow.Cells.Add(mycell2);
                                myrow.Height = "30px";
                                if (!blnrecpSigned)
                                {
                                    mytable2.Rows.Add(myrow);
                                }
                                else
                                {
                                    myTable1.Rows.Add(myrow);
                                }
                            }
                        }
                        operation.closeConnection();
                        operation.Dispose();

                    }
                    else if (sender_name == "expired")
                    {
                        idExpired.Style["display"] = "block";
                    }
                    else if (sender_name == "norecordfound")
                    {
                        // A token found nowhere is shown with the same element as an explicit
                        // expired state.
                        idExpired.Style["display"] = "block";
                    }
                    else if (sender_name == "SignReqsent")
                    {
                        idSignReqSent.Style["display"] = "block";
                    }
                    else if (sender_name == "SignReqCancel")
                    {
                        idSignReqCancelled.Style["display"] = "block";
                    }
                    else
                    {
                        // Any other nextrecp value is taken as the next signer's name and
                        // HTML-encoded before it replaces the {nextsigner} placeholder in the
                        // markup.
                        idSuccess.Style["display"] = "block";
                        NextRecptxt.InnerHtml = NextRecptxt.InnerHtml.Replace("{nextsigner}", HttpUtility.HtmlEncode(sender_name));

                        // Lists the live recipients into myTable3 with the same row layout as
                        // above; there is no history fallback here, so a token found only in
                        // history leaves this table empty.
                        clsSQLDBOperation operation = new clsSQLDBOperation(Common.GetConnStr());
                        operation.OpenConnection();
                        String sqlrecipients = "SELECT RECIPIENTNAME,STATUS,LASTACTIVITYDATE FROM SIGNREQUEST_RECIPIENTS WHERE TOKENID='" + tokenid.Replace("'", "''") + "' ORDER BY RECP_ORDER ";
                        DataTable dtrecipients = operation.cmdDataTable(sqlrecipients);
                        if (dtrecipients.Rows.Count > 0)
                        {
                            foreach (DataRow dtRow in dtrecipients.Rows)
                            {
                                HtmlTableRow myrow = new HtmlTableRow();
                                HtmlTableCell mycell = new HtmlTableCell();
                                HtmlTableCell mycell1 = new HtmlTableCell();
                                HtmlTableCell mycell2 = new HtmlTableCell();
                                if (dtRow["STATUS"].ToString() == "3")
                                {
                                    mycell.Width = "30px";
                                    mycell.Align = "Center";
                                    mycell.Attributes["class"] = "icon-tick";
                                    mycell2.InnerText = dtRow["LASTACTIVITYDATE"].ToString();
                                }
                                else
                                {
                                    mycell2.InnerText = "";
                                }
                                mycell1.InnerText = dtRow["RECIPIENTNAME"].ToString();
                                myrow.Cells.Add(mycell);
                                myrow.Cells.Add(mycell1);
                                myrow.Cells.Add(mycell2);
                                myrow.Height = "30px";
                                myTable3.Rows.Add(myrow);
                            }
                        }
                        operation.closeConnection();
                        operation.Dispose();
                    }


                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Uses the footer's existing markup as a format string, so the markup needs a {0}
        /// placeholder for the company name, and any other single brace in it would make
        /// string.Format throw.
        /// </summary>
        private void SetLicenseDetails()
        {
            
            clsSQLDBOperation DBOperation = new clsSQLDBOperation(Common.GetConnStr());
            DBOperation.OpenConnection();
            String getlicensedata = "SELECT COMPANYNAME FROM SETTING";
            var CompName = DBOperation.cmdExecuteScalar(getlicensedata, false).ToString();
            var OldInner = compfooter.InnerHtml;
            compfooter.InnerHtml = string.Format(OldInner, CompName);
            DBOperation.closeConnection();
            DBOperation.Dispose();
        }

        /// <summary>
        /// e.Parameter is expected as DownloadZipFile##mode##device: the prefix is stripped and the
        /// rest split on "##", so "DownloadZipFile##2##Desktop" gives split[0] "2" and split[1]
        /// "Desktop". Fewer than two parts throws, and the outer catch reports it.
        /// </summary>
        protected void cbMain_Callback(object source, DevExpress.Web.CallbackEventArgs e)
        {
            try
            {
                string[] split = e.Parameter.Replace("DownloadZipFile##", "").Split(new string[] { "##" }, StringSplitOptions.None);
                string sDevice = split[1].ToString();

                // The connection opens outside the inner try so its finally closes it on every
                // path, including when tokenid is absent and Trim throws.
                clsSQLDBOperation operation = new clsSQLDBOperation(Common.GetConnStr());
                operation.OpenConnection();
                try
                {
                String tokenid = Request["tokenid"].Trim();
                String subtokenid;
                if (Request["subtokenid"] == null)
                {
                    subtokenid = "-1";
                }
                else
                {
                    subtokenid = Request["subtokenid"].Trim();
                }

                String sSQL;
                // FILENAME is cut after the last backslash: for C:\docs\a.pdf the reversed text
                // has its first backslash at position 6, so RIGHT takes 5 characters, a.pdf. The
                // appended backslash makes a path with none come back whole.
                sSQL = "SELECT [FILEID], right([SIGNREQHISTORY_FILEINFO].FILENAMEPATH, charindex('\\', reverse([SIGNREQHISTORY_FILEINFO].FILENAMEPATH) + '\\') - 1) FILENAME FROM [SIGNREQHISTORY_FILEINFO] WHERE TOKENID='" + tokenid.Replace("'", "''") + "'";
                DataTable dt1 = operation.cmdDataTable(sSQL);
                bool blnsingledownload = false;
                bool blncreatereport;
                // Mode "2" always builds a zip with the signature certificate. Any other mode
                // sends exactly one file unzipped and zips otherwise; zero files also take the zip
                // path, archiving an empty staging folder.
                if (split[0] == "2")
                {
                    blncreatereport = true;
                    blnsingledownload = false;
                }
                else
                {
                    blncreatereport = false;
                    if (dt1.Rows.Count > 1)
                    {
                        blnsingledownload = false;
                    }
                    else if (dt1.Rows.Count == 1)
                    {
                        blnsingledownload = true;
                    }
                }
                // fids joins all FILEIDs with commas, e.g. FL1,FL2, and serves only as the FILEID
                // value of the event log entry.
                String fids = "";
                foreach (DataRow dtRow in dt1.Rows)
                {
                    if (fids == "")
                    {
                        fids = dtRow["FILEID"].ToString();
                    }
                    else
                    {
                        fids = fids + "," + dtRow["FILEID"].ToString();
                    }
                }
                String IPAdd = null;
                // The forwarded-for header is read first; Common.GetIP4Address supplies the
                // address when that header is absent or empty.
                IPAdd = HttpContext.Current.Request.ServerVariables["HTTP_X_FORWARDED_FOR"];
                if (string.IsNullOrEmpty(IPAdd))
                {
                    IPAdd = Common.GetIP4Address();
                }
                var _clientipaddress = IPAdd.ToString();
                var devide = sDevice;
                // Only a request carrying subtokenid writes an event log entry; the download
                // itself happens either way.
                if (subtokenid != "-1")
                {
                    // The name, value, type, size and status lists are parallel: one index across
                    // them describes one stored procedure parameter, so each parameter must add to
                    // all five in the same order. ACTIVITY adds its name first, its value and size
                    // in the branch, then its type and status on the next line, which keeps the
                    // indexes aligned.
                    ArrayList paramname = new ArrayList();
                    ArrayList paramvalue = new ArrayList();
                    ArrayList paramtype = new ArrayList();
                    ArrayList paramsize = new ArrayList();
                    ArrayList paramstatus = new ArrayList();
                    ArrayList paramreturn = new ArrayList();

                    paramname.Add("TOKENID"); paramvalue.Add(tokenid); paramtype.Add(SqlDbType.NVarChar); paramsize.Add(tokenid.Length); paramstatus.Add(1);
                    paramname.Add("SUBTOKENID"); paramvalue.Add(subtokenid); paramtype.Add(SqlDbType.NVarChar); paramsize.Add(subtokenid.Length); paramstatus.Add(1);
                    paramname.Add("FILEID"); paramvalue.Add(fids); paramtype.Add(SqlDbType.VarChar); paramsize.Add(fids.Length); paramstatus.Add(1);
                    paramname.Add("IPADDRESS"); paramvalue.Add(_clientipaddress); paramtype.Add(SqlDbType.NVarChar); paramsize.Add(_clientipaddress.Length); paramstatus.Add(1);
                    paramname.Add("DEVICE"); paramvalue.Add(devide); paramtype.Add(SqlDbType.NVarChar); paramsize.Add(devide.Length); paramstatus.Add(1);
                    paramname.Add("ACTIVITY"); if (!blncreatereport) { paramvalue.Add("Document Downloaded"); paramsize.Add("Document Downloaded".Length); } else { paramvalue.Add("Document and Sign Certificate Downloaded"); paramsize.Add("Document and Sign Certificate Downloaded".Length); }
                    paramtype.Add(SqlDbType.NVarChar); paramstatus.Add(1);

                    operation.storeProcedureNonQuery("SIGNREQUEST_ADDEVENTLOG", paramname, paramvalue, paramstatus, ref paramreturn, paramtype, paramsize);
                }
                if (!blnsingledownload)
                {
                    e.Result = ZipAllFiles(dt1, tokenid, subtokenid, blncreatereport);
                }
                else
                {
                    e.Result = DownloadSingleFile(dt1);
                }
                }
                finally
                {
                    operation.closeConnection();
                    operation.Dispose();
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Writes the token's first file to a fresh GUID folder under the application's Temp folder
        /// and returns its full path. Removing "SignRequest\" from the mapped path makes Temp
        /// resolve beside the page's folder, not inside it. When FileDetails finds no row, nothing
        /// is written and the path stays empty.
        /// </summary>
        private String DownloadSingleFile(DataTable dt1)
        {
            try
            {
                String TempDirectory = Guid.NewGuid().ToString() + '/';
                Directory.CreateDirectory(Server.MapPath("Temp/").Replace("SignRequest\\", "") + TempDirectory);
                string sfilepath = "";
                DataTable dtFileDetails = FileDetails(dt1.Rows[0]["FILEID"].ToString());
                if (dtFileDetails.Rows.Count > 0)
                {
                    // DOCUMENT must hold binary data; any other value makes the cast throw, and
                    // the catch returns an empty string.
                    Byte[] filecontents = (byte[])dtFileDetails.Rows[0]["DOCUMENT"];
                    sfilepath = Server.MapPath("Temp/").Replace("SignRequest\\", "") + TempDirectory + '/' + dtFileDetails.Rows[0]["FILENAME"].ToString();
                    FileStream fileStream1 = new FileStream(sfilepath, FileMode.Create);
                    fileStream1.Seek(0, SeekOrigin.Begin);
                    fileStream1.Write(filecontents, 0, filecontents.Length);
                    fileStream1.Close();
                }
                // Ampersands become the spade character before HTML encoding, so an ampersand in
                // the path produces no &amp; entity in the result.
                return HttpUtility.HtmlEncode(sfilepath.Replace("&", "♠"));
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }

        /// <summary>
        /// Builds the signature certificate PDF for a token. The first table of the stored
        /// procedure result fills the header labels from its first row; the files, signers and
        /// activity bands bind to the tables named Table1, Table2 and Table3 of the same DataSet.
        /// </summary>
        protected void createreport(string tempguid, string tokenid, string subtokenid)
        {
            SignCertificate SignCertificatereport = new SignCertificate();
            clsSQLDBOperation DBOperation = new clsSQLDBOperation(Common.GetConnStr());
            DBOperation.OpenConnection();

            DataSet ds = new DataSet();
            ArrayList arlevidencefields = new ArrayList();
            ArrayList arlevidencevalues = new ArrayList();
            arlevidencefields.Add("TOKENID");
            arlevidencevalues.Add(tokenid);
            DBOperation.storeProcedureDataset("SIGNREQUEST_SIGNCERTIFICATE", ref ds, arlevidencefields, arlevidencevalues, null, null);
            // The creation label is set before the row check, so it is filled even when the header
            // table is empty.
            SignCertificatereport.lblcreateddate.Text = DateTime.Now.ToString();
            if (ds.Tables[0].Rows.Count > 0)
            {
                SignCertificatereport.lbltknid.Text = ds.Tables[0].Rows[0]["TOKENID"].ToString();
                // The barcode holds the stored URL with this subtokenid appended after an
                // ampersand, so the stored URL needs to already carry a query string.
                SignCertificatereport.XrBarCode2.Text = ds.Tables[0].Rows[0]["URL"].ToString() + "&subtokenid=" + subtokenid;
                SignCertificatereport.lblsender.Text = ds.Tables[0].Rows[0]["USERNAME"].ToString();
                SignCertificatereport.lblcreated.Text = ds.Tables[0].Rows[0]["CREATEDDATE"].ToString();
                SignCertificatereport.lblCompleted.Text = ds.Tables[0].Rows[0]["LASTACTIVITYDATE"].ToString();
                // Flags are compared as upper-case text, so a boolean column that prints as "True"
                // matches.
                if (ds.Tables[0].Rows[0]["EXPIRY"].ToString().ToUpper() == "TRUE")
                {
                    SignCertificatereport.lblExpiry.Text = ds.Tables[0].Rows[0]["EXPIRYDATE"].ToString();

                }
                else
                {
                    SignCertificatereport.lblExpiry.Text = "";
                }
                if (ds.Tables[0].Rows[0]["REQPSWD"].ToString().ToUpper() == "TRUE")
                {
                    SignCertificatereport.lblAuth.Text = "Email + Password";
                }
                else
                {
                    SignCertificatereport.lblAuth.Text = "Email";
                }
            }
            SignCertificatereport.DetailReport.DataSource = ds;
            SignCertificatereport.DetailReport.DataMember = "Table1";
            SignCertificatereport.XrTableCellFlNm.DataBindings.Add("Text", null, "Table1.FILENAME");
            SignCertificatereport.XrTableCellFlSz.DataBindings.Add("Text", null, "Table1.FILESIZE");
            SignCertificatereport.XrTableCellPg.DataBindings.Add("Text", null, "Table1.PAGECOUNT");
            SignCertificatereport.DetailReport1.DataSource = ds;
            SignCertificatereport.DetailReport1.DataMember = "Table2";
            SignCertificatereport.XrTableCellSignerName.DataBindings.Add("Text", null, "Table2.RECIPIENTNAME");
            SignCertificatereport.XrTableCellSignerEmail.DataBindings.Add("Text", null, "Table2.RECIPIENTEMAILID");
            SignCertificatereport.XrTableCellSignerSeq.DataBindings.Add("Text", null, "Table2.RECP_ORDER");
            SignCertificatereport.XrTableCellSignerSignedOn.DataBindings.Add("Text", null, "Table2.SIGNEDON");
            SignCertificatereport.XrLabelSubTokenID.DataBindings.Add("Text", null, "Table2.SUBTOKENID");

            SignCertificatereport.DetailReport2.DataSource = ds;
            SignCertificatereport.DetailReport2.DataMember = "Table3";
            SignCertificatereport.XrTableCellTimeStamp.DataBindings.Add("Text", null, "Table3.ACTIVITYDATE");
            SignCertificatereport.XrTableCellActivity.DataBindings.Add("Text", null, "Table3.ACTIVITY");
            SignCertificatereport.XrTableCellUser.DataBindings.Add("Text", null, "Table3.RECIPIENTNAME");
            SignCertificatereport.XrTableCellIPAddress.DataBindings.Add("Text", null, "Table3.IPADRESS");
            SignCertificatereport.XrTableCellDevice.DataBindings.Add("Text", null, "Table3.DEVICE");
            // The PDF lands in the staging folder passed in, e.g.
            // <guid>/SignatureCertificate_T1.pdf for tokenid T1, so ZipAllFiles archives it with
            // the documents. Backslashes in tokenid become slashes so Path.GetFileName keeps only
            // the last segment.
            string filePath = Server.MapPath("Temp/").Replace("SignRequest\\", "") + tempguid + "SignatureCertificate_" + Path.GetFileName(tokenid.Replace("\\", "/")) + ".pdf";
            SignCertificatereport.ExportToPdf(filePath);
            DBOperation.closeConnection();
            DBOperation.Dispose();
        }

        /// <summary>
        /// Picks the source by the shape of FileID. A 15-character id is read from FILEVERSION and
        /// joined to CONTAINER on its first ten characters, so ABCDEFGHIJ12345 matches container
        /// ABCDEFGHIJ. Length is tested first, so a 15-character id starting FD still goes to
        /// FILEVERSION. Other FD ids go through GETSUBFILEFOLDERDATA, and the rest are read from
        /// CONTAINER directly. On error it reports and returns null, and the connection is closed
        /// either way.
        /// </summary>
        protected DataTable FileDetails(String FileID)
        {
            clsSQLDBOperation operation = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                operation.OpenConnection();
                String sSQL;
                if (FileID.Length == 15)
                {
                    sSQL = "SELECT F.DOCUMENT , C.FILENAME FROM FILEVERSION F, CONTAINER C WHERE SUBSTRING(F.FILEID,1,10)=C.FILEID AND F.FILEID='" + FileID.Substring(0, 15).Replace("'", "''") + "'";
                }
                else
                {
                    if (FileID.StartsWith("FD"))
                        sSQL = "SELECT * FROM DBO.GETSUBFILEFOLDERDATA('" + FileID.Replace("'", "''") + "','N')";
                    else
                        sSQL = "SELECT FILENAME,DOCUMENT FROM CONTAINER WHERE FILEID='" + FileID.Replace("'", "''") + "'";
                }
                return operation.cmdDataTable(sSQL);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return null;
            }
            finally
            {
                operation.closeConnection();
                operation.Dispose();
            }

        }

        /// <summary>
        /// Puts the whole content of path at the archive root and saves it as savefilename.
        /// Failures are reported, not rethrown, so the caller goes on and returns the zip path
        /// regardless.
        /// </summary>
        private void ArchiveDirectory(string path, string savefilename)
        {
            try
            {
                using (ZipArchive Archiver = new ZipArchive())
                {
                    Archiver.AddDirectory(path, "/");

                    Archiver.Save(savefilename);
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }


        }

        /// <summary>
        /// Stages the token's files in one GUID folder and writes the zip into a second GUID
        /// folder, so the archive never sits inside the folder being zipped. The zip name is the
        /// App_Download resource plus today's short date with slashes turned into underscores, so
        /// its form follows the current culture.
        /// </summary>
        private String ZipAllFiles(DataTable dt1, String tokenid, String subtokenid, bool blncreatereport)
        {
            try
            {
                String Final_Zip_Path = string.Empty;
                Final_Zip_Path = Resources.Resource.App_Download + "_" + DateTime.Today.ToShortDateString().Replace("/", "_");
                String TempDirectory = Guid.NewGuid().ToString() + '/';
                Directory.CreateDirectory(Server.MapPath("Temp/").Replace("SignRequest\\", "") + TempDirectory);
                String ZipDirectory = Guid.NewGuid().ToString() + '/';
                Directory.CreateDirectory(Server.MapPath("Temp/").Replace("SignRequest\\", "") + ZipDirectory);
                string outputZipFile = Server.MapPath("Temp/").Replace("SignRequest\\", "") + ZipDirectory + Final_Zip_Path + ".zip";
                List<object> filePathsArray = new List<object>();
                foreach (DataRow dtRow in dt1.Rows)
                {
                    filePathsArray.Add(dtRow["FILEID"].ToString());
                }
                // signcert is a marker added last so the certificate is exported into the same
                // staging folder as the documents.
                if (blncreatereport)
                {
                    filePathsArray.Add("signcert");
                }
                foreach (object item in filePathsArray)
                {
                    if (item.ToString() == "signcert" && blncreatereport != false)
                    {
                        createreport(TempDirectory, tokenid, subtokenid);
                    }
                    else
                    {
                        DataTable dtFileDetails = FileDetails(item.ToString());
                        // Only ids starting with FL, in any case, are written; others, such as FD
                        // ids, are looked up but leave nothing in the zip. Two files with the same
                        // FILENAME overwrite each other, since FileMode.Create truncates.
                        if (dtFileDetails.Rows.Count > 0 && item.ToString().ToUpper().StartsWith("FL"))
                        {
                            Byte[] filecontents = (byte[])dtFileDetails.Rows[0]["DOCUMENT"];
                            FileStream fileStream1 = new FileStream(Server.MapPath("Temp/").Replace("SignRequest\\", "") + TempDirectory + dtFileDetails.Rows[0]["FILENAME"].ToString(), FileMode.Create);
                            fileStream1.Seek(0, SeekOrigin.Begin);
                            fileStream1.Write(filecontents, 0, filecontents.Length);
                            fileStream1.Close();
                        }
                    }
                }
                // The staging folder is deleted once archived; the zip folder stays because the
                // returned path points into it.
                ArchiveDirectory(Server.MapPath("Temp/").Replace("SignRequest\\", "") + TempDirectory, outputZipFile);
                if (Directory.Exists(Server.MapPath("Temp/").Replace("SignRequest\\", "") + TempDirectory))
                {
                    // remove the directory with its contents.
                    Directory.Delete(Server.MapPath("Temp/").Replace("SignRequest\\", "") + TempDirectory, true);
                }
                // The path comes back with backslashes, double quotes and apostrophes escaped by a
                // backslash and ampersands swapped for the spade character, so C:\Temp\x.zip
                // returns as C:\\Temp\\x.zip; on any error an empty string is returned instead.
                return outputZipFile.Replace("\\", "\\\\").Replace("\"", "\\\"").Replace("'", "\\'").Replace("&", "♠");
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }
        }
    }
}
