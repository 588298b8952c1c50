/*
 * Tests the workflow task window's attachment upload and the workflow history. Start seeds a
 * one-step workflow, with a file, step and completing transition keyed by a three-digit suffix, so
 * each test works on its own rows. It starts the workflow and returns the instance id. The
 * attachment tests replay the upload control by hand. They copy the page's hidden inputs into a
 * multipart post with the file and read callbackData from the answer. They post "AttachFiles##"
 * with that data, commit the transition, then read the action's ATTACHDOCSID and the CONTAINER
 * rows it points to.
 */
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A document attached when taking a workflow step is stored with the action, from the site's Upload folder
    /// only, two of one name each with its own content; the workflow history names who started the workflow and how.</summary>
    [Collection("site")]
    public class WorkflowActionHistoryTests : SitePage
    {
        public WorkflowActionHistoryTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        /// <summary>ADMIN starts the one-step workflow WF000009nn on a new file FL000009nn (WFInitiate's "COMMIT"); the
        /// instance's id.</summary>
        string Start(string n)
        {
            LoginToExplorer();
            // Ids are built by prefixing the suffix, so Start("921") gives FL00000921, WF00000921,
            // ST00000921 and TR00000921.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00000" + n + "', 'contract" + n + ".txt', '', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x74657874, 'N')");
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY, MANAGERS, WATCHERS) VALUES ('WF00000" + n + "', 'Review " + n + "', '', 'UR0001', 'UR0001', '')");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('ST00000" + n + "', 'WF00000" + n + "', 1, 'Review', 'Review it', 'UR0001', 2, '')");
            Sql("INSERT INTO WFSTEPTRANSITIONS (TRANSID, STEPID, ORDERNO, ACTIONNAME, COMPLETESWF, MOVESTOSTEP) VALUES ('TR00000" + n + "', 'ST00000" + n + "', 1, 'Reviewed', 1, '')");
            string page = "WFInitiate.aspx?WFID=WF00000" + n + "&DOCID=FL00000" + n;
            Post(page, Get(page), new Dictionary<string, string> { { "__EVENTARGUMENT", "COMMIT" }, { "txtComments", "Please review" } });
            // Assumes COMMIT created exactly one instance for this workflow; the id comes back as
            // text for building URLs and SQL.
            return Sql("SELECT INSTANCEID FROM WFINSTANCEMASTER WHERE WFID = 'WF00000" + n + "'").ToString();
        }

        [Fact]
        public void ADocumentAttachedWhenTakingAStepIsStoredWithTheAction()
        {
            string instance = Start("921");
            string page = "WFProcess.aspx?WFID=" + instance + "&TREETAG=WFLOWMW&TRANSID=TR00000921";
            string form = Get(page);
            // the file chosen in the attachment box goes with the form (its onchange posts it back) ...
            var upload = new MultipartFormDataContent();
            // Each hidden input's name and value are HTML-decoded and sent back, so the upload
            // carries the page's own form state; a missing attribute becomes an empty string.
            foreach (Match m in Regex.Matches(form, "<input[^>]*type=\"hidden\"[^>]*>"))
                upload.Add(new StringContent(WebUtility.HtmlDecode(Regex.Match(m.Value, "value=\"([^\"]*)\"").Groups[1].Value)), WebUtility.HtmlDecode(Regex.Match(m.Value, "name=\"([^\"]*)\"").Groups[1].Value));
            // The file goes under the upload control's field name with a file name, as a browser's
            // file input would send it.
            upload.Add(new ByteArrayContent(System.Text.Encoding.UTF8.GetBytes("review notes")), "ASPxUploadControl1", "review-notes-0921.txt");
            string uploaded = http.PostAsync(site.Url + page, upload).Result.Content.ReadAsStringAsync().Result;
            // ... and the upload's answer is handed to the step's attachments, as the control's FileUploadComplete does
            string data = Regex.Unescape(Regex.Match(WebUtility.HtmlDecode(uploaded), "\"callbackData\":\"([^\"]+)\"").Groups[1].Value);
            // callbackData is pipe-separated, with the stored path as its second field; the
            // pattern wants a 32-hex-digit folder directly under the site's Upload folder, ending
            // in the original file name.
            Assert.Matches("-site/Upload/[0-9a-f]{32}/review-notes-0921.txt$", data.Split('|')[1]);   // kept in a folder of its own in the site's Upload folder (SiteFixture's site)
            // Posted over the upload's answer page, so the attach step builds on the form state
            // that the upload returned.
            string attached = Post(page, uploaded, "__EVENTARGUMENT", "AttachFiles##" + data);
            // The "COMMIT##transition##" argument takes the Reviewed transition with the given
            // comment, which stores the action and its attachments.
            Post(page, attached, "__EVENTARGUMENT", "COMMIT##TR00000921##", "txtComment", "Notes attached");
            // The action row for the transition holds the id of the CONTAINER row created for the
            // attachment.
            string file = Sql("SELECT ATTACHDOCSID FROM WFUSERACTIONS WHERE TRANSID = 'TR00000921'").ToString();
            Assert.Equal("review-notes-0921.txt", Sql("SELECT FILENAME FROM CONTAINER WHERE FILEID = '" + file + "'"));
            Assert.Equal("review-notes-0921.txt", Sql("SELECT ATTACHDOCSNAME_LOG FROM WFUSERACTIONS WHERE TRANSID = 'TR00000921'"));   // the histories' name
        }

        [Fact]
        public void AnAttachmentIsTakenFromTheUploadFolderOnly()
        {
            string instance = Start("944");
            string page = "WFProcess.aspx?WFID=" + instance + "&TREETAG=WFLOWMW&TRANSID=TR00000944";
            string form = Get(page);
            var upload = new MultipartFormDataContent();
            foreach (Match m in Regex.Matches(form, "<input[^>]*type=\"hidden\"[^>]*>"))
                upload.Add(new StringContent(WebUtility.HtmlDecode(Regex.Match(m.Value, "value=\"([^\"]*)\"").Groups[1].Value)), WebUtility.HtmlDecode(Regex.Match(m.Value, "name=\"([^\"]*)\"").Groups[1].Value));
            upload.Add(new ByteArrayContent(System.Text.Encoding.UTF8.GetBytes("G4 review notes")), "ASPxUploadControl1", "g4-review-0944.txt");
            string uploaded = http.PostAsync(site.Url + page, upload).Result.Content.ReadAsStringAsync().Result;
            string data = Regex.Unescape(Regex.Match(WebUtility.HtmlDecode(uploaded), "\"callbackData\":\"([^\"]+)\"").Groups[1].Value);
            // the page's own upload goes with a file named by its path elsewhere on the server
            string elsewhere = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "g4-minutes-" + System.Guid.NewGuid().ToString("N") + ".txt");
            System.IO.File.WriteAllText(elsewhere, "G4 board minutes");
            try
            {
                // A second "name|path|id" entry naming the temp file is appended to the genuine
                // upload's data.
                string attached = Post(page, uploaded, "__EVENTARGUMENT", "AttachFiles##" + data + "g4-minutes.txt|" + elsewhere + "|" + System.Guid.NewGuid());
                Post(page, attached, "__EVENTARGUMENT", "COMMIT##TR00000944##", "txtComment", "Notes attached");
            }
            finally
            {
                // Runs even if a post throws, so the temp file never outlives the test.
                System.IO.File.Delete(elsewhere);
            }
            // No CONTAINER row may carry the temp file's "g4-minutes-" name.
            Assert.Equal(0, System.Convert.ToInt32(Sql("SELECT COUNT(*) FROM CONTAINER WHERE FILENAME LIKE 'g4-minutes-%'")));
            // Commas are trimmed from the id list, so with only the genuine upload stored a single
            // id remains.
            string file = Sql("SELECT ATTACHDOCSID FROM WFUSERACTIONS WHERE TRANSID = 'TR00000944'").ToString().Trim(',');
            Assert.Equal("g4-review-0944.txt", Sql("SELECT FILENAME FROM CONTAINER WHERE FILEID = '" + file + "'"));
        }

        [Fact]
        public void TwoAttachmentsOfOneNameAreBothStored()
        {
            string instance = Start("954");
            string page = "WFProcess.aspx?WFID=" + instance + "&TREETAG=WFLOWMW&TRANSID=TR00000954";
            string form = Get(page);
            // two files of one name chosen one after the other, each handed to the step's attachments
            foreach (string text in new[] { "G4 agenda of May", "G4 agenda of June" })
            {
                var upload = new MultipartFormDataContent();
                foreach (Match m in Regex.Matches(form, "<input[^>]*type=\"hidden\"[^>]*>"))
                    upload.Add(new StringContent(WebUtility.HtmlDecode(Regex.Match(m.Value, "value=\"([^\"]*)\"").Groups[1].Value)), WebUtility.HtmlDecode(Regex.Match(m.Value, "name=\"([^\"]*)\"").Groups[1].Value));
                upload.Add(new ByteArrayContent(System.Text.Encoding.UTF8.GetBytes(text)), "ASPxUploadControl1", "g4-agenda-0954.txt");
                string uploaded = http.PostAsync(site.Url + page, upload).Result.Content.ReadAsStringAsync().Result;
                // This pattern also accepts an empty callbackData, unlike the one-file tests.
                string data = Regex.Unescape(Regex.Match(WebUtility.HtmlDecode(uploaded), "\"callbackData\":\"([^\"]*)\"").Groups[1].Value);
                form = Post(page, uploaded, "__EVENTARGUMENT", "AttachFiles##" + data);
            }
            Post(page, form, "__EVENTARGUMENT", "COMMIT##TR00000954##", "txtComment", "Agendas attached");
            var stored = new List<string>();
            // ATTACHDOCSID is a comma-separated id list; each id's DOCUMENT bytes are read back,
            // with FILENAME required to match, and decoded as UTF-8.
            foreach (string file in Sql("SELECT ATTACHDOCSID FROM WFUSERACTIONS WHERE TRANSID = 'TR00000954'").ToString().Split(','))
                stored.Add(System.Text.Encoding.UTF8.GetString((byte[])Sql("SELECT DOCUMENT FROM CONTAINER WHERE FILEID = '" + file + "' AND FILENAME = 'g4-agenda-0954.txt'")));
            // Order matters: the stored contents must follow the upload order, May before June.
            Assert.Equal(new[] { "G4 agenda of May", "G4 agenda of June" }, stored);
        }

        [Fact]
        public void TheHistoryNamesWhoStartedTheWorkflowAndHow()
        {
            string instance = Start("922");
            string history = Get("WF_WorkFlowHistory.aspx?INSTANCEID=" + instance + "&FILEID=FL00000922&FILENAME=contract922.txt");
            // The label's text sits in HTML-encoded client state, hence the decode before
            // matching.
            Assert.Contains("\"lblInitiatedBy\":\"User (ADMIN)\"", WebUtility.HtmlDecode(history));
        }
    }
}
