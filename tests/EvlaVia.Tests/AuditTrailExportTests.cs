/*
 * Seeds a file with one audit event, opens the audit trail page, posts its Show and then its CSV
 * export, and checks the export's content type and rows.
 */
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The web's audit trail lists the events and exports what it lists.</summary>
    [Collection("site")]
    public class AuditTrailExportTests : SitePage
    {
        public AuditTrailExportTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        [Fact]
        public void TheListedEventsAreExportedAsCsv()
        {
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000920', 'audit89.txt', 'Audited', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x61756469, 'N')");
            // Event 3 is the one the CSV lists as Imported below.
            Sql("INSERT INTO AUDITEVENT (FILEID, USERID, EVENT, EVENTTIME, REMARKS) VALUES ('FL00000920', 'UR0001', 3, GETDATE(), 'imported for issue 89')");
            Login();
            const string page = "AuditTrail.aspx?FID=&Mode=1";
            string shown = Post(page, Get(page), "__EVENTTARGET", "gvEvent");   // Show
            // Send is used instead of Post because the answer is the exported file, and its
            // headers are read.
            var export = Send(page, shown, "__EVENTTARGET", "mnuExporter", "__EVENTARGUMENT", "TICSV");
            string csv = export.Content.ReadAsStringAsync().Result;
            Assert.Equal("text/csv", export.Content.Headers.ContentType.MediaType);
            Assert.StartsWith("\"Filename\",\"User\",\"Date And Time\",\"Event\",\"Location\"", csv);
            Assert.Contains("\"audit89.txt\",\"ADMIN\",", csv);
            // The Location column joins Contracts, the name of FD00000001, and the file name with
            // a backslash, escaped here.
            Assert.Contains(",\"Imported\",\"Contracts\\audit89.txt\"", csv);
            Assert.DoesNotContain("<html", csv);   // the file alone, not the page after it
        }
    }
}
