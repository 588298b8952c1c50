/*
 * Seeds a document, a one-step workflow and one transition flagged TRANSCONVERTTOPDF. It starts
 * the workflow on the document, then commits that transition from WFProcess. The database is then
 * read to check the file's new name, the first bytes of its content, and the version row that
 * keeps the earlier text file.
 */
using System.Collections.Generic;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A transition with Convert to PDF, taken in the task (WFProcess), gives the instance's document a
    /// PDF version, as the workflow's own start and cancel conversions do.</summary>
    [Collection("site")]
    public class ConvertToPdfTests : SitePage
    {
        public ConvertToPdfTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        [Fact]
        public void ATransitionWithConvertToPdfGivesTheDocumentAPdfVersion()
        {
            LoginToExplorer();
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000940', 'memo940.txt', '', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x74657874, 'N')");
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY, MANAGERS, WATCHERS) VALUES ('WF00000940', 'Sign-off 940', '', 'UR0001', 'UR0001', '')");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('ST00000940', 'WF00000940', 1, 'Approve', '', 'UR0001', 2, '')");
            // COMPLETESWF 1 with an empty MOVESTOSTEP makes this transition end the workflow, and
            // TRANSCONVERTTOPDF 1 requests the conversion.
            Sql("INSERT INTO WFSTEPTRANSITIONS (TRANSID, STEPID, ORDERNO, ACTIONNAME, COMPLETESWF, MOVESTOSTEP, TRANSCONVERTTOPDF) VALUES ('TR00000940', 'ST00000940', 1, 'Approved', 1, '', 1)");
            string start = "WFInitiate.aspx?WFID=WF00000940&DOCID=FL00000940";
            Post(start, Get(start), new Dictionary<string, string> { { "__EVENTARGUMENT", "COMMIT" }, { "txtComments", "Please approve" } });
            // The instance id is created by the start just above and is looked up by WFID to build
            // the task page's address.
            string page = "WFProcess.aspx?WFID=" + Sql("SELECT INSTANCEID FROM WFINSTANCEMASTER WHERE WFID = 'WF00000940'") + "&TREETAG=WFLOWMW&TRANSID=TR00000940";
            Post(page, Get(page), "__EVENTARGUMENT", "COMMIT##TR00000940##", "txtComment", "Approved");
            Assert.Equal("memo940.pdf", Sql("SELECT FILENAME FROM CONTAINER WHERE FILEID = 'FL00000940'"));
            // SUBSTRING on the binary column returns bytes; read as ASCII, the first four must be
            // %PDF, the PDF file header.
            Assert.Equal("%PDF", System.Text.Encoding.ASCII.GetString((byte[])Sql("SELECT SUBSTRING(DOCUMENT, 1, 4) FROM CONTAINER WHERE FILEID = 'FL00000940'")));
            // The version row's id is the file id followed by 00001, e.g. FL00000940 gives
            // FL0000094000001.
            Assert.Equal("memo940.txt", Sql("SELECT SAVEASEXTNAME FROM FILEVERSION WHERE FILEID = 'FL0000094000001'"));   // the text kept as version 1
        }
    }
}
