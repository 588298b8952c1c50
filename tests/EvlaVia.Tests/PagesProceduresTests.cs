/*
 * Drives the site's pages over HTTP for jobs that rest on database procedures. Each test seeds
 * rows with Sql, opens a session as a named user, fetches a page and posts it back with event
 * arguments, then checks the returned HTML and the rows the page wrote. Each Post is given the
 * HTML of the response before it, so a page is fetched before its first post and every step's
 * response feeds the next one. The tests belong to the xUnit "site" collection, so they share one
 * fixture and its database and do not run in parallel with each other.
 */
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The jobs that rest on the procedures the database scripts lacked, over HTTP: a cabinet with a section
    /// (NewCabinet, ADDSECTION), a flag saved (Flag.aspx, GETMAXNO), a folder made from a folder template (NewFolder,
    /// NEW_FOLDERTEMPLATEASSIGN), the e-mail job list with its log and a job deleted by a user it names
    /// (EmailSenderJobList: GETEMAILLOG, GETEMAILREMINDERJOBSBYUSERID, DELETE_EMAILCONFIGURATION) and an external
    /// user's folders and their contents (External.aspx, FILLFOLDERFILES_EXTERNAL).</summary>
    [Collection("site")]
    public class PagesProceduresTests : SitePage
    {
        public PagesProceduresTests(SiteFixture site) : base(site) { }

        [Fact]
        public void ACabinetIsCreatedWithASection()
        {
            var http = Session("ADMIN");
            string form = http.GetStringAsync(site.Url + "NewCabinet.aspx").Result;
            // The Sections event opens the cabinet's section editor; its response carries the page
            // state the section update below posts back.
            form = Post(http, "NewCabinet.aspx", form, new Dictionary<string, string> { { "__EVENTARGUMENT", "Sections" } });
            // The fields after the mode are split on "##"; the assertion below shows how they
            // land: "Letters" becomes SECTIONNAME, "Incoming letters" SECDESCRIPTION, 3 SECCOLOR
            // and 0 SECTYPE.
            form = Post(http, "NewCabinet.aspx", form, new Dictionary<string, string> { { "__EVENTARGUMENT", "Update_Section##N##Letters##Incoming letters##3##0##false" } });
            // Finish is posted with the response that already holds the section, so the cabinet
            // and its section are saved together.
            Post(http, "NewCabinet.aspx", form, new Dictionary<string, string> { { "txtCabName", "Mail" }, { "txtCabDesc", "Mail" }, { "rdSections", "0" },
                { "cabinetIcon", "1" }, { "blnAuditSettingCheck", "0" }, { "blnEmailAlertSettingCheck", "0" }, { "cbAlertFrequency", "Daily" }, { "__EVENTARGUMENT", "Finish" } });
            // The section is found through its folder's name, because the cabinet's generated
            // FOLDERID is not known to the test.
            Assert.Equal("Incoming letters", Sql("SELECT S.SECDESCRIPTION FROM SECTION S INNER JOIN FOLDERSTRUCTURE F ON F.FOLDERID = S.FOLDERID WHERE F.FOLDERNAME = 'Mail' AND S.SECTIONNAME = 'Letters' AND S.SECTYPE = 0 AND S.SECCOLOR = 3"));
        }

        [Fact]
        public void AFlagIsSavedAndListed()
        {
            var http = Session("ADMIN");
            string form = http.GetStringAsync(site.Url + "Flag.aspx").Result;
            // an icon of the list no status has yet (the page refuses an icon a status already has, and other tests' statuses take icons too)
            string icon = FreeStatusIcon(form);
            // hdnstrRecMode "Save" goes with the Save event, and cmbFlag carries the free icon's
            // value.
            string page = Post(http, "Flag.aspx", form, new Dictionary<string, string> { { "__EVENTARGUMENT", "Save" }, { "txtName", "Urgent" }, { "cmbFlag", icon }, { "hdnstrRecMode", "Save" } });
            Assert.Matches("<td[^>]*>Urgent</td>", page);
            // The stored FLAGIMAGEID has to equal the icon that was posted, so the posted value is
            // what the row keeps.
            Assert.Equal(icon, Sql("SELECT FLAGIMAGEID FROM FLAGMASTER WHERE FLGNAME = 'Urgent'").ToString());
            // the status editor (FlagEntry) refuses a status without an icon: its list has none chosen until one is picked
            Assert.Contains("Please choose an icon", Post(http, "FlagEntry.aspx", http.GetStringAsync(site.Url + "FlagEntry.aspx").Result, new Dictionary<string, string> { { "__EVENTARGUMENT", "Save" }, { "txtStatusName", "Waiting" } }));
        }

        [Fact]
        public void AFolderIsMadeFromAFolderTemplate()
        {
            // A cabinet with profile PF0095 and a two-level template: FS00000001 at the top (no
            // FOLDERHEADER) and FS00000002 under it.
            foreach (string sql in new[] {
                "INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC) VALUES ('PF0095', 'Project', 'Projects')",
                "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE, PROPERTYDESC) VALUES ('PR0095', 'Site', 'Text', 'Site')",
                "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, REQUIREDFIELD, SEQUENCE) VALUES ('PF0095', 'PR0095', 1, 0, 1)",
                "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG, PROFID) VALUES ('FD00000981', 'Works', NULL, GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N', 'PF0095')",
                "INSERT INTO FOLDERTEMPLATEMASTER (TEMPLATEID, TEMPLATENAME) VALUES ('FT00000001', 'Project')",
                "INSERT INTO FOLDERTEMPLATESTRUCTURE (FILEFOLDERID, FTID, FOLDERHEADER, FILEFOLDERNAME, FOLDERDESC, ICONID) VALUES ('FS00000001', 'FT00000001', NULL, 'Project', 'A project', 1)",
                "INSERT INTO FOLDERTEMPLATESTRUCTURE (FILEFOLDERID, FTID, FOLDERHEADER, FILEFOLDERNAME, FOLDERDESC, ICONID) VALUES ('FS00000002', 'FT00000001', 'FS00000001', 'Drawings', 'Its drawings', 1)" })
                Sql(sql);
            var http = Session("ADMIN");
            const string url = "NewFolder.aspx?PID=FD00000981";
            // rdType "1" chooses a folder made from a template, and cmbTemplate names FT00000001.
            string page = Post(http, url, http.GetStringAsync(site.Url + url).Result, new Dictionary<string, string> { { "__EVENTARGUMENT", "PerformSave##1" },
                { "txtName", "Bridge" }, { "txtDesc", "Bridge" }, { "txtNotes", "" }, { "rdType", "1" }, { "cmbTemplate", "FT00000001" }, { "cmbProfile", "PF0095" } });
            // The page answers a successful save with a call to update_folder().
            Assert.Contains("update_folder();", page);
            object bridge = Sql("SELECT FOLDERID FROM FOLDERSTRUCTURE WHERE FOLDERNAME = 'Bridge' AND FOLDERHEADER = 'FD00000981'");
            // The template's top node is assigned to the new folder Bridge itself, not to a
            // subfolder named Project.
            Assert.Equal("FS00000001", Sql("SELECT FILEFOLDERTEMPLATEID FROM FOLDERTEMPLATEASSIGN WHERE FILEFOLDERID = '" + bridge + "'"));
            // The child node becomes a subfolder named "Drawings" directly under Bridge, and its
            // assignment links back to FS00000002.
            Assert.Equal("FS00000002", Sql("SELECT A.FILEFOLDERTEMPLATEID FROM FOLDERTEMPLATEASSIGN A INNER JOIN FOLDERSTRUCTURE F ON F.FOLDERID = A.FILEFOLDERID WHERE F.FOLDERNAME = 'Drawings' AND F.FOLDERHEADER = '" + bridge + "'"));
        }

        [Fact]
        public void EachTemplateSubfolderGetsItsOwnSecurity()
        {
            // The two template children carry different SECURITYID values, so the test can tell
            // whether each made folder takes the value of its own node.
            foreach (string sql in new[] {
                "INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC) VALUES ('PF0133', 'Site', 'Sites')",
                "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE, PROPERTYDESC) VALUES ('PR0133', 'Area', 'Text', 'Area')",
                "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, REQUIREDFIELD, SEQUENCE) VALUES ('PF0133', 'PR0133', 1, 0, 1)",
                "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG, PROFID) VALUES ('FD00000132', 'Sites', NULL, GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N', 'PF0133')",
                "INSERT INTO FOLDERTEMPLATEMASTER (TEMPLATEID, TEMPLATENAME) VALUES ('FT00000132', 'Site')",
                "INSERT INTO FOLDERTEMPLATESTRUCTURE (FILEFOLDERID, FTID, FOLDERHEADER, FILEFOLDERNAME, FOLDERDESC, ICONID) VALUES ('FS00000132', 'FT00000132', NULL, 'Site', 'A site', 1)",
                "INSERT INTO FOLDERTEMPLATESTRUCTURE (FILEFOLDERID, FTID, FOLDERHEADER, FILEFOLDERNAME, FOLDERDESC, ICONID, SECURITYID) VALUES ('FS00000133', 'FT00000132', 'FS00000132', 'Plans', 'Its plans', 1, 'SE00090133')",
                "INSERT INTO FOLDERTEMPLATESTRUCTURE (FILEFOLDERID, FTID, FOLDERHEADER, FILEFOLDERNAME, FOLDERDESC, ICONID, SECURITYID) VALUES ('FS00000134', 'FT00000132', 'FS00000132', 'Permits', 'Its permits', 1, 'SE00090134')" })
                Sql(sql);
            var http = Session("ADMIN");
            const string url = "NewFolder.aspx?PID=FD00000132";
            Assert.Contains("update_folder();", Post(http, url, http.GetStringAsync(site.Url + url).Result, new Dictionary<string, string> { { "__EVENTARGUMENT", "PerformSave##1" },
                { "txtName", "Harbour" }, { "txtDesc", "Harbour" }, { "txtNotes", "" }, { "rdType", "1" }, { "cmbTemplate", "FT00000132" }, { "cmbProfile", "PF0132" } }));
            // The generated id of Harbour is read back so that the subfolders can be looked up by
            // their parent.
            object harbour = Sql("SELECT FOLDERID FROM FOLDERSTRUCTURE WHERE FOLDERNAME = 'Harbour' AND FOLDERHEADER = 'FD00000132'");
            // Plans comes from FS00000133, so it has to get SE00090133; had both children got one
            // value, one of these two checks would fail.
            Assert.Equal("SE00090133", Sql("SELECT SECURITYID FROM FOLDERSTRUCTURE WHERE FOLDERNAME = 'Plans' AND FOLDERHEADER = '" + harbour + "'"));
            Assert.Equal("SE00090134", Sql("SELECT SECURITYID FROM FOLDERSTRUCTURE WHERE FOLDERNAME = 'Permits' AND FOLDERHEADER = '" + harbour + "'"));
        }

        [Fact]
        public void TheEmailJobListShowsJobsAndLogAndAUserTheJobNamesDeletesIt()
        {
            // USERGROUPIDS names UR0001, the administrator the session logs in as, so the job
            // names the user who later deletes it.
            Sql("INSERT INTO EMAILJOBCONFIGURATION (JOBID, JOBNAME, USERGROUPIDS) VALUES (7, 'Weekly offers', 'UR0001,')");
            // An attachment row for job 7, so the test can check that deleting the job also
            // removes it.
            Sql("INSERT INTO EMAILJOBATTACHMENTS (JOBID, ATTACHMENTID) VALUES (7, 'FL00000001')");
            Sql("INSERT INTO SENTEMAILLOGTABLE (JOBID, JOBNAME, STATUS, SENTDATE, SUBJECT, EMAILBODY, ATTACHMENTNAME, ERRORMESSAGE) VALUES (7, 'Weekly offers', 1, GETDATE(), 'Offers', 'This week', 'offer.txt', '')");
            var http = Session("ADMIN");
            string page = http.GetStringAsync(site.Url + "EmailSenderJobList.aspx").Result;
            // The job grid and the log grid both render cells tagged with data-field, so a match
            // on JOBNAME and on SUBJECT shows each list was filled.
            Assert.Matches("data-field=\"JOBNAME\">Weekly offers</td>", page);
            Assert.Matches("data-field=\"SUBJECT\">Offers</td>", page);

            // the job chosen in the list and deleted (with its attachments); its sent log stays
            page = Post(http, "EmailSenderJobList.aspx", page, new Dictionary<string, string> { { "__EVENTTARGET", "ASPxGVProfile" }, { "__EVENTARGUMENT", "SELECT|0" } });
            // DELItem acts on the row chosen by the SELECT|0 post before it, the first row of
            // ASPxGVProfile.
            page = Post(http, "EmailSenderJobList.aspx", page, new Dictionary<string, string> { { "__EVENTARGUMENT", "DELItem" } });
            // A refused delete would put ShowRestrictionMessage in the response.
            Assert.DoesNotContain("ShowRestrictionMessage", page);
            Assert.Equal(0, System.Convert.ToInt32(Sql("SELECT COUNT(*) FROM EMAILJOBCONFIGURATION WHERE JOBID = 7")));
            // The attachment count falls to zero only if the delete also cleared the job's
            // attachments.
            Assert.Equal(0, System.Convert.ToInt32(Sql("SELECT COUNT(*) FROM EMAILJOBATTACHMENTS WHERE JOBID = 7")));
        }

        /// <summary>
        /// The file id is the largest numeric part of the existing ids plus one: if the largest is
        /// FL00000371, SUBSTRING gives "00000371", which is 371 as a number, 372 after adding one,
        /// and "00000372" after padding to eight digits, so the id is FL00000372.
        /// </summary>
        [Fact]
        public void AnExternalUserSeesTheFoldersSharedWithHimAndTheirContents()
        {
            // the file takes the next file id, as the site numbers its uploads (a fixed one can be one the site already gave an upload)
            object file = Sql("SELECT 'FL' + RIGHT('00000000' + CONVERT(VARCHAR(8), MAX(CONVERT(INT, SUBSTRING(FILEID, 3, 8))) + 1), 8) FROM CONTAINER");
            // Shared is a top folder holding the subfolder Plans and the file, and only Shared is
            // granted to the external user EU0001.
            foreach (string sql in new[] {
                "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00000991', 'Shared', NULL, GETDATE(), GETDATE(), 'UR0001', 1, 1, 'N')",
                "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00000992', 'Plans', 'FD00000991', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')",
                "INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('" + file + "', 'terms.txt', 'Terms', 'FD00000991', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x7465726D73, 'N')",
                // his password stored as the administrator's (the same clear text)
                "INSERT INTO EXTERNALUSER (USERID, USERNAME, PASSWARD, ACTIVE, DELFLAG) SELECT 'EU0001', 'guest', PASSWARD, 1, '1' FROM USERMASTER WHERE USERID = 'UR0001'",
                "INSERT INTO EXTERNALUSERFOLDERS (USERID, FOLDERID, URIGHTS) VALUES ('EU0001', 'FD00000991', 'YNN')" })
                Sql(sql);
            var http = Session("guest");
            // Its first response lists the folders shared with the guest.
            string page = http.GetStringAsync(site.Url + "External.aspx").Result;
            Assert.Matches("data-field=\"NAME\"[^>]*>Shared</td>", page);
            Assert.DoesNotMatch(">Contracts</td>", page);

            // FillGrid with TreeMain "FD00000991|0" opens the Shared node, so the grid shows what
            // that folder holds.
            page = Post(http, "External.aspx", page, new Dictionary<string, string> { { "__EVENTARGUMENT", "FillGrid##" }, { "TreeMain", "FD00000991|0" } });
            Assert.Matches("data-field=\"NAME\"[^>]*>Plans</td>", page);
            // Both the subfolder and the file are listed, so the grid shows the folder's files as
            // well as its subfolders.
            Assert.Matches("data-field=\"NAME\"[^>]*>terms.txt</td>", page);
        }
    }
}
