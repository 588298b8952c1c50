/*
 * Renders one report chosen by the LINK query value: SL for share-link history, RL for
 * request-link history and SR for a signature certificate, each looked up by token. Every branch
 * strips invalid file-name characters from a default export name, binds detail bands to tables of
 * a DataSet, fills header labels from the first row of the first table, sets the same PDF export
 * options, calls CreateDocument and gives the report to ASPxDocumentViewer1. SL and RL data comes
 * from history classes given the current user ID; SR calls a stored procedure through objDB. With
 * any other LINK value the viewer gets no report.
 */
using System;
using System.Data;
using System.Collections;
using DevExpress.XtraReports.UI;
using DevExpress.XtraPrinting;
using System.IO;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using DBOperation;
using JalraVex;
using DevExpress.XtraReports.UI;
using JalraVex.MelranexSharedLink;
using JalraVex.MelranexRequestLink;

namespace EvlaVia
{
    public partial class rptShareHistory : System.Web.UI.Page
    {
        /// <summary>
        /// Used only by the SR branch, which opens, closes and disposes it within the same request.
        /// </summary>
        clsSQLDBOperation objDB;
        protected void Page_Load(object sender, EventArgs e)
        {
            // Runs before the query string is read, whatever LINK holds.
            Common.CheckUserLogin(false);
            if (Request.QueryString["LINK"] == "SL")
            {
                // Expected to hold four tables: 0 with the link's header row and 1 to 3 with the
                // rows for the three detail bands; Tables[3] is read by index, so a set with fewer
                // tables throws.
                DataSet ds = new SharedHistory().GetSharedHistory(Request.QueryString["TOKENID"], clsAppSetting.ApplicationSetting.UserID);

                // Date and time text is culture formatted and appended without a separator;
                // characters such as '/' or ':' in it are removed by the loop below, so the parts
                // run together.
                string fileName = "Share Link Report_" + System.DateTime.Now.ToShortDateString() + System.DateTime.Now.ToShortTimeString();
                // Characters found in both invalid sets are handled twice, which does no harm
                // since the first Replace already removed every occurrence.
                string invalidChars = new string(Path.GetInvalidFileNameChars()) + new string(Path.GetInvalidPathChars());
                for (int counter = 0; counter < invalidChars.Length; counter++)
                {
                    char c = invalidChars[counter];
                    fileName = fileName.Replace(c.ToString(), "");
                }

                rptSharedHistory Report = new rptSharedHistory();
                Report.Name = "Shared Link Report";
                Report.PrintingSystem.ExportOptions.PrintPreview.DefaultFileName = fileName;
                
                // Bands are bound by position: table 1 feeds DetailReport, 2 DetailReport1 and 3
                // DetailReport2, and DataMember names the same table so field texts resolve
                // against it.
                Report.DetailReport.DataSource = ds.Tables[1];
                Report.DetailReport1.DataSource = ds.Tables[2];
                Report.DetailReport2.DataSource = ds.Tables[3];

                Report.DetailReport.DataMember = ds.Tables[1].TableName;
                Report.DetailReport1.DataMember = ds.Tables[2].TableName;
                Report.DetailReport2.DataMember = ds.Tables[3].TableName;
              
                // Show Data in Report
                Report.xrReportDt.Text = String.Format(Resources.Resource.rptReportDate, System.DateTime.Now);
                // Without a header row the method returns before CreateDocument and before the
                // viewer is assigned, so nothing is shown.
                if (ds.Tables[0].Rows.Count == 0)
                {
                    return;
                }
                Report.xrSharelink.Text = ds.Tables[0].Rows[0]["SHARELINK"].ToString();
                Report.xrCreator.Text = ds.Tables[0].Rows[0]["CREATOR"].ToString();
                Report.xrCreateddt.Text = ds.Tables[0].Rows[0]["CREATIONDATE"].ToString();

                // The bool cast needs EXPIRY to be a non-null bit; EXPIRYDATE is read and cast to
                // DateTime only when it is true, and only its date part is shown.
                if ((bool)ds.Tables[0].Rows[0]["EXPIRY"] == true)
                {
                    Report.xrExpiry.Text = ((DateTime)ds.Tables[0].Rows[0]["EXPIRYDATE"]).Date.ToShortDateString();
                }
                else
                {
                    Report.xrExpiry.Text = "";
                }

                if ((bool)ds.Tables[0].Rows[0]["REQUIREPASSWORD"] == true)
                {
                    Report.xrPassword.Text = Resources.Resource.App_Yes;
                }
                else
                {
                    Report.xrPassword.Text = Resources.Resource.App_No;
                }

                // Shown inverted: DISABLEDOWNLOAD true means downloads are not allowed, so the
                // label reads No.
                if ((bool)ds.Tables[0].Rows[0]["DISABLEDOWNLOAD"] == true)
                {
                    Report.xrDownload.Text = Resources.Resource.App_No;
                }
                else
                {
                    Report.xrDownload.Text = Resources.Resource.App_Yes;
                }

                // xrLabel25 carries the WATERMARKPDF flag as Yes or No.
                if ((bool)ds.Tables[0].Rows[0]["WATERMARKPDF"] == true)
                {
                    Report.xrLabel25.Text = Resources.Resource.App_Yes;
                }
                else
                {
                    Report.xrLabel25.Text = Resources.Resource.App_No;
                }

                // Bracketed texts are DevExpress field placeholders filled per row from the band's
                // data member, so the names must match columns of the bound table.
                Report.xrShDoc.Text = "[NAME]";
                Report.xrSize.Text = "[SIZE]";
                Report.xrPath.Text = "[PATH]";

                Report.xrEname.Text = "[ENAME]";
                Report.xrEmail.Text = "[EMAIL]";
                Report.xrCompany.Text = "[COMPANY]";
                // SENT is bound through DataBindings; if table 2 has no SENT column the Columns
                // lookup returns null and reading ColumnName throws.
                Report.xrSent.DataBindings.Add("Text", ds.Tables[2], ds.Tables[2].Columns["SENT"].ColumnName);

                // With no rows in table 3 the access labels are blanked so no placeholder text
                // appears; otherwise they get field texts and TDATE is bound.
                if (ds.Tables[3].Rows.Count == 0)
                {
                    Report.xrFileName.Text = "";
                    Report.xrRecipient.Text = "";
                    Report.xrDate.Text = "";
                    Report.xrIP.Text = "";
                    Report.xrType.Text = "";
                }
                else
                {
                    Report.xrFileName.Text = "[FILENAME]";
                    Report.xrRecipient.Text = "[RECIPIENT]";
                    Report.xrDate.DataBindings.Add("Text", ds.Tables[3], ds.Tables[3].Columns["TDATE"].ColumnName);
                    Report.xrIP.Text = "[IPADDRESS]";
                    Report.xrType.Text = "[TTYPE]";
                }

                Report.xrMelranex.Html = "<span style='font-family: Times New Roman; font-size: 9pt;color: C00000'>Docs</span><span style='font-family: Times New Roman; font-size: 9pt;color: Black'>Vault</span>";

                Report.PrintingSystem.ExportOptions.Pdf.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Low;
                Report.PrintingSystem.ExportOptions.Pdf.Compressed = true;
                Report.PrintingSystem.ExportOptions.Pdf.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Low;
                // The listed fonts are not embedded in exported PDFs, and together with
                // compression and low JPEG quality this keeps the file smaller.
                Report.PrintingSystem.ExportOptions.Pdf.NeverEmbeddedFonts = "Tahoma;Courier New";
                Report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Application = "Melranex DMS";
                Report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Author = clsAppSetting.ApplicationSetting.UserFullName;
                Report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Keywords = " ";
                Report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Subject = "Report";
                Report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Title = "Share Link Report";
                // CreateDocument builds the pages from the bindings above before the viewer is
                // given the report.
                Report.CreateDocument();

                // Pass the report instance to the report viewer.
                ASPxDocumentViewer1.Report = Report;
                
            }
            else if (Request.QueryString["LINK"] == "RL")
            {
                // Three tables are expected here: 0 with the header row, 1 with the SENT rows and
                // 2 with the SENDDATE rows.
                DataSet ds = new RequestHistory().GetRequestHistory(Request.QueryString["TOKENID"], clsAppSetting.ApplicationSetting.UserID);
                string fileName = "Request Link Report_" + System.DateTime.Now.ToShortDateString() + System.DateTime.Now.ToShortTimeString();
                string invalidChars = new string(Path.GetInvalidFileNameChars()) + new string(Path.GetInvalidPathChars());
                for (int counter = 0; counter < invalidChars.Length; counter++)
                {
                    char c = invalidChars[counter];
                    fileName = fileName.Replace(c.ToString(), "");
                }
                rptRequestLinkHistory Report = new rptRequestLinkHistory();
                Report.Name = "Request Link Report";
                Report.PrintingSystem.ExportOptions.PrintPreview.DefaultFileName = fileName;

                // Only two detail bands are bound here, table 1 to DetailReport1 and table 2 to
                // DetailReport2.
                Report.DetailReport1.DataSource = ds.Tables[1];
                Report.DetailReport2.DataSource = ds.Tables[2];

                Report.DetailReport1.DataMember = ds.Tables[1].TableName;
                Report.DetailReport2.DataMember = ds.Tables[2].TableName;
                

                // Show Data in Report
                Report.xrReportDt.Text = String.Format(Resources.Resource.rptReportDate, System.DateTime.Now);
                if (ds.Tables[0].Rows.Count == 0)
                {
                    return;
                }
                Report.xrSharelink.Text = ds.Tables[0].Rows[0]["REQUESTLINK"].ToString();
                Report.xrCreator.Text = ds.Tables[0].Rows[0]["CREATOR"].ToString();
                Report.xrCreateddt.Text = ds.Tables[0].Rows[0]["CREATIONDATE"].ToString();
                Report.xrLocation.Text = ds.Tables[0].Rows[0]["LOCATIONPATH"].ToString();
                Report.xrPageTitle.Text = ds.Tables[0].Rows[0]["TITLE"].ToString();
                // Unlike the SL branch, a link without expiry shows '-' rather than an empty
                // label, as do the other optional limits below.
                if ((bool)ds.Tables[0].Rows[0]["REQUIREEXPIRY"] == true)
                {
                    Report.xrExpiry.Text = ((DateTime)ds.Tables[0].Rows[0]["EXPIRYDATE"]).Date.ToShortDateString();
                }
                else
                {
                    Report.xrExpiry.Text = "-";
                }

                if ((bool)ds.Tables[0].Rows[0]["REQUIREPASSWORD"] == true)
                {
                    Report.xrPassword.Text = Resources.Resource.App_Yes;
                }
                else
                {
                    Report.xrPassword.Text = Resources.Resource.App_No;
                }

                if ((bool)ds.Tables[0].Rows[0]["REQUIREFILESIZE"] == true)
                {
                    // FILESIZE is shown as stored with a fixed suffix, e.g. 25 becomes "25 MB"; no
                    // unit conversion is done.
                    Report.xrFileSize.Text = ds.Tables[0].Rows[0]["FILESIZE"].ToString() + " MB";
                }
                else
                {
                    Report.xrFileSize.Text = "-";
                }
                if ((bool)ds.Tables[0].Rows[0]["REQUIREFILECOUNT"] == true)
                {
                    Report.xrFilecount.Text = ds.Tables[0].Rows[0]["FILECOUNT"].ToString();
                }
                else
                {
                    Report.xrFilecount.Text = "-";
                }
                if ((bool)ds.Tables[0].Rows[0]["REQUIREEXTENSION"] == true)
                {
                    Report.xrAllowExt.Text = ds.Tables[0].Rows[0]["EXTENSIONS"].ToString();
                }
                else
                {
                    Report.xrAllowExt.Text = "-";
                }
                
                Report.xrEname.Text = "[ENAME]";
                Report.xrEmail.Text = "[EMAIL]";
                Report.xrCompany.Text = "[COMPANY]";
                Report.xrSent.DataBindings.Add("Text", ds.Tables[1], ds.Tables[1].Columns["SENT"].ColumnName);

                // With no rows in table 2 the labels are blanked; this report has no type label.
                if (ds.Tables[2].Rows.Count == 0)
                {
                    Report.xrFileName.Text = "";
                    Report.xrRecipient.Text = "";
                    Report.xrDate.Text = "";
                    Report.xrIP.Text = "";
                }
                else
                {
                    Report.xrFileName.Text = "[FILENAME]";
                    // The recipient label shows the SENDER field of table 2.
                    Report.xrRecipient.Text = "[SENDER]";
                    Report.xrDate.DataBindings.Add("Text", ds.Tables[2], ds.Tables[2].Columns["SENDDATE"].ColumnName);
                    Report.xrIP.Text = "[IPADDRESS]";
                }

                // Counts the rows of table 2 after the empty check, so three rows display 3 and an
                // empty table displays 0.
                Report.xrTotalDownload.Text = ds.Tables[2].Rows.Count.ToString();
                Report.xrMelranex.Html = "<span style='font-family: Times New Roman; font-size: 9pt;color: C00000'>Docs</span><span style='font-family: Times New Roman; font-size: 9pt;color: Black'>Vault</span>";

                Report.PrintingSystem.ExportOptions.Pdf.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Low;
                Report.PrintingSystem.ExportOptions.Pdf.Compressed = true;
                Report.PrintingSystem.ExportOptions.Pdf.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Low;
                Report.PrintingSystem.ExportOptions.Pdf.NeverEmbeddedFonts = "Tahoma;Courier New";
                Report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Application = "Melranex DMS";
                Report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Author = clsAppSetting.ApplicationSetting.UserFullName;
                Report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Keywords = " ";
                Report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Subject = "Report";
                Report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Title = "Request Link Report";
                Report.CreateDocument();

                // Pass the report instance to the report viewer.
                ASPxDocumentViewer1.Report = Report;
            }
            if (Request.QueryString["LINK"] == "SR")
            {
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                SignRequestMaster _ObjDAL = new SignRequestMaster();

                // Request[...] looks in query string, form, cookies and server variables; a
                // missing or empty value becomes an empty token, otherwise it is trimmed.
                string tokenevents = string.IsNullOrEmpty(Request["tokenid"]) ? "" : Request["tokenid"].ToString().Trim();
                // as the link reports above, the user's own requests only (an administrator sees every user's)
                if (Common.IsOthersSignRequest(tokenevents))
                {
                    // Returning here opens no connection and leaves the viewer without a report.
                    return;
                }
                SignCertificate Report = new SignCertificate();
                // The token is part of the export name, so characters invalid in file names are
                // stripped from it too.
                string fileName = "Signature Certificate " + tokenevents;
                string invalidChars = new string(Path.GetInvalidFileNameChars()) + new string(Path.GetInvalidPathChars());
                for (int counter = 0; counter < invalidChars.Length; counter++)
                {
                    char c = invalidChars[counter];
                    fileName = fileName.Replace(c.ToString(), "");
                }
                DataSet ds = new DataSet();
                ArrayList parms = new ArrayList();
                ArrayList parmsData = new ArrayList();
                // parms and parmsData are matched by position: the name TOKENID goes with the
                // token value.
                parms.Add("TOKENID");
                parmsData.Add(tokenevents);
                objDB.OpenConnection();
                // The finally block closes and disposes the connection even when the procedure
                // throws; the exception still propagates.
                try
                {
                    ds = objDB.storeProcedureDataset("SIGNREQUEST_SIGNCERTIFICATE", parms, parmsData);
                }
                finally
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }

                // Shows the server's current time at render, not a stored value.
                Report.lblcreateddate.Text = DateTime.Now.ToString();

                Report.Name = "Signature Certificate";
                Report.PrintingSystem.ExportOptions.PrintPreview.DefaultFileName = fileName;
                // Header labels are filled only when a row exists; with none they keep their
                // designed text, yet the report is still built and shown, unlike the SL and RL
                // branches.
                if (ds.Tables[0].Rows.Count > 0)
                {
                    Report.lbltknid.Text = ds.Tables[0].Rows[0]["TOKENID"].ToString();
                    Report.XrBarCode2.Text = ds.Tables[0].Rows[0]["URL"].ToString();
                    Report.lblsender.Text = ds.Tables[0].Rows[0]["USERNAME"].ToString();
                    Report.lblcreated.Text = ds.Tables[0].Rows[0]["CREATEDDATE"].ToString();
                    Report.lblCompleted.Text = ds.Tables[0].Rows[0]["LASTACTIVITYDATE"].ToString();
                    // Comparing the upper-cased text with TRUE accepts either a bool or a string
                    // column; lblExpiry is left unchanged when expiry is off.
                    if (ds.Tables[0].Rows[0]["EXPIRY"].ToString().ToUpper() == "TRUE")
                    {
                        Report.lblExpiry.Text = ds.Tables[0].Rows[0]["EXPIRYDATE"].ToString();
                    }
                    // Anything other than TRUE, including a DBNull that prints as empty text,
                    // gives the plain Email label.
                    if (ds.Tables[0].Rows[0]["REQPSWD"].ToString().ToUpper() == "TRUE")
                    {
                        Report.lblAuth.Text = "Email + Password";
                    }
                    else
                    {
                        Report.lblAuth.Text = "Email";
                    }
                }

                // Bands bind to the whole DataSet and pick tables by name, so Table1 to Table3
                // must match the names the procedure's result tables get, and the binding paths
                // below use the same prefixes.
                Report.DetailReport.DataSource = ds;
                Report.DetailReport.DataMember = "Table1";

                // A null data source makes each binding use the band's source with the
                // Table.Column path; column names such as IPADRESS are matched exactly as written.
                Report.XrTableCellFlNm.DataBindings.Add("Text", null, "Table1.FILENAME");
                Report.XrTableCellFlSz.DataBindings.Add("Text", null, "Table1.FILESIZE");
                Report.XrTableCellPg.DataBindings.Add("Text", null, "Table1.PAGECOUNT");


                Report.DetailReport1.DataSource = ds;
                Report.DetailReport1.DataMember = "Table2";
                Report.XrTableCellSignerName.DataBindings.Add("Text", null, "Table2.RECIPIENTNAME");
                Report.XrTableCellSignerEmail.DataBindings.Add("Text", null, "Table2.RECIPIENTEMAILID");
                Report.XrTableCellSignerSeq.DataBindings.Add("Text", null, "Table2.RECP_ORDER");
                Report.XrTableCellSignerSignedOn.DataBindings.Add("Text", null, "Table2.SIGNEDON");
                Report.XrLabelSubTokenID.DataBindings.Add("Text", null, "Table2.SUBTOKENID");

                Report.DetailReport2.DataSource = ds;
                Report.DetailReport2.DataMember = "Table3";
                Report.XrTableCellTimeStamp.DataBindings.Add("Text", null, "Table3.ACTIVITYDATE");
                Report.XrTableCellActivity.DataBindings.Add("Text", null, "Table3.ACTIVITY");
                Report.XrTableCellUser.DataBindings.Add("Text", null, "Table3.RECIPIENTNAME");
                Report.XrTableCellIPAddress.DataBindings.Add("Text", null, "Table3.IPADRESS");
                Report.XrTableCellDevice.DataBindings.Add("Text", null, "Table3.DEVICE");

                Report.PrintingSystem.ExportOptions.Pdf.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Low;
                Report.PrintingSystem.ExportOptions.Pdf.Compressed = true;
                Report.PrintingSystem.ExportOptions.Pdf.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Low;
                Report.PrintingSystem.ExportOptions.Pdf.NeverEmbeddedFonts = "Tahoma;Courier New";
                Report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Application = "Melranex DMS";
                Report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Author = clsAppSetting.ApplicationSetting.UserFullName;
                Report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Keywords = " ";
                Report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Subject = "Report";
                Report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Title = "Signature Certificate";
                // With RequestParameters false the viewer does not prompt for report parameters
                // before showing the certificate.
                Report.RequestParameters = false;
                Report.CreateDocument();

                ASPxDocumentViewer1.Report = Report;
                ASPxDocumentViewer1.DataBind();

            }
        }

    }
}
