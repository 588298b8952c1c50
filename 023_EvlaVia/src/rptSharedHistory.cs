using DevExpress.XtraReports.UI;

/// <summary>
/// A shared link's history (rptShareHistory.aspx, LINK=SL; written from its callers): the link, its creator and options above; the shared documents (DetailReport), the recipients it was sent to (DetailReport1) and the downloads (DetailReport2) below. The page binds the labels to the rows' fields ("[NAME]").
/// </summary>
public class rptSharedHistory : XtraReport
{
	public XRLabel xrReportDt, xrSharelink, xrCreator, xrCreateddt, xrExpiry, xrPassword, xrDownload, xrLabel25, xrShDoc, xrSize, xrPath, xrEname, xrEmail, xrCompany, xrSent, xrFileName, xrRecipient, xrDate, xrIP, xrType;
	public XRRichText xrMelranex;
	public DetailReportBand DetailReport, DetailReport1, DetailReport2;

	public rptSharedHistory()
	{
		var detail = new DetailBand();
		xrMelranex = new XRRichText { Name = "xrMelranex" };
		detail.Controls.Add(xrMelranex);
		xrReportDt = Label(detail, "xrReportDt");
		xrSharelink = Label(detail, "xrSharelink");
		xrCreator = Label(detail, "xrCreator");
		xrCreateddt = Label(detail, "xrCreateddt");
		xrExpiry = Label(detail, "xrExpiry");
		xrPassword = Label(detail, "xrPassword");
		xrDownload = Label(detail, "xrDownload");
		xrLabel25 = Label(detail, "xrLabel25");
		Bands.Add(detail);
		DetailReport = new DetailReportBand { Name = "DetailReport", Level = 0 };
		var DetailReportRow = new DetailBand();
		xrShDoc = Label(DetailReportRow, "xrShDoc");
		xrSize = Label(DetailReportRow, "xrSize");
		xrPath = Label(DetailReportRow, "xrPath");
		DetailReport.Bands.Add(DetailReportRow);
		Bands.Add(DetailReport);
		DetailReport1 = new DetailReportBand { Name = "DetailReport1", Level = 1 };
		var DetailReport1Row = new DetailBand();
		xrEname = Label(DetailReport1Row, "xrEname");
		xrEmail = Label(DetailReport1Row, "xrEmail");
		xrCompany = Label(DetailReport1Row, "xrCompany");
		xrSent = Label(DetailReport1Row, "xrSent");
		DetailReport1.Bands.Add(DetailReport1Row);
		Bands.Add(DetailReport1);
		DetailReport2 = new DetailReportBand { Name = "DetailReport2", Level = 2 };
		var DetailReport2Row = new DetailBand();
		xrFileName = Label(DetailReport2Row, "xrFileName");
		xrRecipient = Label(DetailReport2Row, "xrRecipient");
		xrDate = Label(DetailReport2Row, "xrDate");
		xrIP = Label(DetailReport2Row, "xrIP");
		xrType = Label(DetailReport2Row, "xrType");
		DetailReport2.Bands.Add(DetailReport2Row);
		Bands.Add(DetailReport2);
	}

	/// <summary>A label named name in band; rptRequestLinkHistory builds its own the same way.</summary>
	internal static XRLabel Label(Band band, string name)
	{
		var label = new XRLabel { Name = name };
		band.Controls.Add(label);
		return label;
	}
}
