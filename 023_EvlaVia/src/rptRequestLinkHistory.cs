using DevExpress.XtraReports.UI;
using static rptSharedHistory;

/// <summary>
/// A request link's history (rptShareHistory.aspx, LINK=RL; written from its callers): the link, its creator, location and limits above; the recipients it was sent to (DetailReport1) and the uploads (DetailReport2) below.
/// </summary>
public class rptRequestLinkHistory : XtraReport
{
	public XRLabel xrPageTitle, xrReportDt, xrSharelink, xrCreator, xrCreateddt, xrExpiry, xrPassword, xrLocation, xrAllowExt, xrFileSize, xrFilecount, xrTotalDownload, xrEname, xrEmail, xrCompany, xrSent, xrFileName, xrRecipient, xrDate, xrIP;
	public XRRichText xrMelranex;
	public DetailReportBand DetailReport1, DetailReport2;

	public rptRequestLinkHistory()
	{
		var detail = new DetailBand();
		xrMelranex = new XRRichText { Name = "xrMelranex" };
		detail.Controls.Add(xrMelranex);
		xrPageTitle = Label(detail, "xrPageTitle");
		xrReportDt = Label(detail, "xrReportDt");
		xrSharelink = Label(detail, "xrSharelink");
		xrCreator = Label(detail, "xrCreator");
		xrCreateddt = Label(detail, "xrCreateddt");
		xrExpiry = Label(detail, "xrExpiry");
		xrPassword = Label(detail, "xrPassword");
		xrLocation = Label(detail, "xrLocation");
		xrAllowExt = Label(detail, "xrAllowExt");
		xrFileSize = Label(detail, "xrFileSize");
		xrFilecount = Label(detail, "xrFilecount");
		xrTotalDownload = Label(detail, "xrTotalDownload");
		Bands.Add(detail);
		DetailReport1 = new DetailReportBand { Name = "DetailReport1", Level = 0 };
		var DetailReport1Row = new DetailBand();
		xrEname = Label(DetailReport1Row, "xrEname");
		xrEmail = Label(DetailReport1Row, "xrEmail");
		xrCompany = Label(DetailReport1Row, "xrCompany");
		xrSent = Label(DetailReport1Row, "xrSent");
		DetailReport1.Bands.Add(DetailReport1Row);
		Bands.Add(DetailReport1);
		DetailReport2 = new DetailReportBand { Name = "DetailReport2", Level = 1 };
		var DetailReport2Row = new DetailBand();
		xrFileName = Label(DetailReport2Row, "xrFileName");
		xrRecipient = Label(DetailReport2Row, "xrRecipient");
		xrDate = Label(DetailReport2Row, "xrDate");
		xrIP = Label(DetailReport2Row, "xrIP");
		DetailReport2.Bands.Add(DetailReport2Row);
		Bands.Add(DetailReport2);
	}
}
