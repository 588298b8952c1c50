/*
 * Checks through the import pages that filing a document into a folder whose folder and profile
 * both trigger a workflow starts exactly one instance. It also checks that importing the same name
 * again as a new version starts no second one. The test seeds a profile, a property, a folder and
 * a triggered workflow by SQL, then runs the import sequence twice. The second time it also
 * answers the unprocessed list's overwrite choice. The instance count for the document's id is
 * compared after each import.
 */
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A new document filed (NEWFILE through Import > Files) starts the workflow that its folder and its profile
    /// trigger once; a new version of it starts none.</summary>
    [Collection("site")]
    public class PagesWorkflowTriggerTests : SitePage
    {
        public PagesWorkflowTriggerTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        [Fact]
        public void ANewDocumentStartsTheWorkflowItsFolderAndProfileTriggerOnceAndANewVersionNone()
        {
            LoginToExplorer();
            // a cabinet of default profile Claims69, and a workflow that both trigger
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME) VALUES ('PF6901', 'Claims69')");
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PR6901', 'Claim69', 'Text')");
            Sql("INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, REQUIREDFIELD, SEQUENCE) VALUES ('PF6901', 'PR6901', 1, 0, 1)");
            // The folder's PROFID names the seeded profile, so a file filed here takes that
            // profile, which the workflow's PROFILETRIGGER also names.
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG, PROFID) VALUES ('FD00006901', 'Claims69', '0', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N', 'PF6901')");
            // The workflow names both this folder and this profile as its triggers.
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, CREATEDBY, MANAGERS, ISVALID, FOLDERTRIGGER, PROFILETRIGGER) VALUES ('WF00006901', 'Audit69', 'UR0001', 'UR0001', 1, 'FD00006901', 'PF6901')");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, PARTICIPANTS, DUEBY, DUETIME) VALUES ('SI00006901', 'WF00006901', 1, 'Audit', 'UR0001', 1, '00:00')");
            const string url = "ImportFileEx.aspx?FDID=FD00006901", list = "unprocessedlist.aspx?DEST=FD00006901&OPERATION=UPLOAD";
            // One import takes three steps: the upload, then a post of AttachFiles## with
            // FileUpload.ashx's answer, then ValidateProfileProperties posted on the page that the
            // previous post returned.
            void import() => Post(url, Post(url, Get(url), "__EVENTARGUMENT", "AttachFiles##" + Upload("FileUpload.ashx", "claim69.txt", "claim")), "__EVENTARGUMENT", "ValidateProfileProperties");
            import();
            string id = Sql("SELECT FILEID FROM CONTAINER WHERE FILENAME = 'claim69.txt'").ToString();
            // The count is recomputed on every call, so the same check can be made after the
            // second import.
            string started() => Sql("SELECT COUNT(*) FROM WFINSTANCEMASTER WHERE WFID = 'WF00006901' AND DOCIDS = '" + id + "'").ToString();
            Assert.Equal("1", started());
            // the same name again, kept as the document's new version
            import();
            string window = Get(list);
            // The field helper finds the full name attribute that ends with the given suffix,
            // since the rendered names carry prefixes.
            string field(string name) => Regex.Match(window, "name=\"([^\"]*" + name + ")\"").Groups[1].Value;
            // Ticks the listed file and sets rdVersionTick to 0. The next assertion shows that
            // this keeps the file as a new version rather than as a new document.
            Post(list, window, "__EVENTARGUMENT", "Performoverwrite", field("chkTick"), field("chkTick"), field("rdVersionTick"), "0");
            Assert.Equal("2", Sql("SELECT VERSIONS FROM CONTAINER WHERE FILEID = '" + id + "'").ToString());
            // The version import leaves the count at 1.
            Assert.Equal("1", started());
        }
    }
}
