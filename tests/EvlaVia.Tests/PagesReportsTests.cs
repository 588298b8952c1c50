using System.Net;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The administrator's count and list reports: ReportViewer opened with the reportName Main's Report count /
    /// Report list items pass, built on the page's post-back.</summary>
    [Collection("site")]
    public class PagesReportsTests : SitePage
    {
        public PagesReportsTests(SiteFixture site) : base(site, redirect: false) { }

        // the page as the menu opens it (ReportViewer.aspx?reportName=...), then posted back as its markup does
        string Report(string query)
        {
            string page = "ReportViewer.aspx?" + query;
            return WebUtility.HtmlDecode(Post(page, Get(page)));
        }

        [Fact]
        public void TheCountAndListReportsOfMainsMenuFillThroughReportViewer()
        {
            Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) VALUES ('UR0861', 'AUDITOR', 'p', 'N', 1, 0, 0, 0, 1)");
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME) VALUES ('PF0861', 'Ledger')");
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00000861', 'Audit', '0', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, DOCUMENT, FILEDELETEFLAG, CHECKOUTFLG, CHECKOUTBY, PROFID) VALUES " +
                "('FL00000861', 'ledger-a.audx', 'Ledger A', 'FD00000861', GETDATE(), GETDATE(), 'UR0861', 5, 1, 0x68, 'N', 1, 'UR0861', 'PF0861'), " +
                "('FL00000862', 'ledger-b.audx', 'Ledger B', 'FD00000861', GETDATE(), GETDATE(), 'UR0861', 5, 1, 0x68, 'N', 0, NULL, NULL), " +
                "('FL00000863', 'ledger-c.audx', 'Ledger C', 'FD00000861', GETDATE(), GETDATE(), 'UR0861', 5, 1, 0x68, 'Y', 1, 'UR0861', 'PF0861')");
            // the items Main's toolbar holds are the names ReportViewer builds
            string main = LoginToExplorer();
            Assert.Contains("data-item-name=\"TIReportCountReport1\"", main);
            Assert.Contains("data-item-name=\"TIReportListReport5\"", main);

            // a count report: a row per extension with its count (the deleted file not counted)
            Assert.Matches("<td[^>]*>AUDX</td><td[^>]*>2</td>", Report("reportName=TIReportCountReport1"));
            // the OCR count report: its four rows captioned by the page
            string ocr = Report("reportName=TIReportCountReport5");
            Assert.Contains("Total Pending", ocr);
            Assert.Contains("Total Not Marked", ocr);
            // a list report over a comma list in Param2 (empty: all): the user's checked-out file, not the one checked in
            string outList = Report("reportName=TIReportListReport1&Param2=UR0861");
            Assert.Contains("ledger-a.audx", outList);
            Assert.DoesNotContain("ledger-b.audx", outList);
            Assert.DoesNotContain("ledger-c.audx", outList);
            Assert.Contains("ledger-a.audx", Report("reportName=TIReportListReport1&Param2="));
            // a list report over one value: the profile's documents
            Assert.Matches("<td[^>]*>FL00000861</td><td[^>]*>ledger-a.audx</td><td[^>]*>Audit</td>", Report("reportName=TIReportListReport2&Param2=PF0861"));
        }
    }
}
