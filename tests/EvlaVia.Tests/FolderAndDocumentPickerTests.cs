/*
 * Drives two pickers through post-backs. The folder picker expands a cabinet and then a subfolder
 * by ExpandGrid arguments. WFInitiate takes documents in the form the document picker posts and
 * commits a workflow start. The rdlstDocs value posted with COMMIT decides the result: 0 gives one
 * WFINSTANCEMASTER row whose DOCIDS joins the ids with commas, and 1 gives one instance per
 * document, each logged with its own name. Each fact seeds its own rows with distinct ids and does
 * not guard them.
 */
using System.Collections.Generic;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The folder picker (DocumentBrowser openmode 1) lists a cabinet's folders; the start window's
    /// Add (WFInitiate) takes the documents the document picker posts.</summary>
    [Collection("site")]
    public class FolderAndDocumentPickerTests : SitePage
    {
        public FolderAndDocumentPickerTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        [Fact]
        public void TheFolderPickerListsTheFoldersOfACabinet()
        {
            // One cabinet (FOLDERHEADER '0') with W1 and W2 under it and Done under W2, so Done
            // lies two levels down.
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, FOLDERDELETEFLAG) VALUES ('FD00000960', 'Claims 960', '0', GETDATE(), GETDATE(), 'UR0001', 1, 'N'), ('FD00000961', 'W1', 'FD00000960', GETDATE(), GETDATE(), 'UR0001', 1, 'N'), ('FD00000962', 'W2', 'FD00000960', GETDATE(), GETDATE(), 'UR0001', 1, 'N'), ('FD00000963', 'Done', 'FD00000962', GETDATE(), GETDATE(), 'UR0001', 1, 'N')");
            LoginToExplorer();
            // the location page's base-location button opens the picker; a double click on the cabinet opens it
            const string picker = "DocumentBrowser.aspx?openmode=1";
            // The argument carries the folder id, its name, an empty field and the filter,
            // separated by ##; the same filter is also posted as ddlFilter.
            string cabinet = Post(picker, Get(picker), "__EVENTARGUMENT", "ExpandGrid##FD00000960##Claims 960####*.*", "ddlFilter", "*.*");
            Assert.Contains("data-key=\"FD00000961\"", cabinet);
            Assert.Contains("data-key=\"FD00000962\"", cabinet);
            // Expanding W2 from the page the cabinet returned must list Done, the folder one level
            // further down.
            Assert.Contains("data-key=\"FD00000963\"", Post(picker, cabinet, "__EVENTARGUMENT", "ExpandGrid##FD00000962##W2####*.*", "ddlFilter", "*.*"));
        }

        [Fact]
        public void AddInTheStartWindowAddsTheDocumentsPicked()
        {
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000964', 'claim964.txt', '', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x74657874, 'N'), ('FL00000965', 'claim965.txt', '', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x74657874, 'N')");
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY, MANAGERS, WATCHERS) VALUES ('WF00000964', 'Claims 964', '', 'UR0001', 'UR0001', '')");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('ST00000964', 'WF00000964', 1, 'Check', '', 'UR0001', 2, '')");
            LoginToExplorer();
            // DOCID sets the starting document. After AddDocs the list holds FL00000964 first and
            // FL00000965 second, the order the DOCIDS assert expects.
            const string page = "WFInitiate.aspx?WFID=WF00000964&DOCID=FL00000964";
            string start = Get(page);
            Assert.Contains("DocumentBrowser.aspx?openmode=3", start);   // Add opens the document picker
            // what the picker's Select posts
            start = Post(page, start, "__EVENTARGUMENT", @"AddDocs::FL00000965::claim965.txt::images\Folder\txt.png");
            // rdlstDocs 0 commits a single instance for all listed documents.
            Post(page, start, new Dictionary<string, string> { { "__EVENTARGUMENT", "COMMIT" }, { "rdlstDocs", "0" } });
            Assert.Equal("FL00000964,FL00000965", Sql("SELECT DOCIDS FROM WFINSTANCEMASTER WHERE WFID = 'WF00000964'"));
        }

        // started with one instance per document, each instance logs its own document's name
        [Fact]
        public void OneInstancePerDocumentLogsEachDocumentsOwnName()
        {
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00001321', 'claim1321.txt', '', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x74657874, 'N'), ('FL00001322', 'claim1322.txt', '', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x74657874, 'N')");
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY, MANAGERS, WATCHERS) VALUES ('WF00001321', 'Claims 1321', '', 'UR0001', 'UR0001', '')");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('ST00001321', 'WF00001321', 1, 'Check', '', 'UR0001', 2, '')");
            LoginToExplorer();
            const string page = "WFInitiate.aspx?WFID=WF00001321&DOCID=FL00001321";
            // The same AddDocs fields, separated by ::, as id, name and icon path.
            string start = Post(page, Get(page), "__EVENTARGUMENT", @"AddDocs::FL00001322::claim1322.txt::images\Folder\txt.png");
            // With rdlstDocs 1 each document gets an instance of its own, so the log holds one row
            // per DOCIDS value, each with that document's name.
            Post(page, start, new Dictionary<string, string> { { "__EVENTARGUMENT", "COMMIT" }, { "rdlstDocs", "1" } });
            Assert.Equal("claim1321.txt", Sql("SELECT DOCNAMES FROM WFINSTANCEMASTER_LOG WHERE WFID = 'WF00001321' AND DOCIDS = 'FL00001321'"));
            Assert.Equal("claim1322.txt", Sql("SELECT DOCNAMES FROM WFINSTANCEMASTER_LOG WHERE WFID = 'WF00001321' AND DOCIDS = 'FL00001322'"));
        }
    }
}
