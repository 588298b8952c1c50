/*
 * Drives the site's administration tools over HTTP and checks both the returned HTML and the
 * database rows behind it. Each test seeds rows with Sql, logs in, fetches a page and hands that
 * markup to Post with the fields a browser would send. The page it gets back is used for the next
 * postback. Tests that change server settings reset them in a finally block, because the xUnit
 * "site" collection shares one fixture among its test classes.
 */
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The administration tools over HTTP: find duplicates, files count by folder, the e-mail configuration
    /// and the two-factor step of the login.</summary>
    [Collection("site")]
    public class PagesAdminToolsTests : SitePage
    {
        /// <summary>
        /// The fixture goes to SitePage with redirect set to false; the two-factor test reads the
        /// Location header of the login response itself.
        /// </summary>
        public PagesAdminToolsTests(SiteFixture site) : base(site, redirect: false) { }

        [Fact]
        public void AnAdministratorFindsTheFilesThatShareANameOrASizeUnderAFolder()
        {
            // Archive sits under FD00000001, whose path the assertions below expect to read
            // Contracts.
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00000241', 'Archive', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            // The sizes show the grouping: the two leases share 70002 bytes and OFFER.TXT alone
            // has 70001. The lower-case offer.txt, at 70003, is flagged deleted ('Y').
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, DOCUMENT, FILEDELETEFLAG) VALUES " +
                "('FL00000241', 'OFFER.TXT', 'FD00000241', GETDATE(), GETDATE(), 'UR0001', 70001, 1, 0x68, 'N'), ('FL00000242', 'lease-a.pdf', 'FD00000241', GETDATE(), GETDATE(), 'UR0001', 70002, 1, 0x68, 'N'), " +
                "('FL00000243', 'lease-b.pdf', 'FD00000241', GETDATE(), GETDATE(), 'UR0001', 70002, 1, 0x68, 'N'), ('FL00000244', 'offer.txt', 'FD00000241', GETDATE(), GETDATE(), 'UR0001', 70003, 1, 0x68, 'Y')");
            Login();
            // The page is fetched first so its markup can be handed to Post for the postback.
            string form = http.GetStringAsync(site.Url + "FindDuplicates.aspx").Result;
            // FIND runs the search; rbtnDuplicateBy 0 groups by name, and 1, used below, groups by
            // size.
            var byName = new Dictionary<string, string> { { "__EVENTARGUMENT", "FIND" }, { "rbtnDuplicateBy", "0" } };
            string names = WebUtility.HtmlDecode(Post("FindDuplicates.aspx", form, byName));
            Assert.Matches("<td[^>]*>offer.txt</td>", names);                 // Contracts\offer.txt and Contracts\Archive\OFFER.TXT
            // The expected row is name cell, size cell, at most one more cell, then the folder
            // path. The literal's four backslashes reach the regex as one escaped backslash
            // between Contracts and Archive.
            Assert.Matches("<td[^>]*>OFFER.TXT</td><td[^>]*>70001</td>(<td[^>]*>[^<]*</td>)?<td[^>]*>Contracts\\\\Archive</td>", names);
            // No other file is named lease-a.pdf, so the search by name leaves it out.
            Assert.DoesNotContain("lease-a.pdf", names);
            Assert.DoesNotContain("70003", names);                            // a deleted file is no duplicate
            // by size: the two leases; a folder chosen first narrows the search to it
            string chosen = Post("FindDuplicates.aspx", form, new Dictionary<string, string> { { "__EVENTARGUMENT", "SearchFromFolder##FD00000241##Archive" } });
            // By size within Archive, 70002 occurs twice and 70001 once, so only the leases are
            // listed.
            string sizes = Post("FindDuplicates.aspx", chosen, new Dictionary<string, string> { { "__EVENTARGUMENT", "FIND" }, { "rbtnDuplicateBy", "1" } });
            Assert.Contains("lease-a.pdf", sizes);
            Assert.Contains("lease-b.pdf", sizes);
            // OFFER.TXT was a name duplicate, but its size is unique in Archive.
            Assert.DoesNotContain("OFFER.TXT", sizes);
        }

        [Fact]
        public void TheFilesCountShowsAFolderAndTheFoldersUnderItWithTheirFilesAndSize()
        {
            // Invoices has FOLDERHEADER '0' and HASCHILD 1, and Paid sits under it, which makes a
            // two-level tree.
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES " +
                "('FD00000243', 'Invoices', '0', GETDATE(), GETDATE(), 'UR0001', 1, 1, 'N'), ('FD00000244', 'Paid', 'FD00000243', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            // Invoices holds one file of 2048 bytes. Paid holds live files of 100 and 200 bytes
            // plus a deleted file of 900 bytes.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, DOCUMENT, FILEDELETEFLAG) VALUES " +
                "('FL00000251', 'a.pdf', 'FD00000243', GETDATE(), GETDATE(), 'UR0001', 2048, 1, 0x68, 'N'), ('FL00000252', 'b.pdf', 'FD00000244', GETDATE(), GETDATE(), 'UR0001', 100, 1, 0x68, 'N'), " +
                "('FL00000253', 'c.pdf', 'FD00000244', GETDATE(), GETDATE(), 'UR0001', 200, 1, 0x68, 'N'), ('FL00000254', 'd.pdf', 'FD00000244', GETDATE(), GETDATE(), 'UR0001', 900, 1, 0x68, 'Y')");
            Login();
            // ID picks the root of the tree; decoding entities lets the literal spans compare as
            // plain text.
            string tree = WebUtility.HtmlDecode(http.GetStringAsync(site.Url + "FilesCountByFolder.aspx?ID=FD00000243").Result);
            // Each folder counts only its own files: Invoices shows 1 file and 2048 bytes,
            // displayed as 2 KB. Its child list must follow at once, starting with Paid's node
            // keyed by its id.
            Assert.Matches(">Invoices</a><span data-field=\"COUNT\"> 1</span><span data-field=\"DISPLAYSIZE\"> 2 KB </span><ul>\\s*<li data-key=\"FD00000244\"", tree);
            // Paid: 100 + 200 = 300 bytes in 2 files; the deleted 900-byte file changes neither
            // figure.
            Assert.Contains(">Paid</a><span data-field=\"COUNT\"> 2</span><span data-field=\"DISPLAYSIZE\"> 300 Bytes</span>", tree);
        }

        [Fact]
        public void TheMailServerIsSavedAndTurnsTheAlertsOn()
        {
            Login();
            string form = http.GetStringAsync(site.Url + "EmailConfiguaration.aspx").Result;
            Assert.Contains("name=\"txtSMTPName\"", form);
            // btnSaveSMTPclick saves the mail server fields; each box is posted under its control
            // name.
            string saved = Post("EmailConfiguaration.aspx", form, new Dictionary<string, string> {
                { "__EVENTARGUMENT", "btnSaveSMTPclick" }, { "txtSenderName", "Vault" }, { "txtSender", "vault@example.org" },
                { "txtSMTPName", "127.0.0.1" }, { "txtPortNo", "2525" }, { "txtDisplayName", "Vault" }, { "txtSMTPUserName", "vault" }, { "txtSMTPPwd", "pw" } });
            Assert.Contains("The e-mail settings have been saved.", saved);
            // Each setting is one TAGNAME/TAGVAL row in SERVERSETTINGS, read back one query at a
            // time.
            Assert.Equal("127.0.0.1", Sql("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME = 'SMTPHOST'"));
            Assert.Equal("2525", Sql("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME = 'SMTPPORTNO'"));
            Assert.Equal("vault@example.org", Sql("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME = 'SENDEREMAIL'"));
            // the first mail server saved turns the alerts on, and the page shows what is stored
            Assert.Equal("True", Sql("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME = 'ENABLEEMAILALERT'"));
            // A fresh GET must show the stored port; the literal check expects value before name
            // in the input tag.
            Assert.Contains("value=\"2525\" name=\"txtPortNo\"", http.GetStringAsync(site.Url + "EmailConfiguaration.aspx").Result);
        }

        [Fact]
        public void TheMailServersPasswordIsNotSentToTheBrowser()
        {
            Login();
            // The finally block clears the host and password even when an assertion fails, so
            // later tests in the collection start without them.
            try
            {
                Post("EmailConfiguaration.aspx", http.GetStringAsync(site.Url + "EmailConfiguaration.aspx").Result, new Dictionary<string, string> {
                    { "__EVENTARGUMENT", "btnSaveSMTPclick" }, { "txtSenderName", "Vault" }, { "txtSender", "vault@example.org" },
                    { "txtSMTPName", "127.0.0.1" }, { "txtPortNo", "2525" }, { "txtDisplayName", "Vault" }, { "txtSMTPUserName", "vault" }, { "txtSMTPPwd", "Relay#Pass9" } });
                string page = http.GetStringAsync(site.Url + "EmailConfiguaration.aspx").Result;
                // __VIEWSTATE is Base64; decoding it to UTF-8 text makes the literal values inside
                // it searchable.
                string state = System.Text.Encoding.UTF8.GetString(System.Convert.FromBase64String(Field(page, "__VIEWSTATE")));
                Assert.Contains("vault@example.org", state);   // the page's state holds the settings shown, not the password
                Assert.DoesNotContain("Relay#Pass9", state);
                // The password may appear neither in the page state nor anywhere in the visible
                // markup, such as the password box's value.
                Assert.DoesNotContain("Relay#Pass9", page);
            }
            finally { Sql("UPDATE SERVERSETTINGS SET TAGVAL = '' WHERE TAGNAME IN ('SMTPHOST', 'SMTPPWD')"); }
        }

        [Fact]
        public void ApplyingTheMailServerWithThePasswordBoxLeftEmptyKeepsTheStoredPassword()
        {
            Login();
            // One dictionary is posted twice; only the port and the password box change between
            // the posts.
            var settings = new Dictionary<string, string> {
                { "__EVENTARGUMENT", "btnSaveSMTPclick" }, { "txtSenderName", "Vault" }, { "txtSender", "vault@example.org" },
                { "txtSMTPName", "127.0.0.1" }, { "txtPortNo", "2525" }, { "txtDisplayName", "Vault" }, { "txtSMTPUserName", "vault" }, { "txtSMTPPwd", "Relay#Pass9" } };
            try
            {
                Post("EmailConfiguaration.aspx", http.GetStringAsync(site.Url + "EmailConfiguaration.aspx").Result, settings);
                // The stored value is captured as it is, so the later comparison proves only that
                // it stayed the same.
                object stored = Sql("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME = 'SMTPPWD'");
                // the page opened again and only the port changed: the browser's password box comes back empty
                settings["txtPortNo"] = "2526"; settings["txtSMTPPwd"] = "";
                // A fresh GET gives the second post its own page state, as when the page is
                // reopened.
                Assert.Contains("The e-mail settings have been saved.", Post("EmailConfiguaration.aspx", http.GetStringAsync(site.Url + "EmailConfiguaration.aspx").Result, settings));
                // The new port shows that this save was applied, so the unchanged password is not
                // the result of a save that did nothing.
                Assert.Equal("2526", Sql("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME = 'SMTPPORTNO'"));
                Assert.Equal(stored, Sql("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME = 'SMTPPWD'"));
            }
            finally { Sql("UPDATE SERVERSETTINGS SET TAGVAL = '' WHERE TAGNAME IN ('SMTPHOST', 'SMTPPWD')"); }
        }

        [Fact]
        public void RecipientsTypedWithACommaAndASpaceAreSavedWithTheAlertFlags()
        {
            Login();
            // btnApply saves the recipients and alert flags, apart from the mail server fields.
            string form = http.GetStringAsync(site.Url + "EmailConfiguaration.aspx").Result;
            try
            {
                // export left off with no count: the flags after it are still saved
                Post("EmailConfiguaration.aspx", form, new Dictionary<string, string> {
                    { "__EVENTARGUMENT", "btnApply" }, { "txtTO", "ops@example.org, audit@example.org" }, { "txtExpDocCount", "" }, { "chkAlertServiceDown", "chkAlertServiceDown" } });
                // The list is stored exactly as typed, with its comma and space.
                Assert.Equal("ops@example.org, audit@example.org", Sql("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME = 'EMAILTO'"));
                // A ticked checkbox posts its own name as its value; the flag is stored as the
                // text True.
                Assert.Equal("True", Sql("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME = 'SERVICEDOWN'"));
            }
            finally
            {
                // One statement resets all three rows: EMAILTO to empty, SERVICEDOWN and DOCEXPORT
                // to False, and DOCEXPORT's TAGPARAM to 100. The other rows keep their TAGPARAM.
                Sql("UPDATE SERVERSETTINGS SET TAGVAL = CASE TAGNAME WHEN 'EMAILTO' THEN '' ELSE 'False' END, TAGPARAM = CASE TAGNAME WHEN 'DOCEXPORT' THEN '100' ELSE TAGPARAM END WHERE TAGNAME IN ('EMAILTO', 'SERVICEDOWN', 'DOCEXPORT')");
            }
        }

        [Fact]
        public void WithTwoFactorSignInTheLoginAsksForTheCode()
        {
            // Two-factor sign-in is switched on through its setting before logging in, and the
            // finally block switches it off.
            Sql("UPDATE SERVERSETTINGS SET TAGVAL = 'TRUE' WHERE TAGNAME = '2FA_ENABLE'");
            try
            {
                HttpResponseMessage login = Login();
                Assert.EndsWith("TwoFAVerify.aspx", login.Headers.Location.OriginalString);
                // the login id is handed on encrypted: the page reads it back and asks for the code (else it ends the login)
                string verify = http.GetStringAsync(site.Url + "TwoFAVerify.aspx").Result;
                // With the function's definition removed, any remaining occurrence would be a
                // call, so the page must not call Closewindow_TWOFA.
                Assert.DoesNotContain("Closewindow_TWOFA();", verify.Replace("function Closewindow_TWOFA()", ""));
                Assert.Contains("VerifyCode();", verify);
            }
            finally { Sql("UPDATE SERVERSETTINGS SET TAGVAL = 'FALSE' WHERE TAGNAME = '2FA_ENABLE'"); }
        }

        [Fact]
        public void ARetentionRecordIsFiledInAFolderWithItsSeriesAndDispositionDate()
        {
            // The series has a duration of 7, and the test expects the disposition date seven
            // years after the base date.
            Sql("INSERT INTO RTNRECORDSERIES (SERIESID, SERIESTITLE, SERIESDESC, DURATION, DURATIONTYPE, YEARLABEL, BASEDATELABEL) VALUES ('RS00000701', 'Leases', 'Kept 7 years', 7, 4, '7 years', 'Signed on')");
            // The custom field is required (CFREQUIRED 1), so filing must stop until it has a
            // value.
            Sql("INSERT INTO RTNCUSTOMFIELDS (CUSTFIELDID, CFNAME, CFDATATYPE, CFREQUIRED) VALUES ('CF00000701', 'Shelf', 'TEXT', 1)");
            // The combo posts CFID 701; A-1 is the text that should be stored with the record.
            Sql("INSERT INTO RTNCUSTFIELDVALUES (CFID, CUSTFIELDID, CUSTFIELDVALUE) VALUES (701, 'CF00000701', 'A-1')");
            Login();
            const string page = "RTNNewRecord.aspx?CallFromRecord=1&FDID=FD00000001&PATH=Contracts";
            string form = http.GetStringAsync(site.Url + page).Result;
            Assert.Contains(">Physical record</span>", form);
            // The grid names its combo with a generated ctl number, so the posted name is read
            // from the form.
            string shelf = Regex.Match(form, "name=\"(GrdCustomFields\\$ctl\\d+\\$CmbCFDyncValue)\"").Groups[1].Value;
            // HdnFolderID carries the folder as JSON; CalculateDisposeDate asks for the date from
            // the chosen series and the base date.
            var values = new Dictionary<string, string> { { "__EVENTARGUMENT", "CalculateDisposeDate" },
                { "HdnFolderID", "{\"FDID\":\"FD00000001\"}" }, { "txtName", "Lease box 7" }, { "txtDesc", "Signed leases" }, { "cmbRecordSeries", "RS00000701" },
                { "dtBaseDate", "2024-03-15" }, { "txtVolume", "2" } };
            string dated = Post(page, form, new Dictionary<string, string>(values));
            // The computed date is read from the value attribute of the txtDispDate input.
            string disposal = Regex.Match(dated, "value=\"([^\"]*)\" name=\"txtDispDate\"").Groups[1].Value;
            // Parsed with en-US rules, the date must be the base date moved on seven years, with
            // the same month and day.
            Assert.Equal(new System.DateTime(2031, 3, 15), System.DateTime.Parse(disposal, System.Globalization.CultureInfo.GetCultureInfo("en-US")));   // seven years on
            Assert.Matches("<option value=\"RS00000701\" selected=\"selected\">\\s*Leases\\s*</option>", dated);   // the series chosen still shows by its title
            // ValidateCustomFields is the saving step; it is posted against the dated page and
            // carries the disposal date forward.
            values["__EVENTARGUMENT"] = "ValidateCustomFields";
            values["txtDispDate"] = disposal;
            // the required custom field is asked for first
            Assert.Contains("RequireFieldMsg('Shelf value required.", Post(page, dated, new Dictionary<string, string>(values)));
            // Only now does the required field get a value: the CFID of its value row.
            values[shelf] = "701";
            // parent.update_folder() in the reply marks the save as done.
            Assert.Contains("parent.update_folder();", Post(page, dated, new Dictionary<string, string>(values)));
            // The new row is found by its name, its folder and DOCUMENTTYPE '1'.
            string id = (string)Sql("SELECT FILEID FROM CONTAINER WHERE FILENAME = 'Lease box 7' AND FOLDERID = 'FD00000001' AND DOCUMENTTYPE = '1'");
            Assert.NotNull(id);
            Assert.Equal("RS00000701", Sql("SELECT SERIESID FROM RTNRECORDS WHERE FILEID = '" + id + "'"));
            // The stored disposition date must equal the one the page computed.
            Assert.Equal(new System.DateTime(2031, 3, 15), Sql("SELECT DISPOSITIONDATE FROM RTNRECORDS WHERE FILEID = '" + id + "'"));
            Assert.Equal("A-1", Sql("SELECT CUSTFIELDVALUE FROM RTNRECORDCFVALUES WHERE FILEID = '" + id + "' AND CUSTFIELDID = 'CF00000701'"));   // the value picked, by its text
            // a second record of the same name (any case) in the folder is refused
            values["txtName"] = "LEASE BOX 7";
            Assert.Contains("A record named \\u0027LEASE BOX 7\\u0027 already exists in this folder.", Post(page, dated, new Dictionary<string, string>(values)));
            // Comparing upper-cased names counts both spellings, so a count of one proves that the
            // second record was not inserted.
            Assert.Equal(1, (int)Sql("SELECT COUNT(*) FROM CONTAINER WHERE UPPER(FILENAME) = 'LEASE BOX 7'"));
        }
    }
}
