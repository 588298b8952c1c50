using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The profile pages over HTTP: a profile and its index values set on a document through
    /// PropertyForm.aspx, a folder created with its index values through NewFolder.aspx, a document found by an index
    /// value through ProfileSearch.aspx, files imported with their indexes through ImportFileEx.aspx (one whose name the
    /// folder holds going to unprocessedlist.aspx, whose "New version" makes it the document's next version), and the rules the first two check
    /// (a required index left empty, a folder name taken in the same place).</summary>
    [Collection("site")]
    public class PagesProfilesTests : SitePage
    {
        public PagesProfilesTests(SiteFixture site) : base(site)
        {
            // a cabinet whose default profile "Invoice" has the indexes Number and Customer (required), and a document in it
            if (Sql("SELECT COUNT(*) FROM PROFILE WHERE PROFILEID = 'PF0091'").ToString() == "0")
                foreach (string sql in new[] {
                    "INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC) VALUES ('PF0091', 'Invoice', 'Invoices')",
                    "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE, PROPERTYDESC) VALUES ('PR0091', 'Number', 'Text', 'Invoice number')",
                    "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE, PROPERTYDESC) VALUES ('PR0092', 'Customer', 'Text', 'Customer')",
                    "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, REQUIREDFIELD, SEQUENCE) VALUES ('PF0091', 'PR0091', 1, 0, 1)",
                    "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, REQUIREDFIELD, SEQUENCE) VALUES ('PF0091', 'PR0092', 2, 1, 2)",
                    "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG, PROFID) VALUES ('FD00000901', 'Ledgers', NULL, GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N', 'PF0091')",
                    "INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000901', 'bill.txt', 'Bill', 'FD00000901', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x62696C6C, 'N')" })
                    Sql(sql);
            Login();
        }

        /// <summary>The index grid's values as the page posts them: Number and Customer (rows 1 and 2).</summary>
        static Dictionary<string, string> Indexes(string number, string customer, params string[] more)
        {
            var values = new Dictionary<string, string> { { "GrdProfileProps$ctl01$TxtPropValue", number }, { "GrdProfileProps$ctl02$TxtPropValue", customer }, { "ExternalProfile", "False" } };
            for (int i = 0; i + 1 < more.Length; i += 2) values[more[i]] = more[i + 1];
            return values;
        }

        /// <summary>The document's property form with the profile Invoice chosen on its Indexes tab, then saved ("Apply").</summary>
        string SetDocumentIndexes(string number, string customer)
        {
            const string url = "PropertyForm.aspx?FID=FL00000901";
            string form = Post(url, Get(url), new Dictionary<string, string> { { "__EVENTARGUMENT", "Indexes" } });
            form = Post(url, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "Fill_ProfileProperty##PF0091" }, { "cmbProfile", "PF0091" } });
            return Post(url, form, Indexes(number, customer, "__EVENTARGUMENT", "PerformSave##0##0##1##0", "cmbProfile", "PF0091", "txtName", "bill.txt", "txtDesc", "Bill"));
        }

        string NewFolder(string name, string customer)
        {
            const string url = "NewFolder.aspx?PID=FD00000901";
            return Post(url, Get(url), Indexes("12", customer, "__EVENTARGUMENT", "PerformSave##1", "txtName", name, "txtDesc", name, "txtNotes", "", "rdType", "0", "cmbProfile", "PF0091"));
        }

        string CabinetListing()
        {
            return Post("Main.aspx", Get("Main.aspx"), new Dictionary<string, string> { { "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##" }, { "TreeMain", "FD00000901|0" } });
        }

        [Fact]
        public void AProfileAndItsIndexesAreSetOnADocument()
        {
            SetDocumentIndexes("4711", "ACME");
            Assert.Equal("PF0091", Sql("SELECT PROFID FROM CONTAINER WHERE FILEID = 'FL00000901'"));
            Assert.Equal("ACME", Sql("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID = 'FL00000901' AND PROPERTYID = 'PR0092'"));

            // opened again, the Indexes tab shows the document's profile with its values
            const string url = "PropertyForm.aspx?FID=FL00000901";
            string indexes = Post(url, Get(url), new Dictionary<string, string> { { "__EVENTARGUMENT", "Indexes" } });
            Assert.Matches("<option value=\"PF0091\" selected=\"selected\">\\s*Invoice", indexes);
            Assert.Matches("value=\"4711\"[^>]*name=\"[^\"]*TxtPropValue\"", indexes);
            Assert.Matches("value=\"ACME\"[^>]*name=\"[^\"]*TxtPropValue\"", indexes);
        }

        [Fact]
        public void AFolderIsCreatedWithItsProfileAndIndexesAndListed()
        {
            Assert.Contains("update_folder();", NewFolder("Orders", "Globex"));
            Assert.Matches(">Orders</", CabinetListing());
            object id = Sql("SELECT FOLDERID FROM FOLDERSTRUCTURE WHERE FOLDERNAME = 'Orders' AND FOLDERHEADER = 'FD00000901'");
            Assert.Equal("PF0091", Sql("SELECT PROFID FROM FOLDERSTRUCTURE WHERE FOLDERID = '" + id + "'"));
            Assert.Equal("Globex", Sql("SELECT PROPERTYVALUE FROM FOLDERPROPERTIES WHERE FOLDERID = '" + id + "' AND PROPERTYID = 'PR0092'"));
        }

        [Fact]
        public void ADocumentIsFoundByAnIndexValueThroughTheProfileSearch()
        {
            SetDocumentIndexes("880", "Hooli");
            Get("Main.aspx");
            string form = Get("ProfileSearch.aspx");
            form = Post("ProfileSearch.aspx", form, new Dictionary<string, string> { { "__EVENTTARGET", "cmbProfile" }, { "cmbProfile", "PF0091" }, { "HDNFFID", Hidden(form, "HDNFFID") } });
            Post("ProfileSearch.aspx", form, Indexes("", "Hooli", "cmbProfile", "PF0091", "btnsearch", "Search", "HDNFFID", Hidden(form, "HDNFFID")));
            // the explorer lists the search's results
            string results = Post("Main.aspx", Get("Main.aspx"), new Dictionary<string, string> { { "__EVENTARGUMENT", "LoadSearch" } });
            Assert.Matches("<td[^>]*>bill.txt</td>", results);
            Assert.DoesNotMatch("<td[^>]*>offer.txt</td>", results);
        }

        [Fact]
        public void FilesAreImportedWithTheirIndexesAndATakenNameBecomesANewVersionThroughTheUnprocessedList()
        {
            // two files dropped for the import page (FileUpload.ashx), one named as the document the cabinet holds
            string dropped = Drop("receipt.txt", "paid in full") + "♠" + Drop("bill.txt", "a second bill");
            const string url = "ImportFileEx.aspx?FDID=FD00000901";
            string form = Post(url, Get(url), new Dictionary<string, string> { { "__EVENTARGUMENT", "AttachFiles##" + dropped } });
            form = Post(url, form, Indexes("31", "Stark", "DDLProfiles", "PF0091", "btnApplytoAll", "Apply to all", "hfPropDS", Field(form, "hfPropDS")));   // the page's hidden state, as a browser posts it
            Assert.Contains("OnCloseClick('true');", Post(url, form, Indexes("31", "Stark", "DDLProfiles", "PF0091", "__EVENTARGUMENT", "ValidateProfileProperties")));

            object id = Sql("SELECT FILEID FROM CONTAINER WHERE FILENAME = 'receipt.txt' AND FOLDERID = 'FD00000901'");
            Assert.Equal("Stark", Sql("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID = '" + id + "' AND PROPERTYID = 'PR0092'"));
            Assert.Equal("1", Sql("SELECT COUNT(*) FROM CONTAINER WHERE FILENAME = 'bill.txt'").ToString());
            string list = Get("unprocessedlist.aspx?DEST=FD00000901&OPERATION=UPLOAD");
            Assert.Matches("data-field=\"NAME\">bill.txt<", list);

            // OK with the list's choice "New version": the document keeps its id and takes the file as its next version
            int versions = System.Convert.ToInt32(Sql("SELECT VERSIONS FROM CONTAINER WHERE FILEID = 'FL00000901'"));
            string tick = Regex.Match(list, "name=\"([^\"]*chkTick)\"").Groups[1].Value, action = Regex.Match(list, "name=\"([^\"]*rdVersionTick)\"").Groups[1].Value;
            var choice = new Dictionary<string, string> { { "__EVENTARGUMENT", "Performoverwrite" }, { tick, tick }, { action, "0" } };
            Post("unprocessedlist.aspx?DEST=FD00000901&OPERATION=UPLOAD", list, choice);
            Assert.Equal("1", Sql("SELECT COUNT(*) FROM CONTAINER WHERE FILENAME = 'bill.txt'").ToString());
            Assert.Equal(versions + 1, System.Convert.ToInt32(Sql("SELECT VERSIONS FROM CONTAINER WHERE FILEID = 'FL00000901'")));
            Assert.Equal("a second bill", System.Text.Encoding.UTF8.GetString((byte[])Sql("SELECT DOCUMENT FROM CONTAINER WHERE FILEID = 'FL00000901'")));
            Assert.Equal(versions.ToString(), Sql("SELECT COUNT(*) FROM FILEVERSION WHERE FILEID LIKE 'FL00000901%'").ToString());
        }

        /// <summary>A file as the explorer's drag-and-drop hands it on: "name|kept path|id".</summary>
        string Drop(string name, string text)
        {
            var content = new MultipartFormDataContent();
            content.Add(new ByteArrayContent(System.Text.Encoding.UTF8.GetBytes(text)), "file", name);
            return http.PostAsync(site.Url + "FileUpload.ashx", content).Result.Content.ReadAsStringAsync().Result.Trim();
        }

        [Fact]
        public void AFileNameTemplateSavedAsLockedStaysLocked()
        {
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC) VALUES ('PF0132', 'Lease132', 'Leases')");
            Sql("INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, REQUIREDFIELD, SEQUENCE) VALUES ('PF0132', 'PR0091', 1, 0, 1)");
            Sql("INSERT INTO PROFILEPROPMAPPING (MAPID, PROFILEID, MAPPEDTO, FORMAT, FORMATNAME, LOCKED) VALUES (1323, 'PF0132', 'FLNAME', 'Lease', 'Lease', 1)");
            Get("AddProfile.aspx?ID=PF0132");   // the profile's page keeps its templates for the template window
            const string url = "PropFlnmMapping.aspx?ID=PF0132";
            string form = Get(url);
            Assert.Matches("name=\"chkFlnm\"[^>]*checked", form);
            // saved as shown, the template opens locked again
            Post(url, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SAVE_PROFILEMAPPING" }, { "memoflnm", "Lease" }, { "chkFlnm", "chkFlnm" } });
            Assert.Matches("name=\"chkFlnm\"[^>]*checked", Get(url));
        }

        static string Hidden(string html, string id) { var m = Regex.Match(html, "id=\"" + id + "\" name=\"" + id + "\" value=\"([^\"]*)\""); return m.Success ? WebUtility.HtmlDecode(m.Groups[1].Value) : ""; }

        [Fact]
        public void ARequiredIndexLeftEmptyAndATakenFolderNameAreRefused()
        {
            // the document keeps its values when the required Customer is left empty
            SetDocumentIndexes("1", "Initech");
            Assert.Contains("Customer is required.", SetDocumentIndexes("2", ""));
            Assert.Equal("Initech", Sql("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID = 'FL00000901' AND PROPERTYID = 'PR0092'"));

            // no folder without its required index, nor a second one of a name taken there (in any case)
            Assert.Contains("Customer is required.", NewFolder("Receipts", ""));
            Assert.Equal("0", Sql("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERNAME = 'Receipts'").ToString());
            NewFolder("Archive", "Umbrella");
            Assert.Contains("The folder archive already exists.", NewFolder("archive", "Umbrella"));
            Assert.Equal("1", Sql("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE UPPER(FOLDERNAME) = 'ARCHIVE' AND FOLDERHEADER = 'FD00000901'").ToString());
        }
    }
}
