/*
 * Builds a DevExpress report laid out as a signing certificate. ReportHeader3 holds the title, a
 * created-date label and a QR code. Detail shows request fields through its sub-band. Three detail
 * reports at levels 0, 1 and 2 follow, for document, signer and activity rows, each with its own
 * column-heading header. InitializeComponent builds every band and control in code.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using DevExpress.Drawing;
using DevExpress.Utils;
using DevExpress.XtraPrinting;
using DevExpress.XtraPrinting.BarCode;
using DevExpress.XtraReports.UI;

public class SignCertificate : DevExpress.XtraReports.UI.XtraReport
{
	private TopMarginBand TopMargin;
	private BottomMarginBand BottomMargin;
	public DetailBand Detail;
	/// <summary>
	/// Detail itself is only 1 unit tall, so this 120-unit sub-band carries all the request heading
	/// and value label pairs.
	/// </summary>
	private SubBand SubBand1;
	public XRLabel XrLabel5;
	internal XRLabel XrLabel6;
	internal XRLabel XrLabel7;
	internal XRLabel XrLabel8;
	internal XRLabel XrLabel9;
	internal XRLabel XrLabel10;
	internal XRLabel XrLabel11;
	public XRLabel lbltknid;
	public XRLabel lblsender;
	public XRLabel lblcreated;
	public XRLabel lblCompleted;
	internal XRLabel lblAuth;
	public XRLabel lblExpiry;
	public DetailReportBand DetailReport;
	private DetailBand Detail1;
	public XRTable XrTable1;
	public XRTableRow XrTableRow1;
	public XRTableCell XrTableCellFlNm;
	public XRTableCell XrTableCellPg;
	public XRTableCell XrTableCellFlSz;
	private ReportHeaderBand ReportHeader;
	public XRLabel XrLabel4;
	public XRLabel XrLabel2;
	public XRLabel XrLabel3;
	public XRLabel XrLabel1;
	public DetailReportBand DetailReport1;
	private DetailBand Detail2;
	internal XRLabel XrLabel18;
	public XRTable XrTable2;
	public XRTableRow XrTableRow2;
	public XRTableCell XrTableCellSignerName;
	public XRTableCell XrTableCellSignerEmail;
	public XRTableCell XrTableCellSignerSeq;
	public XRTableCell XrTableCellSignerSignedOn;
	/// <summary>
	/// Has no preset text and sits at x 72, just right of the "User Token:" label in each signer
	/// row.
	/// </summary>
	public XRLabel XrLabelSubTokenID;
	private ReportHeaderBand ReportHeader1;
	public XRLabel XrLabel13;
	internal XRLabel XrLabel16;
	internal XRLabel XrLabel15;
	internal XRLabel XrLabel14;
	internal XRLabel XrLabel17;
	public DetailReportBand DetailReport2;
	private DetailBand Detail3;
	private ReportHeaderBand ReportHeader2;
	public XRLabel XrLabel20;
	internal XRLabel XrLabel21;
	internal XRLabel XrLabel22;
	internal XRLabel XrLabel24;
	internal XRLabel XrLabel25;
	internal XRLabel XrLabel26;
	internal XRTable XrTable3;
	internal XRTableRow XrTableRow3;
	public XRTableCell XrTableCellTimeStamp;
	public XRTableCell XrTableCellActivity;
	public XRTableCell XrTableCellUser;
	public XRTableCell XrTableCellIPAddress;
	public XRTableCell XrTableCellDevice;
	private ReportHeaderBand ReportHeader3;
	public XRBarCode XrBarCode2;
	internal XRLabel XrLabel30;
	public XRLabel lblcreateddate;
	private XRPictureBox xrPictureBox1;
	private System.ComponentModel.IContainer components;

	public SignCertificate()
	{
		InitializeComponent();
	}

	protected override void Dispose(bool disposing)
	{
		// Components are released only on explicit disposal; base disposal runs either way.
		if (disposing && components != null)
		{
			components.Dispose();
		}
		base.Dispose(disposing);
	}

	/// <summary>
	/// Returns a new font on each call, so no two controls share one font instance.
	/// </summary>
	private static DXFont HeadingFont()
	{
		return new DXFont("Arial Narrow", 12F, DXFontStyle.Bold, DXGraphicsUnit.Point, new DXFontAdditionalProperty[] { new DXFontAdditionalProperty("GdiCharSet", (byte)0) });
	}

	/// <summary>
	/// Regular is used for values and Italic for the user-token line in signer rows.
	/// </summary>
	private static DXFont ValueFont(DXFontStyle style)
	{
		return new DXFont("Arial", 8.25F, style, DXGraphicsUnit.Point, new DXFontAdditionalProperty[] { new DXFontAdditionalProperty("GdiCharSet", (byte)0) });
	}

	/// <summary>
	/// Cell widths follow Weight ratios. In the 476-wide document table, the weights sum to about
	/// 3.13, so File Name gets about 206 and Pages ends near 342. These values line up with the
	/// header labels at 206.25 and 341.67.
	/// </summary>
	private void InitializeComponent()
	{
		QRCodeGenerator qrCodeGenerator1 = new QRCodeGenerator();
		ComponentResourceManager resources = new ComponentResourceManager(typeof(SignCertificate));
		this.TopMargin = new TopMarginBand();
		this.BottomMargin = new BottomMarginBand();
		this.Detail = new DetailBand();
		this.SubBand1 = new SubBand();
		this.XrLabel5 = new XRLabel();
		this.XrLabel6 = new XRLabel();
		this.XrLabel7 = new XRLabel();
		this.XrLabel8 = new XRLabel();
		this.XrLabel9 = new XRLabel();
		this.XrLabel10 = new XRLabel();
		this.XrLabel11 = new XRLabel();
		this.lbltknid = new XRLabel();
		this.lblsender = new XRLabel();
		this.lblcreated = new XRLabel();
		this.lblCompleted = new XRLabel();
		this.lblAuth = new XRLabel();
		this.lblExpiry = new XRLabel();
		this.DetailReport = new DetailReportBand();
		this.Detail1 = new DetailBand();
		this.XrTable1 = new XRTable();
		this.XrTableRow1 = new XRTableRow();
		this.XrTableCellFlNm = new XRTableCell();
		this.XrTableCellPg = new XRTableCell();
		this.XrTableCellFlSz = new XRTableCell();
		this.ReportHeader = new ReportHeaderBand();
		this.XrLabel4 = new XRLabel();
		this.XrLabel2 = new XRLabel();
		this.XrLabel3 = new XRLabel();
		this.XrLabel1 = new XRLabel();
		this.DetailReport1 = new DetailReportBand();
		this.Detail2 = new DetailBand();
		this.XrLabel18 = new XRLabel();
		this.XrTable2 = new XRTable();
		this.XrTableRow2 = new XRTableRow();
		this.XrTableCellSignerName = new XRTableCell();
		this.XrTableCellSignerEmail = new XRTableCell();
		this.XrTableCellSignerSeq = new XRTableCell();
		this.XrTableCellSignerSignedOn = new XRTableCell();
		this.XrLabelSubTokenID = new XRLabel();
		this.ReportHeader1 = new ReportHeaderBand();
		this.XrLabel13 = new XRLabel();
		this.XrLabel16 = new XRLabel();
		this.XrLabel15 = new XRLabel();
		this.XrLabel14 = new XRLabel();
		this.XrLabel17 = new XRLabel();
		this.DetailReport2 = new DetailReportBand();
		this.Detail3 = new DetailBand();
		this.XrTable3 = new XRTable();
		this.XrTableRow3 = new XRTableRow();
		this.XrTableCellTimeStamp = new XRTableCell();
		this.XrTableCellActivity = new XRTableCell();
		this.XrTableCellUser = new XRTableCell();
		this.XrTableCellIPAddress = new XRTableCell();
		this.XrTableCellDevice = new XRTableCell();
		this.ReportHeader2 = new ReportHeaderBand();
		this.XrLabel20 = new XRLabel();
		this.XrLabel21 = new XRLabel();
		this.XrLabel22 = new XRLabel();
		this.XrLabel24 = new XRLabel();
		this.XrLabel25 = new XRLabel();
		this.XrLabel26 = new XRLabel();
		this.ReportHeader3 = new ReportHeaderBand();
		this.lblcreateddate = new XRLabel();
		this.XrBarCode2 = new XRBarCode();
		this.XrLabel30 = new XRLabel();
		this.xrPictureBox1 = new XRPictureBox();
		((ISupportInitialize)this.XrTable1).BeginInit();
		((ISupportInitialize)this.XrTable2).BeginInit();
		((ISupportInitialize)this.XrTable3).BeginInit();
		((ISupportInitialize)this).BeginInit();
		//
		// TopMargin
		//
		this.TopMargin.Controls.AddRange(new XRControl[] { this.xrPictureBox1 });
		this.TopMargin.HeightF = 120F;
		this.TopMargin.Name = "TopMargin";
		//
		// BottomMargin
		//
		this.BottomMargin.Name = "BottomMargin";
		//
		// Detail
		//
		this.Detail.HeightF = 1F;
		this.Detail.Name = "Detail";
		this.Detail.SubBands.AddRange(new SubBand[] { this.SubBand1 });
		//
		// SubBand1
		//
		this.SubBand1.Controls.AddRange(new XRControl[] {
			this.XrLabel5, this.XrLabel6, this.XrLabel7, this.XrLabel8, this.XrLabel9, this.XrLabel10, this.XrLabel11,
			this.lbltknid, this.lblsender, this.lblcreated, this.lblCompleted, this.lblAuth, this.lblExpiry });
		this.SubBand1.HeightF = 120F;
		this.SubBand1.Name = "SubBand1";
		//
		// XrLabel5
		//
		this.XrLabel5.BackColor = Color.Gainsboro;
		this.XrLabel5.Font = HeadingFont();
		this.XrLabel5.LocationFloat = new PointFloat(0F, 0F);
		this.XrLabel5.Name = "XrLabel5";
		this.XrLabel5.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel5.SizeF = new SizeF(650F, 23F);
		this.XrLabel5.StylePriority.UseBackColor = false;
		this.XrLabel5.StylePriority.UseBorderColor = false;
		this.XrLabel5.StylePriority.UseFont = false;
		this.XrLabel5.Text = "Sign Request Details";
		//
		// XrLabel6
		//
		this.XrLabel6.Font = HeadingFont();
		this.XrLabel6.ForeColor = Color.DimGray;
		this.XrLabel6.LocationFloat = new PointFloat(0F, 26F);
		this.XrLabel6.Name = "XrLabel6";
		this.XrLabel6.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel6.SizeF = new SizeF(120F, 23F);
		this.XrLabel6.StylePriority.UseFont = false;
		this.XrLabel6.StylePriority.UseForeColor = false;
		this.XrLabel6.StylePriority.UseTextAlignment = false;
		this.XrLabel6.Text = "Request Token#:";
		this.XrLabel6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// XrLabel7
		//
		this.XrLabel7.Font = HeadingFont();
		this.XrLabel7.ForeColor = Color.DimGray;
		this.XrLabel7.LocationFloat = new PointFloat(0F, 54.99999F);
		this.XrLabel7.Name = "XrLabel7";
		this.XrLabel7.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel7.SizeF = new SizeF(55.41661F, 23F);
		this.XrLabel7.StylePriority.UseFont = false;
		this.XrLabel7.StylePriority.UseForeColor = false;
		this.XrLabel7.StylePriority.UseTextAlignment = false;
		this.XrLabel7.Text = "Sender:";
		this.XrLabel7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// XrLabel8
		//
		this.XrLabel8.Font = HeadingFont();
		this.XrLabel8.ForeColor = Color.DimGray;
		this.XrLabel8.LocationFloat = new PointFloat(0F, 82F);
		this.XrLabel8.Name = "XrLabel8";
		this.XrLabel8.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel8.SizeF = new SizeF(42.91661F, 23F);
		this.XrLabel8.StylePriority.UseFont = false;
		this.XrLabel8.StylePriority.UseForeColor = false;
		this.XrLabel8.StylePriority.UseTextAlignment = false;
		this.XrLabel8.Text = "Auth:";
		this.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// XrLabel9
		//
		this.XrLabel9.Font = HeadingFont();
		this.XrLabel9.ForeColor = Color.DimGray;
		this.XrLabel9.LocationFloat = new PointFloat(197.8491F, 54.99999F);
		this.XrLabel9.Name = "XrLabel9";
		this.XrLabel9.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel9.SizeF = new SizeF(59.5833F, 23F);
		this.XrLabel9.StylePriority.UseFont = false;
		this.XrLabel9.StylePriority.UseForeColor = false;
		this.XrLabel9.StylePriority.UseTextAlignment = false;
		this.XrLabel9.Text = "Created:";
		this.XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// XrLabel10
		//
		this.XrLabel10.Font = HeadingFont();
		this.XrLabel10.ForeColor = Color.DimGray;
		this.XrLabel10.LocationFloat = new PointFloat(421.4324F, 54.99999F);
		this.XrLabel10.Name = "XrLabel10";
		this.XrLabel10.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel10.SizeF = new SizeF(79.37494F, 23F);
		this.XrLabel10.StylePriority.UseFont = false;
		this.XrLabel10.StylePriority.UseForeColor = false;
		this.XrLabel10.StylePriority.UseTextAlignment = false;
		this.XrLabel10.Text = "Completed:";
		this.XrLabel10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// XrLabel11
		//
		this.XrLabel11.Font = HeadingFont();
		this.XrLabel11.ForeColor = Color.DimGray;
		this.XrLabel11.LocationFloat = new PointFloat(197.8491F, 82F);
		this.XrLabel11.Name = "XrLabel11";
		this.XrLabel11.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel11.SizeF = new SizeF(59.5833F, 23F);
		this.XrLabel11.StylePriority.UseFont = false;
		this.XrLabel11.StylePriority.UseForeColor = false;
		this.XrLabel11.StylePriority.UseTextAlignment = false;
		this.XrLabel11.Text = "Expiry:";
		this.XrLabel11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// lbltknid
		//
		this.lbltknid.Font = ValueFont(DXFontStyle.Regular);
		this.lbltknid.LocationFloat = new PointFloat(120F, 27F);
		this.lbltknid.Name = "lbltknid";
		this.lbltknid.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.lbltknid.SizeF = new SizeF(529.9999F, 23F);
		this.lbltknid.StylePriority.UseFont = false;
		this.lbltknid.StylePriority.UseTextAlignment = false;
		this.lbltknid.Text = "222222222222222";
		this.lbltknid.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// lblsender
		//
		this.lblsender.Font = ValueFont(DXFontStyle.Regular);
		this.lblsender.LocationFloat = new PointFloat(55.42F, 56F);
		this.lblsender.Name = "lblsender";
		this.lblsender.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.lblsender.SizeF = new SizeF(139.38F, 23F);
		this.lblsender.StylePriority.UseFont = false;
		this.lblsender.StylePriority.UseTextAlignment = false;
		this.lblsender.Text = "jsample";
		this.lblsender.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// lblcreated
		//
		this.lblcreated.Font = ValueFont(DXFontStyle.Regular);
		this.lblcreated.LocationFloat = new PointFloat(258.43F, 56F);
		this.lblcreated.Name = "lblcreated";
		this.lblcreated.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.lblcreated.SizeF = new SizeF(160F, 23F);
		this.lblcreated.StylePriority.UseFont = false;
		this.lblcreated.StylePriority.UseTextAlignment = false;
		this.lblcreated.Text = "22 AUg 2019 15:22:33 PM";
		this.lblcreated.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// lblCompleted
		//
		this.lblCompleted.Font = ValueFont(DXFontStyle.Regular);
		this.lblCompleted.LocationFloat = new PointFloat(500.81F, 56F);
		this.lblCompleted.Name = "lblCompleted";
		this.lblCompleted.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.lblCompleted.SizeF = new SizeF(148F, 23F);
		this.lblCompleted.StylePriority.UseFont = false;
		this.lblCompleted.StylePriority.UseTextAlignment = false;
		this.lblCompleted.Text = "22 AUg 2019 15:22:33 PM";
		this.lblCompleted.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// lblAuth
		//
		this.lblAuth.Font = ValueFont(DXFontStyle.Regular);
		this.lblAuth.LocationFloat = new PointFloat(42.92F, 84F);
		this.lblAuth.Name = "lblAuth";
		this.lblAuth.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.lblAuth.SizeF = new SizeF(151.88F, 23F);
		this.lblAuth.StylePriority.UseFont = false;
		this.lblAuth.StylePriority.UseTextAlignment = false;
		this.lblAuth.Text = "Passowrd+key";
		this.lblAuth.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// lblExpiry
		//
		this.lblExpiry.Font = ValueFont(DXFontStyle.Regular);
		this.lblExpiry.LocationFloat = new PointFloat(258.47F, 84F);
		this.lblExpiry.Name = "lblExpiry";
		this.lblExpiry.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.lblExpiry.SizeF = new SizeF(164F, 23F);
		this.lblExpiry.StylePriority.UseFont = false;
		this.lblExpiry.StylePriority.UseTextAlignment = false;
		this.lblExpiry.Text = "29 AUg 2019 15:22:33 PM";
		this.lblExpiry.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// DetailReport
		//
		this.DetailReport.Bands.AddRange(new Band[] { this.Detail1, this.ReportHeader });
		this.DetailReport.Level = 0;
		this.DetailReport.Name = "DetailReport";
		//
		// Detail1
		//
		this.Detail1.Controls.AddRange(new XRControl[] { this.XrTable1 });
		this.Detail1.HeightF = 28F;
		this.Detail1.Name = "Detail1";
		//
		// XrTable1
		//
		this.XrTable1.LocationFloat = new PointFloat(4F, 0F);
		this.XrTable1.Name = "XrTable1";
		this.XrTable1.Rows.AddRange(new XRTableRow[] { this.XrTableRow1 });
		this.XrTable1.SizeF = new SizeF(476.0417F, 25F);
		//
		// XrTableRow1
		//
		this.XrTableRow1.Cells.AddRange(new XRTableCell[] { this.XrTableCellFlNm, this.XrTableCellPg, this.XrTableCellFlSz });
		this.XrTableRow1.Name = "XrTableRow1";
		this.XrTableRow1.Weight = 1D;
		//
		// XrTableCellFlNm
		//
		this.XrTableCellFlNm.Font = ValueFont(DXFontStyle.Regular);
		this.XrTableCellFlNm.Name = "XrTableCellFlNm";
		this.XrTableCellFlNm.StylePriority.UseFont = false;
		this.XrTableCellFlNm.StylePriority.UseTextAlignment = false;
		this.XrTableCellFlNm.Text = "File Name";
		this.XrTableCellFlNm.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		this.XrTableCellFlNm.Weight = 1.3561644170055651D;
		//
		// XrTableCellPg
		//
		this.XrTableCellPg.Font = ValueFont(DXFontStyle.Regular);
		this.XrTableCellPg.Name = "XrTableCellPg";
		this.XrTableCellPg.StylePriority.UseFont = false;
		this.XrTableCellPg.StylePriority.UseTextAlignment = false;
		this.XrTableCellPg.Text = "Pages";
		this.XrTableCellPg.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		this.XrTableCellPg.Weight = 0.8904108752943065D;
		//
		// XrTableCellFlSz
		//
		this.XrTableCellFlSz.Font = ValueFont(DXFontStyle.Regular);
		this.XrTableCellFlSz.Name = "XrTableCellFlSz";
		this.XrTableCellFlSz.StylePriority.UseFont = false;
		this.XrTableCellFlSz.StylePriority.UseTextAlignment = false;
		this.XrTableCellFlSz.Text = "File Size";
		this.XrTableCellFlSz.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		this.XrTableCellFlSz.Weight = 0.8835616271136558D;
		//
		// ReportHeader
		//
		this.ReportHeader.Controls.AddRange(new XRControl[] { this.XrLabel4, this.XrLabel2, this.XrLabel3, this.XrLabel1 });
		this.ReportHeader.HeightF = 70F;
		this.ReportHeader.Name = "ReportHeader";
		//
		// XrLabel4
		//
		this.XrLabel4.Font = HeadingFont();
		this.XrLabel4.ForeColor = Color.DimGray;
		this.XrLabel4.LocationFloat = new PointFloat(341.6667F, 43F);
		this.XrLabel4.Name = "XrLabel4";
		this.XrLabel4.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel4.SizeF = new SizeF(100F, 23F);
		this.XrLabel4.StylePriority.UseFont = false;
		this.XrLabel4.StylePriority.UseForeColor = false;
		this.XrLabel4.StylePriority.UseTextAlignment = false;
		this.XrLabel4.Text = "File Size";
		this.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// XrLabel2
		//
		this.XrLabel2.Font = HeadingFont();
		this.XrLabel2.ForeColor = Color.DimGray;
		this.XrLabel2.LocationFloat = new PointFloat(0F, 43F);
		this.XrLabel2.Name = "XrLabel2";
		this.XrLabel2.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel2.SizeF = new SizeF(100F, 23F);
		this.XrLabel2.StylePriority.UseFont = false;
		this.XrLabel2.StylePriority.UseForeColor = false;
		this.XrLabel2.StylePriority.UseTextAlignment = false;
		this.XrLabel2.Text = "File Name";
		this.XrLabel2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// XrLabel3
		//
		this.XrLabel3.Font = HeadingFont();
		this.XrLabel3.ForeColor = Color.DimGray;
		this.XrLabel3.LocationFloat = new PointFloat(206.25F, 43F);
		this.XrLabel3.Name = "XrLabel3";
		this.XrLabel3.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel3.SizeF = new SizeF(84.99997F, 23F);
		this.XrLabel3.StylePriority.UseFont = false;
		this.XrLabel3.StylePriority.UseForeColor = false;
		this.XrLabel3.StylePriority.UseTextAlignment = false;
		this.XrLabel3.Text = "Pages";
		this.XrLabel3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// XrLabel1
		//
		this.XrLabel1.BackColor = Color.Gainsboro;
		this.XrLabel1.Font = HeadingFont();
		this.XrLabel1.LocationFloat = new PointFloat(0F, 20F);
		this.XrLabel1.Name = "XrLabel1";
		this.XrLabel1.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel1.SizeF = new SizeF(650F, 23F);
		this.XrLabel1.StylePriority.UseBackColor = false;
		this.XrLabel1.StylePriority.UseBorderColor = false;
		this.XrLabel1.StylePriority.UseFont = false;
		this.XrLabel1.Text = "Document Details";
		//
		// DetailReport1
		//
		this.DetailReport1.Bands.AddRange(new Band[] { this.Detail2, this.ReportHeader1 });
		this.DetailReport1.Level = 1;
		this.DetailReport1.Name = "DetailReport1";
		//
		// Detail2
		//
		this.Detail2.Controls.AddRange(new XRControl[] { this.XrLabel18, this.XrTable2, this.XrLabelSubTokenID });
		this.Detail2.HeightF = 58F;
		this.Detail2.Name = "Detail2";
		//
		// XrLabel18
		//
		this.XrLabel18.Font = ValueFont(DXFontStyle.Italic);
		this.XrLabel18.LocationFloat = new PointFloat(4F, 25.33334F);
		this.XrLabel18.Name = "XrLabel18";
		this.XrLabel18.Padding = new PaddingInfo(0, 0, 0, 0, 100F);
		this.XrLabel18.SizeF = new SizeF(67.91674F, 23F);
		this.XrLabel18.StylePriority.UseFont = false;
		this.XrLabel18.StylePriority.UsePadding = false;
		this.XrLabel18.StylePriority.UseTextAlignment = false;
		this.XrLabel18.Text = "User Token:";
		this.XrLabel18.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// XrTable2
		//
		this.XrTable2.LocationFloat = new PointFloat(4F, 0F);
		this.XrTable2.Name = "XrTable2";
		this.XrTable2.Rows.AddRange(new XRTableRow[] { this.XrTableRow2 });
		this.XrTable2.SizeF = new SizeF(639.9999F, 25F);
		//
		// XrTableRow2
		//
		this.XrTableRow2.Cells.AddRange(new XRTableCell[] { this.XrTableCellSignerName, this.XrTableCellSignerEmail, this.XrTableCellSignerSeq, this.XrTableCellSignerSignedOn });
		this.XrTableRow2.Name = "XrTableRow2";
		this.XrTableRow2.Weight = 1D;
		//
		// XrTableCellSignerName
		//
		this.XrTableCellSignerName.Font = ValueFont(DXFontStyle.Regular);
		this.XrTableCellSignerName.Name = "XrTableCellSignerName";
		this.XrTableCellSignerName.StylePriority.UseFont = false;
		this.XrTableCellSignerName.StylePriority.UseTextAlignment = false;
		this.XrTableCellSignerName.Text = "Name";
		this.XrTableCellSignerName.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		this.XrTableCellSignerName.Weight = 0.923077632448628D;
		//
		// XrTableCellSignerEmail
		//
		this.XrTableCellSignerEmail.Font = ValueFont(DXFontStyle.Regular);
		this.XrTableCellSignerEmail.Name = "XrTableCellSignerEmail";
		this.XrTableCellSignerEmail.StylePriority.UseFont = false;
		this.XrTableCellSignerEmail.StylePriority.UseTextAlignment = false;
		this.XrTableCellSignerEmail.Text = "Email";
		this.XrTableCellSignerEmail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		this.XrTableCellSignerEmail.Weight = 1.4935901381266803D;
		//
		// XrTableCellSignerSeq
		//
		this.XrTableCellSignerSeq.Font = ValueFont(DXFontStyle.Regular);
		this.XrTableCellSignerSeq.Name = "XrTableCellSignerSeq";
		this.XrTableCellSignerSeq.StylePriority.UseFont = false;
		this.XrTableCellSignerSeq.StylePriority.UseTextAlignment = false;
		this.XrTableCellSignerSeq.Text = "Seq";
		this.XrTableCellSignerSeq.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		this.XrTableCellSignerSeq.Weight = 0.38781973031846484D;
		//
		// XrTableCellSignerSignedOn
		//
		this.XrTableCellSignerSignedOn.Font = ValueFont(DXFontStyle.Regular);
		this.XrTableCellSignerSignedOn.Name = "XrTableCellSignerSignedOn";
		this.XrTableCellSignerSignedOn.StylePriority.UseFont = false;
		this.XrTableCellSignerSignedOn.StylePriority.UseTextAlignment = false;
		this.XrTableCellSignerSignedOn.Text = "Signed";
		this.XrTableCellSignerSignedOn.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		this.XrTableCellSignerSignedOn.Weight = 2.118588717931347D;
		//
		// XrLabelSubTokenID
		//
		this.XrLabelSubTokenID.Font = ValueFont(DXFontStyle.Italic);
		this.XrLabelSubTokenID.LocationFloat = new PointFloat(72F, 25.33334F);
		this.XrLabelSubTokenID.Name = "XrLabelSubTokenID";
		this.XrLabelSubTokenID.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabelSubTokenID.SizeF = new SizeF(533.9581F, 23F);
		this.XrLabelSubTokenID.StylePriority.UseFont = false;
		this.XrLabelSubTokenID.StylePriority.UseTextAlignment = false;
		this.XrLabelSubTokenID.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// ReportHeader1
		//
		this.ReportHeader1.Controls.AddRange(new XRControl[] { this.XrLabel13, this.XrLabel16, this.XrLabel15, this.XrLabel14, this.XrLabel17 });
		this.ReportHeader1.HeightF = 70F;
		this.ReportHeader1.Name = "ReportHeader1";
		//
		// XrLabel13
		//
		this.XrLabel13.BackColor = Color.Gainsboro;
		this.XrLabel13.Font = HeadingFont();
		this.XrLabel13.LocationFloat = new PointFloat(0F, 20F);
		this.XrLabel13.Name = "XrLabel13";
		this.XrLabel13.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel13.SizeF = new SizeF(650F, 23F);
		this.XrLabel13.StylePriority.UseBackColor = false;
		this.XrLabel13.StylePriority.UseBorderColor = false;
		this.XrLabel13.StylePriority.UseFont = false;
		this.XrLabel13.Text = "Signer Details";
		//
		// XrLabel16
		//
		this.XrLabel16.Font = HeadingFont();
		this.XrLabel16.ForeColor = Color.DimGray;
		this.XrLabel16.LocationFloat = new PointFloat(314.1668F, 43.00008F);
		this.XrLabel16.Name = "XrLabel16";
		this.XrLabel16.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel16.SizeF = new SizeF(50.41669F, 23F);
		this.XrLabel16.StylePriority.UseFont = false;
		this.XrLabel16.StylePriority.UseForeColor = false;
		this.XrLabel16.StylePriority.UseTextAlignment = false;
		this.XrLabel16.Text = "Seq";
		this.XrLabel16.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// XrLabel15
		//
		this.XrLabel15.Font = HeadingFont();
		this.XrLabel15.ForeColor = Color.DimGray;
		this.XrLabel15.LocationFloat = new PointFloat(120.0001F, 43.00008F);
		this.XrLabel15.Name = "XrLabel15";
		this.XrLabel15.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel15.SizeF = new SizeF(194.1667F, 23F);
		this.XrLabel15.StylePriority.UseFont = false;
		this.XrLabel15.StylePriority.UseForeColor = false;
		this.XrLabel15.StylePriority.UseTextAlignment = false;
		this.XrLabel15.Text = "Email";
		this.XrLabel15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// XrLabel14
		//
		this.XrLabel14.Font = HeadingFont();
		this.XrLabel14.ForeColor = Color.DimGray;
		this.XrLabel14.LocationFloat = new PointFloat(0F, 43.00008F);
		this.XrLabel14.Multiline = true;
		this.XrLabel14.Name = "XrLabel14";
		this.XrLabel14.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel14.SizeF = new SizeF(119.9999F, 23F);
		this.XrLabel14.StylePriority.UseFont = false;
		this.XrLabel14.StylePriority.UseForeColor = false;
		this.XrLabel14.StylePriority.UseTextAlignment = false;
		this.XrLabel14.Text = "Name";
		this.XrLabel14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// XrLabel17
		//
		this.XrLabel17.Font = HeadingFont();
		this.XrLabel17.ForeColor = Color.DimGray;
		this.XrLabel17.LocationFloat = new PointFloat(364.5833F, 43F);
		this.XrLabel17.Name = "XrLabel17";
		this.XrLabel17.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel17.SizeF = new SizeF(87.70828F, 23F);
		this.XrLabel17.StylePriority.UseFont = false;
		this.XrLabel17.StylePriority.UseForeColor = false;
		this.XrLabel17.StylePriority.UseTextAlignment = false;
		this.XrLabel17.Text = "Signed";
		this.XrLabel17.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// DetailReport2
		//
		this.DetailReport2.Bands.AddRange(new Band[] { this.Detail3, this.ReportHeader2 });
		this.DetailReport2.Level = 2;
		this.DetailReport2.Name = "DetailReport2";
		//
		// Detail3
		//
		this.Detail3.Controls.AddRange(new XRControl[] { this.XrTable3 });
		this.Detail3.HeightF = 28F;
		this.Detail3.Name = "Detail3";
		//
		// XrTable3
		//
		this.XrTable3.LocationFloat = new PointFloat(2.083333F, 0F);
		this.XrTable3.Name = "XrTable3";
		this.XrTable3.Rows.AddRange(new XRTableRow[] { this.XrTableRow3 });
		this.XrTable3.SizeF = new SizeF(643.9583F, 25F);
		//
		// XrTableRow3
		//
		this.XrTableRow3.Cells.AddRange(new XRTableCell[] { this.XrTableCellTimeStamp, this.XrTableCellActivity, this.XrTableCellUser, this.XrTableCellIPAddress, this.XrTableCellDevice });
		this.XrTableRow3.Name = "XrTableRow3";
		this.XrTableRow3.Weight = 1D;
		//
		// XrTableCellTimeStamp
		//
		this.XrTableCellTimeStamp.Font = ValueFont(DXFontStyle.Regular);
		this.XrTableCellTimeStamp.Name = "XrTableCellTimeStamp";
		this.XrTableCellTimeStamp.StylePriority.UseFont = false;
		this.XrTableCellTimeStamp.Text = "Timestamp";
		this.XrTableCellTimeStamp.Weight = 1D;
		//
		// XrTableCellActivity
		//
		this.XrTableCellActivity.Font = ValueFont(DXFontStyle.Regular);
		this.XrTableCellActivity.Name = "XrTableCellActivity";
		this.XrTableCellActivity.StylePriority.UseFont = false;
		this.XrTableCellActivity.Text = "Activity";
		this.XrTableCellActivity.Weight = 1D;
		//
		// XrTableCellUser
		//
		this.XrTableCellUser.Font = ValueFont(DXFontStyle.Regular);
		this.XrTableCellUser.Name = "XrTableCellUser";
		this.XrTableCellUser.StylePriority.UseFont = false;
		this.XrTableCellUser.Text = "User";
		this.XrTableCellUser.Weight = 0.875000070370122D;
		//
		// XrTableCellIPAddress
		//
		this.XrTableCellIPAddress.Font = ValueFont(DXFontStyle.Regular);
		this.XrTableCellIPAddress.Name = "XrTableCellIPAddress";
		this.XrTableCellIPAddress.StylePriority.UseFont = false;
		this.XrTableCellIPAddress.Text = "IP Address";
		this.XrTableCellIPAddress.Weight = 0.7669431780891119D;
		//
		// XrTableCellDevice
		//
		this.XrTableCellDevice.Font = ValueFont(DXFontStyle.Regular);
		this.XrTableCellDevice.Name = "XrTableCellDevice";
		this.XrTableCellDevice.StylePriority.UseFont = false;
		this.XrTableCellDevice.Text = "Device";
		this.XrTableCellDevice.Weight = 1.4018065039001582D;
		//
		// ReportHeader2
		//
		this.ReportHeader2.Controls.AddRange(new XRControl[] { this.XrLabel20, this.XrLabel21, this.XrLabel22, this.XrLabel24, this.XrLabel25, this.XrLabel26 });
		this.ReportHeader2.HeightF = 70F;
		this.ReportHeader2.Name = "ReportHeader2";
		//
		// XrLabel20
		//
		this.XrLabel20.BackColor = Color.Gainsboro;
		this.XrLabel20.Font = HeadingFont();
		this.XrLabel20.LocationFloat = new PointFloat(0F, 20F);
		this.XrLabel20.Name = "XrLabel20";
		this.XrLabel20.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel20.SizeF = new SizeF(650F, 23F);
		this.XrLabel20.StylePriority.UseBackColor = false;
		this.XrLabel20.StylePriority.UseBorderColor = false;
		this.XrLabel20.StylePriority.UseFont = false;
		this.XrLabel20.Text = "Activity";
		//
		// XrLabel21
		//
		this.XrLabel21.Font = HeadingFont();
		this.XrLabel21.ForeColor = Color.DimGray;
		this.XrLabel21.LocationFloat = new PointFloat(0F, 43F);
		this.XrLabel21.Multiline = true;
		this.XrLabel21.Name = "XrLabel21";
		this.XrLabel21.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel21.SizeF = new SizeF(102.0833F, 23F);
		this.XrLabel21.StylePriority.UseFont = false;
		this.XrLabel21.StylePriority.UseForeColor = false;
		this.XrLabel21.StylePriority.UseTextAlignment = false;
		this.XrLabel21.Text = "Timestamp";
		this.XrLabel21.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// XrLabel22
		//
		this.XrLabel22.Font = HeadingFont();
		this.XrLabel22.ForeColor = Color.DimGray;
		this.XrLabel22.LocationFloat = new PointFloat(128.76F, 43F);
		this.XrLabel22.Multiline = true;
		this.XrLabel22.Name = "XrLabel22";
		this.XrLabel22.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel22.SizeF = new SizeF(127.6745F, 23F);
		this.XrLabel22.StylePriority.UseFont = false;
		this.XrLabel22.StylePriority.UseForeColor = false;
		this.XrLabel22.StylePriority.UseTextAlignment = false;
		this.XrLabel22.Text = "Activity";
		this.XrLabel22.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// XrLabel24
		//
		this.XrLabel24.Font = HeadingFont();
		this.XrLabel24.ForeColor = Color.DimGray;
		this.XrLabel24.LocationFloat = new PointFloat(257.43F, 43F);
		this.XrLabel24.Multiline = true;
		this.XrLabel24.Name = "XrLabel24";
		this.XrLabel24.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel24.SizeF = new SizeF(87.5F, 23F);
		this.XrLabel24.StylePriority.UseFont = false;
		this.XrLabel24.StylePriority.UseForeColor = false;
		this.XrLabel24.StylePriority.UseTextAlignment = false;
		this.XrLabel24.Text = "User";
		this.XrLabel24.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// XrLabel25
		//
		this.XrLabel25.Font = HeadingFont();
		this.XrLabel25.ForeColor = Color.DimGray;
		this.XrLabel25.LocationFloat = new PointFloat(369.15F, 43F);
		this.XrLabel25.Multiline = true;
		this.XrLabel25.Name = "XrLabel25";
		this.XrLabel25.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel25.SizeF = new SizeF(97.91669F, 23.00001F);
		this.XrLabel25.StylePriority.UseFont = false;
		this.XrLabel25.StylePriority.UseForeColor = false;
		this.XrLabel25.StylePriority.UseTextAlignment = false;
		this.XrLabel25.Text = "IP Address\r\n";
		this.XrLabel25.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// XrLabel26
		//
		this.XrLabel26.Font = HeadingFont();
		this.XrLabel26.ForeColor = Color.DimGray;
		this.XrLabel26.LocationFloat = new PointFloat(469F, 43F);
		this.XrLabel26.Multiline = true;
		this.XrLabel26.Name = "XrLabel26";
		this.XrLabel26.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel26.SizeF = new SizeF(93.54199F, 23F);
		this.XrLabel26.StylePriority.UseFont = false;
		this.XrLabel26.StylePriority.UseForeColor = false;
		this.XrLabel26.StylePriority.UseTextAlignment = false;
		this.XrLabel26.Text = "Device\r\n";
		this.XrLabel26.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// ReportHeader3
		//
		this.ReportHeader3.Controls.AddRange(new XRControl[] { this.lblcreateddate, this.XrBarCode2, this.XrLabel30 });
		this.ReportHeader3.HeightF = 123.625F;
		this.ReportHeader3.Name = "ReportHeader3";
		//
		// lblcreateddate
		//
		this.lblcreateddate.Font = new DXFont("Arial Narrow", 8.25F, DXFontStyle.Regular, DXGraphicsUnit.Point, new DXFontAdditionalProperty[] { new DXFontAdditionalProperty("GdiCharSet", (byte)0) });
		this.lblcreateddate.ForeColor = Color.DimGray;
		this.lblcreateddate.LocationFloat = new PointFloat(0F, 40F);
		this.lblcreateddate.Multiline = true;
		this.lblcreateddate.Name = "lblcreateddate";
		this.lblcreateddate.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.lblcreateddate.SizeF = new SizeF(150F, 23F);
		this.lblcreateddate.StylePriority.UseFont = false;
		this.lblcreateddate.StylePriority.UseForeColor = false;
		this.lblcreateddate.StylePriority.UseTextAlignment = false;
		this.lblcreateddate.Text = "29 AUg 2019 15:22:33 PM";
		this.lblcreateddate.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft;
		//
		// XrBarCode2
		//
		this.XrBarCode2.LocationFloat = new PointFloat(500.8073F, 0F);
		this.XrBarCode2.Name = "XrBarCode2";
		this.XrBarCode2.Padding = new PaddingInfo(10, 10, 0, 0, 100F);
		this.XrBarCode2.ShowText = false;
		this.XrBarCode2.SizeF = new SizeF(139.1925F, 100F);
		qrCodeGenerator1.CompactionMode = QRCodeCompactionMode.Byte;
		this.XrBarCode2.Symbology = qrCodeGenerator1;
		this.XrBarCode2.Text = "bacb71ce-fbac-4898-a907-0c97e24cc27a";
		//
		// XrLabel30
		//
		this.XrLabel30.Font = new DXFont("Calibri", 24F, DXFontStyle.Bold, DXGraphicsUnit.Point, new DXFontAdditionalProperty[] { new DXFontAdditionalProperty("GdiCharSet", (byte)0) });
		this.XrLabel30.LocationFloat = new PointFloat(0F, 0F);
		this.XrLabel30.Name = "XrLabel30";
		this.XrLabel30.Padding = new PaddingInfo(2, 2, 0, 0, 100F);
		this.XrLabel30.SizeF = new SizeF(263.4374F, 40F);
		this.XrLabel30.StylePriority.UseFont = false;
		this.XrLabel30.StylePriority.UseTextAlignment = false;
		this.XrLabel30.Text = "Signing Certificate";
		this.XrLabel30.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft;
		//
		// xrPictureBox1
		//
		this.xrPictureBox1.ImageSource = new DevExpress.XtraPrinting.Drawing.ImageSource("img", resources.GetString("xrPictureBox1.ImageSource"));
		this.xrPictureBox1.LocationFloat = new PointFloat(0F, 69F);
		this.xrPictureBox1.Name = "xrPictureBox1";
		this.xrPictureBox1.SizeF = new SizeF(130F, 40F);
		//
		// SignCertificate
		//
		this.Bands.AddRange(new Band[] { this.TopMargin, this.BottomMargin, this.Detail, this.DetailReport, this.DetailReport1, this.DetailReport2, this.ReportHeader3 });
		this.Font = new DXFont("Arial", 9.75F);
		this.Margins = new DXMargins(100F, 100F, 120F, 100F);
		this.Version = "18.2";
		((ISupportInitialize)this.XrTable1).EndInit();
		((ISupportInitialize)this.XrTable2).EndInit();
		((ISupportInitialize)this.XrTable3).EndInit();
		((ISupportInitialize)this).EndInit();
	}
}
