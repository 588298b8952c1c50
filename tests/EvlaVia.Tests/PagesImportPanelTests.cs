/*
 * Drives the import panel (ImportFileEx.aspx) and the explorer (Main.aspx) over HTTP, against rows
 * each test inserts with Sql under its own ids. An import runs in steps that carry the returned
 * page forward. The profile is picked by a DDLProfiles post-back, the file is attached with the
 * answer FileUpload.ashx gives, and ValidateProfileProperties files it. CONTAINER and
 * FILEPROPERTIES are then read back. The other tests post one step to Main.aspx or to the editor's
 * import and look for a cell, a message or a disabled menu item in the returned HTML.
 */
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Import > Files files a file added after the profile was picked with that profile, the index values and
    /// the description the panel showed; a document saved from the editor under a name the folder holds is refused with
    /// that name in the message; a search result shows its version; Import opens nothing on the Repository node, where it
    /// is switched off.</summary>
    [Collection("site")]
    public class PagesImportPanelTests : SitePage
    {
        /// <summary>
        /// Nothing is logged in here: each test inserts its rows first and then calls
        /// LoginToExplorer, whose returned page some tests post from.
        /// </summary>
        public PagesImportPanelTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        [Fact]
        public void AFileAddedAfterTheProfileWasPickedIsFiledWithTheProfileTheValuesAndTheDescriptionShown()
        {
            // a cabinet with no profile of its own, and a profile with one index
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC) VALUES ('PF0691', 'Invoices 69', 'Invoices')");
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE, PROPERTYDESC) VALUES ('PR0691', 'Customer', 'Text', 'Customer')");
            // REQUIREDFIELD 0 makes the index optional; the second test files a file without
            // posting a value for its own index of this kind.
            Sql("INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, REQUIREDFIELD, SEQUENCE) VALUES ('PF0691', 'PR0691', 1, 0, 1)");
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00000691', 'Ledgers 69', '0', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            LoginToExplorer();
            const string url = "ImportFileEx.aspx?FDID=FD00000691";
            // The profile is picked before any file is there: DDLProfiles is both the post-back's
            // target and the posted value.
            string form = Post(url, Get(url), "__EVENTTARGET", "DDLProfiles", "DDLProfiles", "PF0691");
            // AttachFiles## carries FileUpload.ashx's whole answer for the uploaded file;
            // DDLProfiles is posted again so the pick stays PF0691 on this step and the next.
            form = Post(url, form, "__EVENTARGUMENT", "AttachFiles##" + Upload("FileUpload.ashx", "march69.txt", "March"), "DDLProfiles", "PF0691");
            // GrdProfileProps$ctl01$TxtPropValue is the value box of the profile's one index;
            // ValidateProfileProperties is the step that writes the CONTAINER row checked below.
            Post(url, form, "__EVENTARGUMENT", "ValidateProfileProperties", "DDLProfiles", "PF0691", "GrdProfileProps$ctl01$TxtPropValue", "ACME", "TxtDescription", "March invoice");

            object id = Sql("SELECT FILEID FROM CONTAINER WHERE FILENAME = 'march69.txt'");
            Assert.Equal("PF0691", Sql("SELECT PROFID FROM CONTAINER WHERE FILEID = '" + id + "'"));
            Assert.Equal("March invoice", Sql("SELECT FILEDESC FROM CONTAINER WHERE FILEID = '" + id + "'"));
            Assert.Equal("ACME", Sql("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID = '" + id + "' AND PROPERTYID = 'PR0691'"));
        }

        [Fact]
        public void AFileAddedBeforeTheProfileIsPickedIsFiledWithIt()
        {
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC) VALUES ('PF0693', 'Orders 69', 'Orders')");
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE, PROPERTYDESC) VALUES ('PR0693', 'Buyer', 'Text', 'Buyer')");
            Sql("INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, REQUIREDFIELD, SEQUENCE) VALUES ('PF0693', 'PR0693', 1, 0, 1)");
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00000693', 'Orders 69', '0', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            LoginToExplorer();
            const string url = "ImportFileEx.aspx?FDID=FD00000693";
            // the one file added is the one selected, so the profile picked next is its own
            string form = Post(url, Get(url), "__EVENTARGUMENT", "AttachFiles##" + Upload("FileUpload.ashx", "order69.txt", "Order"));
            form = Post(url, form, "__EVENTTARGET", "DDLProfiles", "DDLProfiles", "PF0693");
            // No value is posted for Buyer: its REQUIREDFIELD 0 lets the file be filed with only
            // the profile and the description.
            Post(url, form, "__EVENTARGUMENT", "ValidateProfileProperties", "DDLProfiles", "PF0693", "TxtDescription", "First order");
            Assert.Equal("PF0693", Sql("SELECT PROFID FROM CONTAINER WHERE FILENAME = 'order69.txt'"));
            Assert.Equal("First order", Sql("SELECT FILEDESC FROM CONTAINER WHERE FILENAME = 'order69.txt'"));
        }

        [Fact]
        public void ASearchResultShowsItsVersion()
        {
            // The document is inserted straight into CONTAINER with VERSIONS 3, the number the
            // grid's VERSION cell must show; FILESIZE 3 matches the three bytes of DOCUMENT.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000692', 'ledger69.txt', 'Ledger', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 3, 3, 1, 0x763333, 'N')");
            // LoadSearchbtnSearchMain_new1 names the main search box, whose posted text ledger69
            // is what is searched for.
            string grid = Post("Main.aspx", LoginToExplorer(), "__EVENTARGUMENT", "LoadSearchbtnSearchMain_new1", "btnSearchMain_new1", "ledger69");
            Assert.Matches("<td data-field=\"NAME\"[^>]*>ledger69.txt</td>", grid);
            Assert.Contains("<td data-field=\"VERSION\" title=\"3\">3</td>", grid);
        }

        [Fact]
        public void ADocumentSavedUnderANameTheFolderHoldsIsNamedInTheMessage()
        {
            // a document saved from the editor (OPENFROM=EDITDOC) under the name of one the folder holds, with quotes in it
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00000947', 'G4 Plans', '0', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            // The name's double quotes go into the SQL literal unescaped, as only single quotes
            // delimit it.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000947', 'G4 \"Q3\" plan.txt', '', 'FD00000947', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x74657874, 'N')");
            LoginToExplorer();
            const string url = "ImportFileEx.aspx?FDID=FD00000947&OPENFROM=EDITDOC";
            string form = Post(url, Get(url), "__EVENTARGUMENT", "AttachFiles##" + Upload("FileUpload.ashx", "draft947.txt", "Draft"));
            // TxtFileName is posted with the taken name as the name to save under.
            string refused = Post(url, form, "__EVENTARGUMENT", "ValidateProfileProperties", "TxtFileName", "G4 \"Q3\" plan.txt");
            // The page escapes the name's double quotes with a backslash inside the alert's
            // JavaScript string, so each \\\" in this C# literal stands for a backslash and a
            // quote on the page.
            Assert.Contains("alert(\"A file named 'G4 \\\"Q3\\\" plan.txt' already exists in this folder.\");", refused);
        }

        [Fact]
        public void ImportOpensNothingOnTheRepositoryNode()
        {
            // TreeMain 0 with FillGrid_EXPLORERMODE## fills the grid for the Repository node, the
            // tree's root.
            string main = Post("Main.aspx", LoginToExplorer(), "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##", "TreeMain", "0");
            // The check is on the rendered menu: the Files item of Import carries aria-disabled
            // true.
            Assert.Matches("data-item-name=\"TIImportFile\" aria-disabled=\"true\"[^>]*><a>Files</a>", main);
        }
    }
}
