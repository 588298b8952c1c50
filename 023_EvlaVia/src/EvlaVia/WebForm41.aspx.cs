/*
 * Builds a signature certificate report for one sign request token and shows it in the page's
 * document viewer. On the first load it reads the token from the request and runs one stored
 * procedure that returns several tables. It fills the header labels from the first row of the
 * first table and binds three detail bands to the remaining tables. It then sets PDF export
 * options and generates the document. Any exception along the way goes to a shared error display
 * instead of reaching the page.
 */
using System;
using System.Collections;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using DevExpress.Web;
using DevExpress.XtraReports.UI;
using DevExpress.XtraPrinting;
using DevExpress.Web.Office;
using DevExpress.Spreadsheet;
using DevExpress.XtraRichEdit;
using DevExpress.XtraPrinting.BarCode;
namespace EvlaVia
{
    public partial class rptSignCertificate : System.Web.UI.Page
    {
        /// <summary>
        /// Holds the connection only during the first load: it is created, used and disposed inside
        /// Page_Load, so it stays null on postbacks.
        /// </summary>
        DBOperation.clsSQLDBOperation objDB;
       
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // Runs on every request, postbacks included, before any data access.
                Common.CheckUserLogin(false);

                if (!IsPostBack) 
                {
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();

                    JalraVex.SignRequestMaster reqMstr = new JalraVex.SignRequestMaster();

                    // Request[...] searches the query string, form, cookies and server variables.
                    // A missing or empty value becomes an empty string, and surrounding spaces are
                    // trimmed before the check below.
                    string tokenid = string.IsNullOrEmpty(Request["tokenid"]) ? "" : Request["tokenid"].ToString().Trim();
                    if (Common.IsOthersSignRequest(tokenid))
                    {
                        tokenid = ""; // the user's own requests only (an administrator sees every user's)
                    }

                    SignCertificate report = new SignCertificate();
                    DataSet ds = new DataSet();
                    ArrayList arl1 = new ArrayList();
                    ArrayList arl2 = new ArrayList();
                    arl1.Add("TOKENID");
                    arl2.Add(tokenid);
                    try
                    {
                        // The procedure takes a single TOKENID parameter. The finally block closes
                        // and disposes the connection whether or not the call throws, and any
                        // exception then reaches the outer catch.
                        ds = objDB.storeProcedureDataset("SIGNREQUEST_SIGNCERTIFICATE", arl1, arl2, null, null, null, null);
                    }
                    finally
                    {
                        objDB.closeConnection();
                        objDB.Dispose();
                    }


                    report.lblcreateddate.Text = (DateTime.Now).ToString();

                    // If the procedure returns no table at all, Tables[0] throws and the outer
                    // catch handles it. If the table has no rows, the header labels keep their
                    // designer text, while the detail bands below still bind.
                    if (ds.Tables[0].Rows.Count > 0) 
                    {
                        report.lbltknid.Text = ds.Tables[0].Rows[0]["TOKENID"].ToString();
                        report.XrBarCode2.Text = ds.Tables[0].Rows[0]["URL"].ToString();
                        report.lblsender.Text = ds.Tables[0].Rows[0]["USERNAME"].ToString();
                        report.lblcreated.Text = ds.Tables[0].Rows[0]["CREATEDDATE"].ToString();
                        report.lblCompleted.Text = ds.Tables[0].Rows[0]["LASTACTIVITYDATE"].ToString();

                        // The flag is compared as upper-cased text, so a boolean column whose
                        // ToString gives True matches. Any other value leaves lblExpiry unchanged.
                        if (ds.Tables[0].Rows[0]["EXPIRY"].ToString().ToUpper() == "TRUE")
                        {
                            report.lblExpiry.Text = ds.Tables[0].Rows[0]["EXPIRYDATE"].ToString();
                        }

                        if (ds.Tables[0].Rows[0]["REQPSWD"].ToString().ToUpper() == "TRUE")
                        {
                            report.lblAuth.Text = "Email + Password";
                        }
                        else 
                        {
                            report.lblAuth.Text = "Email";
                        }
                    }

                    // Each detail band repeats once per row of its named table, so ds must contain
                    // tables named Table1, Table2 and Table3 for these bands and their field
                    // bindings to show data.
                    report.DetailReport.DataSource = ds;
                    report.DetailReport.DataMember = "Table1";
                    report.XrTableCellFlNm.DataBindings.Add(new XRBinding("Text", null, "Table1.FILENAME"));
                    report.XrTableCellFlSz.DataBindings.Add(new XRBinding("Text", null, "Table1.FILESIZE"));
                    report.XrTableCellPg.DataBindings.Add(new XRBinding("Text", null, "Table1.PAGECOUNT"));

                    report.DetailReport1.DataSource = ds;
                    report.DetailReport1.DataMember = "Table2";
                    report.XrTableCellSignerName.DataBindings.Add(new XRBinding("Text", null, "Table2.RECIPIENTNAME"));
                    report.XrTableCellSignerEmail.DataBindings.Add(new XRBinding("Text", null, "Table2.RECIPIENTEMAILID"));
                    report.XrTableCellSignerSeq.DataBindings.Add(new XRBinding("Text", null, "Table2.RECP_ORDER"));
                    report.XrTableCellSignerSignedOn.DataBindings.Add(new XRBinding("Text", null, "Table2.SIGNEDON"));
                    report.XrLabelSubTokenID.DataBindings.Add(new XRBinding("Text", null, "Table2.SUBTOKENID"));                   
                    
                    report.DetailReport2.DataSource = ds;
                    report.DetailReport2.DataMember = "Table3";
                    report.XrTableCellTimeStamp.DataBindings.Add(new XRBinding("Text", null, "Table3.ACTIVITYDATE"));
                    report.XrTableCellActivity.DataBindings.Add(new XRBinding("Text", null, "Table3.ACTIVITY"));
                    report.XrTableCellUser.DataBindings.Add(new XRBinding("Text", null, "Table3.RECIPIENTNAME"));
                    report.XrTableCellIPAddress.DataBindings.Add(new XRBinding("Text", null, "Table3.IPADRESS"));
                    report.XrTableCellDevice.DataBindings.Add(new XRBinding("Text", null, "Table3.DEVICE"));

                    report.PrintingSystem.ExportOptions.Pdf.ImageQuality = PdfJpegImageQuality.Low;
                    report.PrintingSystem.ExportOptions.Pdf.Compressed = true;
                    report.PrintingSystem.ExportOptions.Pdf.ImageQuality = PdfJpegImageQuality.Low;
                    report.PrintingSystem.ExportOptions.Pdf.NeverEmbeddedFonts = "Tahoma;Courier New";
                    report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Application = "Melranex DMS";
                    report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Author = clsAppSetting.ApplicationSetting.UserFullName;
                    report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Keywords = " ";
                    report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Subject = "Report";
                    report.PrintingSystem.ExportOptions.Pdf.DocumentOptions.Title = "Signature Certificate";
                    // Turning off the parameter prompt lets CreateDocument build the pages at
                    // once. All labels and bindings above must be set before that call so the
                    // generated pages include them.
                    report.RequestParameters = false;
                    report.CreateDocument();
                    // The viewer is given the already generated document, and DataBind then
                    // applies the assignment to the control.
                    ASPxDocumentViewer1.Report = report;

                    ASPxDocumentViewer1.DataBind();
                }

            }
            catch (Exception ex) { Common.Error_Display(ex); }

        }

    }
}
